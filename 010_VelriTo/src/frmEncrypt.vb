' Runs a password-driven encryption or decryption of one file through EncryptionRoutines and
' reports the outcome to its owner through events. The constructor checks that the file exists and
' sets the form's mode. The Encrypt button stores the delete choice and the password in shared
' values, then Encrypt validates the input, locks the form, initialises the routines with a hash
' of the password and starts RunTransform. The routines then raise Progress, which drives the
' progress bar, and Finished, which unlocks the form and acts on the result. While the form is
' locked it cannot be closed.
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports Windows7.DesktopIntegration.WindowsForms

Public Class frmEncrypt

    Declare Function GetLongPathName Lib "kernel32" Alias "GetLongPathNameA" _
     (ByVal lpszShortPath As String, ByVal lpszLongPath As String, _
     ByVal cchBuffer As Integer) As Integer
    Friend Event CloseDatabase()
    Friend Event CloseClicked()
    Friend Event EncryptionCompleted()

    Dim WithEvents routines As EncryptionRoutines = New EncryptionRoutines()
    Dim isEncrypt As Boolean = True
    Dim filePath As String = ""
    Dim tempDir As String = ""
    Dim tempFile As String = ""
    Dim isLocked As Boolean = False

    Friend isOK As Boolean = True

    ''' <summary>
    ''' Passes a 255-space buffer to the API and keeps only as many characters as the call reports
    ''' written. If the call returns 0, the result is an empty string.
    ''' </summary>
    Function GetLongName(ByVal sShortFileName As String) As String
        Dim sBuffer As String
        Dim lBufferLen As Integer
        Dim lConvertedLen As Long
        sBuffer = Space(255)
        lBufferLen = Len(sBuffer)
        lConvertedLen = GetLongPathName(sShortFileName, _
         sBuffer, lBufferLen)
        GetLongName = Strings.Left(sBuffer, CInt(lConvertedLen))
    End Function
    Private Sub frmEncrypt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      
    End Sub


    ''' <summary>
    ''' Closing is refused while a transform is running, because isLocked is only true between
    ''' LockUI(True) and LockUI(False).
    ''' </summary>
    Private Sub frmEncrypt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = isLocked
    End Sub

    ''' <summary>
    ''' If the file is missing, the constructor returns early with isOK False and filePath left
    ''' empty, so the creator should check isOK before showing the form.
    ''' </summary>
    Sub New(ByVal isEncrypt As Boolean, ByVal file As String)
        MyBase.New()

        InitializeComponent()

        Me.isEncrypt = isEncrypt

        ' The delete option is shown by default. SetDecrypt hides and unchecks it again for
        ' decryption.
        chkDeleteFile.Visible = True

        If System.IO.File.Exists(file) = False Then
            MessageBox.Show("The file '" & file & "' does not exist", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            isOK = False
            Return
        End If
        Me.filePath = file

        If isEncrypt = False Then
            SetDecrypt()
        End If
    End Sub

    ''' <summary>
    ''' prog only feeds the taskbar, and errors there are ignored so the bar below still updates.
    ''' The value is clamped to the maximum: with max 100 and value 120, the bar shows 100.
    ''' </summary>
    Private Sub routines_Progress(ByVal prog As Integer, ByVal elProgressMax As Integer, ByVal elProgressValue As Integer) Handles routines.Progress
        'Change taskbar
        Try
            If _OS = "Windows 7" Then
                Me.SetTaskbarProgress(prog)
            End If
        Catch ex As Exception
        End Try


        ElProgress1.Maximum = elProgressMax
        If elProgressValue <= elProgressMax Then
            If elProgressValue <= elProgressMax Then ElProgress1.Value = elProgressValue
        Else
            ElProgress1.Value = elProgressMax
        End If

    End Sub

    ''' <summary>
    ''' On success, the source is deleted only if the user ticked the option. _gCN is built from the
    ''' source name with ".enc" replaced by ".vdb4", so C:\d\a.enc gives C:\d\a.vdb4.
    ''' </summary>
    Private Sub routines_Finished(ByVal retType As EncryptionRoutines.ReturnType) Handles routines.Finished
        Select Case retType
            Case EncryptionRoutines.ReturnType.Success

                If _bDeleteDBAfterEncryption Then
                    System.IO.File.Delete(filePath)
                End If

                If isEncrypt = True Then
                    MessageBox.Show(Me, "The " & IIf(isEncrypt, "encryption", "decryption") & " completed successfully.", "Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                LockUI(False)

                _bWasEncrypted = True
                _gCN = IO.Path.Combine(FolderFromFileName(filePath), Replace(GetFileName(filePath), ".enc", ".vdb4"))

                RaiseEvent EncryptionCompleted()

            ' Cancellation removes the partly written output that RunTransform recorded in tempDir
            ' and tempFile, then closes the form.
            Case EncryptionRoutines.ReturnType.Cancelled

                If tempFile.Length > 0 And System.IO.File.Exists(tempDir & tempFile) Then System.IO.File.Delete(tempDir & tempFile)
                MessageBox.Show(Me, "The " & IIf(isEncrypt, "encryption", "decryption") & " failed (possibly due to an incorrect password).", "Finished", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                LockUI(False)
                Me.Close()

            ' A wrong password keeps the form open with the field cleared and focused, so the user
            ' can retry.
            Case EncryptionRoutines.ReturnType.IncorrectPassword
                LockUI(False)
                tbPass.Text = ""
                tbPass.Focus()
                tbPass.Select()

                MessageBox.Show(Me, "The password you used was incorrect. Please use the password you used to encrypt the file.", "Incorrect Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
    End Sub

    Private Sub SetDecrypt()
        bEncrypt.Text = "Decrypt"
        chkDeleteFile.Checked = False
        chkDeleteFile.Visible = False
        tbPassAgain.Enabled = False
        tbPassAgain.Visible = False
    End Sub

    ''' <summary>
    ''' The repeat field is enabled only when the form is unlocked and in encrypt mode.
    ''' </summary>
    Private Sub LockUI(ByVal lock As Boolean)
        bEncrypt.Enabled = Not lock
        tbPass.Enabled = Not lock
        tbPassAgain.Enabled = Not lock And isEncrypt
        isLocked = lock
    End Sub

    Private Sub RunTransform()
        ' The folder comes without its closing separator, which the new name needs.
        Dim fullDir As String = FolderFromFileName(filePath) & IO.Path.DirectorySeparatorChar
        Dim filename As String = GetFileName(filePath)
        Dim ext As String = FileExtensionOnlyFromFullPath(filePath)

        Dim filenameNew As String = ""

        ' Every occurrence of the extension is removed from the name. An ".enc" source becomes
        ' ".vdb4" and any other extension becomes ".enc", so notes.vdb4 turns into notes.enc in
        ' the same folder.
        filenameNew = Replace(filename, ext, "")

        If ext = ".enc" Then
            filenameNew = filenameNew & ".vdb4"
        Else
            filenameNew = filenameNew & ".enc"
        End If


        ' These values are kept so the Cancelled branch can delete the output file.
        tempDir = fullDir
        tempFile = filenameNew
        routines.TransformFile(filePath, tempDir & filenameNew, isEncrypt)
    End Sub


    Private Function IsRunningXP() As Boolean
        Dim OS As OperatingSystem
        OS = Environment.OSVersion
        Return (OS.Version.Major >= 5 And OS.Version.Minor >= 1)
    End Function

    ''' <summary>
    ''' The button is enabled only when the password is non-empty and, in encrypt mode, the repeat
    ''' field is non-empty too.
    ''' </summary>
    Private Sub tbPass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPassAgain.TextChanged, tbPass.TextChanged
        bEncrypt.Enabled = Not (tbPass.Text = "" Or (tbPassAgain.Text = "" And isEncrypt = True))        
    End Sub
   
    ''' <summary>
    ''' Cancellation is passed to the routines only while a transform is running. CloseClicked is
    ''' raised in either case.
    ''' </summary>
    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click

        If isLocked Then
            routines.CancelTransform()
        End If

        RaiseEvent CloseClicked()
    End Sub

    Private Sub bEncrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bEncrypt.Click

        ' These shared values are read later by routines_Finished.
        If chkDeleteFile.Checked Then
            _bDeleteDBAfterEncryption = True
        Else
            _bDeleteDBAfterEncryption = False
        End If
        _password = tbPass.Text

        Encrypt()

        ' CloseClicked is raised after Encrypt returns, whether or not validation let the
        ' transform start.
        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' Checks run in this order: the match check applies only when encrypting, and the 8-character
    ''' minimum applies to both modes. The form is locked before the transform starts, and
    ''' CloseDatabase is raised only for encryption, just before the file is transformed.
    ''' </summary>
    Friend Sub [Encrypt]()
        Try


            'Validation
            If tbPass.Text <> tbPassAgain.Text And isEncrypt = True Then
                MessageBox.Show("The two passwords entered do not match! Please re-enter the password", "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf tbPass.Text.Length < 8 Then

                MessageBox.Show("The password is less than 8 characters long." & IIf(isEncrypt, " This is not long enough to properly secure the file.", "") & vbNewLine & _
               IIf(isEncrypt, "Please enter a longer one", "Please enter the password you used to encrypt the file"), "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
              
                _password = tbPass.Text
                LockUI(True)
                routines.Initialise(routines.GenerateHash(tbPass.Text))
                If isEncrypt Then RaiseEvent CloseDatabase()
                RunTransform()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Pressing Enter follows the same path as clicking the button.
    ''' </summary>
    Private Sub tbPassAgain_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            bEncrypt_Click(sender, e)
        End If
    End Sub

    Private Sub ElButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("Feature not implemented")
    End Sub
End Class
