' Handles files and folders dropped on the files grid, stores them under the folder selected in
' the tree, and writes stored files back to disk to open them. GridFiles_DragEnter sorts incoming
' data into _DropType and sets the drag effect. GridFiles_DragDrop then checks the target folder
' and, on SQL Server, the user's right to add files, saves the dropped paths in FileDropFileNames
' and queues MainForm_OpenFiles. ExecuteDragDropOnGrid reads FileDropFileNames, counts files for
' progress, stores loose files before folders and reloads the tree and grids.
' ExtractSelectedFileAndOpen writes each row in _SelectedPKIDS into a chosen folder and starts it,
' using IsPathInsideDirectory to keep targets inside that folder; the process helpers at the end
' close or kill Outlook.
Imports System.Data.SqlClient
Imports System.IO
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports VistaDB
Imports Bytescout.Document
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Variables"




#End Region

#Region "Properties"

#End Region

#Region "Functions n Subs"
    ''' <summary>
    ''' Writes the blob of each selected BinaryFileInfo row into a folder the user picks, then opens
    ''' each file that now exists with the shell.
    ''' </summary>
    Private Sub ExtractSelectedFileAndOpen()
        If _traceIt Then Tracer(Nothing)
        Try
            Dim strResults As String

            ' Late-bound, so the VistaDB and SQL Server helpers need only share the member names
            ' called below.
            Dim oSQL As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQL = New VistaDBSQLText
                oSQL.ConnectionString = _gCN
            Else
                oSQL = New SQLServer
                oSQL.ConnectionString = _cnSQLServer
            End If

            ' The retrieval step below picks its helper by _bUseSQLServer, so the object built
            ' here relies on that flag matching _SQLEdition.
            Dim oVDBBinary As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oVDBBinary = New VistaDBBinary(16384)
                oVDBBinary.ConnectionString = _gCN
            Else

                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If


            ' The dialog result is not checked; a new dialog starts with an empty SelectedPath, so
            ' cancelling leaves it empty and the next test exits.
            Dim objForm As New FolderBrowserDialog
            objForm.ShowDialog()

            _DownloadDirectory = objForm.SelectedPath

            If _DownloadDirectory = "" Then Exit Sub

            ' For SQLServer need to get document id.
            ' If using document_blob field, and get directory

            For intIX = 0 To _SelectedPKIDS.Count - 1

                ' The stored name and extension are joined in SQL to form the file name written to
                ' disk.
                strResults = oSQL.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & _SelectedPKIDS.Item(intIX), "")

                If _DownloadDirectory.Length > 0 Then
                    Dim strTargetPath As String = _DownloadDirectory & "\" & strResults
                    ' Rows whose stored name would resolve outside the chosen folder are skipped;
                    ' for example folder C:\Out with name ..\x.txt gives C:\x.txt and is not
                    ' written.
                    If Not IsPathInsideDirectory(_DownloadDirectory, strTargetPath) Then Continue For

                    If _bUseSQLServer = False Then
                        oVDBBinary.RetrieveBLOBFromDB(_SelectedPKIDS.Item(intIX), strTargetPath)
                    Else
                        oSQLServerBinary.RetrieveBLOBFromDB(_SelectedPKIDS.Item(intIX), strTargetPath, "id", "BinaryFileInfo", "document_blob")
                    End If

                    ' Only a file that retrieval actually produced is started.
                    If IO.File.Exists(strTargetPath) Then
                        Call System.Diagnostics.Process.Start(ShellStartInfo(strTargetPath))
                    End If

                End If
            Next
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ExtractSelectedFiles()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub
    ''' <summary>
    ''' Both paths are made absolute so segments such as .. are resolved before the prefix compare;
    ''' the trailing separator stops C:\Out from matching C:\Outside\a.txt, the length test rejects
    ''' the folder itself, and case is ignored.
    ''' </summary>
    Private Function IsPathInsideDirectory(ByVal strDirectory As String, ByVal strPath As String) As Boolean
        Dim strBase As String = IO.Path.GetFullPath(strDirectory)
        If Not strBase.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
            strBase &= IO.Path.DirectorySeparatorChar
        End If
        Dim strFull As String = IO.Path.GetFullPath(strPath)
        Return strFull.Length > strBase.Length AndAlso strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Expects GridFiles_DragDrop to have filled FileDropFileNames and reset the progress counters;
    ''' loose files are stored before whole folders.
    ''' </summary>
    Private Sub ExecuteDragDropOnGrid()
        If _traceIt Then Tracer(Nothing)

        ShowFormProgress()
        Try

            Dim bProcessed As Boolean = False
            Dim strFolders As String() = Nothing

            Dim intNumberFolderProcessed As Integer = 0
            Dim intNumberFileProcessed As Integer = 0

            ' First pass only counts, so _intTotalFilesInFolders holds the full total before any
            ' progress is shown.
            For Each strFileName As String In FileDropFileNames
                If IO.File.Exists(strFileName) Then
                    _intTotalFilesInFolders += 1
                End If
            Next

            ' And evaluates both sides; an entry counts as a folder only when it is a directory
            ' and not a file.
            For Each strDirectory As String In FileDropFileNames
                If IO.Directory.Exists(strDirectory) And IO.File.Exists(strDirectory) = False Then
                    _intTotalFilesInFolders += CountReadableFiles(strDirectory)
                End If
            Next

            ' Each loose file goes straight into the selected tree folder; _CancelUpload is
            ' checked before every file.
            For Each strFile As String In FileDropFileNames
                If IO.File.Exists(strFile) Then
                    If _CancelUpload Then Exit For
                    UpdateFormProgressMessage("Evaluating File...", "Assessing File For Action...", strFile, "Please Wait...", My.Resources.Analyzing)


                    AddUpdateSingleFilesToFolders(_SelectedNodePKID, strFile, "", "", "")
                End If
            Next

            ' Lets queued window messages run between the file pass and the folder pass.
            Application.DoEvents()

            For Each strFolder As String In FileDropFileNames
                If _CancelUpload Then Exit For
                If IO.Directory.Exists(strFolder) And IO.File.Exists(strFolder) = False Then


                    ReDim Preserve strFolders(intNumberFolderProcessed)
                    strFolders(intNumberFolderProcessed) = strFolder

                    ' WorkWithDirectory receives the selected folder key as parent for the dropped
                    ' folder.
                    WorkWithDirectory(_SelectedNodePKID, strFolder)
                    bProcessed = True
                End If

                Application.DoEvents()
            Next

            ' The tree is rebuilt only when at least one folder was processed; dropping only loose
            ' files leaves it as is.
            If bProcessed Then
                PopulateTreeView(0)
            End If

            UpdateFormProgressMessage("Refreshing...", "Loading Files Grid", "", "Please Wait...", My.Resources.Refreshing)

            LoadAllGrids()
            HideFormProgress()

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ExecuteDragDropOnGrid", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        Finally
            ' Runs on the error path as well, so the progress form never stays open after an
            ' exception.
            HideFormProgress()
        End Try

    End Sub
    ''' <summary>
    ''' Shows tab page 7 while the drop is handled and hides it again on the exits below; email
    ''' drops are passed to gridEmail_DragDrop.
    ''' </summary>
    Private Sub GridFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridFiles.DragDrop
        If _traceIt Then Tracer(Nothing)
        ElTab1.TabPages(7).Visible = True


        Application.DoEvents()
        Me.Refresh()

        Dim intKey As Integer
        Try
            ' With no node selected this access throws, and the catch reports that no folder is
            ' selected.
            intKey = NlTreeView1.SelectedNode.Key
        Catch ex As Exception
            MsgBox("No folder selected.", MsgBoxStyle.Information, "Illegal Action")
            ElTab1.TabPages(7).Visible = False
            Exit Sub
        End Try

        ' Permission is checked only on SQL Server: the folder's creator may always add, others
        ' need canAddFiles equal to "True" in category_access; a non-numeric added_by skips the
        ' check.
        If _bUseSQLServer = True Then
            Dim oSQL As Object = Nothing
            oSQL = New SQLServer
            oSQL.ConnectionString = _cnSQLServer
            Dim strUserCreateID As String = oSQL.DBLookUp("added_by", "categories", "id=" & intKey, "")

            Dim strResults As String
            If IsNumeric(strUserCreateID) Then
                If CInt(strUserCreateID) <> _UserID Then
                    strResults = oSQL.DBLookUp("canAddFiles", "category_access", "categoryid = " & intKey & " and userid=" & _UserID, "")
                    If strResults <> "True" Then
                        MsgBox("You do not have permission to add files to this folder!", MsgBoxStyle.Information, "Illegal Action")
                        e.Effect = DragDropEffects.None
                        ElTab1.TabPages(7).Visible = False
                        Exit Sub
                    End If
                End If
            End If
        End If

        Try
            ' Resets the cancel flag and counters that ExecuteDragDropOnGrid adds to.
            _CancelUpload = False

            intFilesProcessed = 0
            intFilesToBeProcessed = 0

            _intTotalFilesInFolders = 0
            _intTotalFilesProcessed = 0

            Dim strFilesNotLoaded As String = ""
            Dim strFilesPresent As String = ""
            Dim strDatabaseErrors As String = ""

            If _DropType = DropDataTypes.Email Then
                ElTab1.SelectedTabPageIndex = enumTabPages.Email
                gridEmail_DragDrop(sender, e)
                Exit Sub
            End If

            If _DropType = DropDataTypes.Email Then
                MsgBox("Please select the Email Tab to drag n drop email from Microsoft Outlook.", MsgBoxStyle.Information, "Illegal Action")
                ElTab1.SelectedTabPageIndex = enumTabPages.Email
            Else ' File
                If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                    Try


                        Dim data As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())

                        If data IsNot Nothing Then

                            ' FileDropFileNames carries the paths to ExecuteDragDropOnGrid.
                            FileDropFileNames = data

                            m_DelegateOpenFile = New DelegateOpenFile(AddressOf MainForm_OpenFiles)
                            ' BeginInvoke posts the call to the message queue, so opening runs
                            ' after this handler has returned.
                            BeginInvoke(m_DelegateOpenFile, New Object() {data})

                            Activate()
                        End If
                    Catch ex As Exception
                        HandledExceptionManager.EmailError = False
                        HandledExceptionManager.ShowDialog("GridFiles_DragDrop(FileDrop)", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
                    End Try

                ElseIf _DropType = DropDataTypes.GridRow Then

                Else ' get image from another application

                    Try


                    Catch ex As Exception

                    Finally
                        HideFormProgress()
                    End Try

                End If
            End If

            ' On VistaDB the database size label is refreshed after the drop.
            If Not _bUseSQLServer Then lblDBSize.Text = ConvertSize(GetFileSize(_gCN))

            Me.Refresh()
            ' File info is reloaded only while the Files tab is showing.
            If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then LoadBinaryFileInfo()


        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GridFiles_DragDrop()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
        ElTab1.TabPages(7).Visible = False

    End Sub

    ''' <summary>
    ''' Order of the tests matters: data that offers a file list as well as text or a URL is treated
    ''' as files.
    ''' </summary>
    Private Sub GridFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridFiles.DragEnter
        If _traceIt Then Tracer(Nothing)

        Try
            ' Under Mono a click on a row (the drag that MouseDown starts ends at once) enters with no data, or with the
            ' data of the last outside drop: nothing to drop while the grid's own row is dragged.
            If e.Data Is Nothing Or _DropType = DropDataTypes.GridRow Then Exit Sub

            ' A file list gives Copy; Outlook message data, tagged "RenPrivateMessages", gives
            ' Email with All; text, file descriptors and URLs are also taken as Files.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                _DropType = DropDataTypes.Files
                e.Effect = DragDropEffects.Copy
            ElseIf e.Data.GetDataPresent("RenPrivateMessages") Then
                _DropType = DropDataTypes.Email
                e.Effect = DragDropEffects.All
            ElseIf e.Data.GetDataPresent(DataFormats.Text) Then ' check type of data coming in from another application
                _DropType = DropDataTypes.Files
                e.Effect = DragDropEffects.Copy
            ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
                _DropType = DropDataTypes.Files
                e.Effect = DragDropEffects.All
            ElseIf e.Data.GetDataPresent("UniformResourceLocator") Then ' capture grab image
                _DropType = DropDataTypes.Files
                e.Effect = DragDropEffects.Link
                ' The second assignment replaces Link, so a URL drop ends with Copy.
                e.Effect = DragDropEffects.Copy
            Else
                _DropType = DropDataTypes.None
                e.Effect = DragDropEffects.None
            End If


            ' Applied after the chain as well, so any data carrying a URL ends with Copy whatever
            ' branch ran.
            If e.Data.GetDataPresent("UniformResourceLocator") Then ' capture grab image
                e.Effect = DragDropEffects.Link
                e.Effect = DragDropEffects.Copy
            End If


        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GridFiles_DragEnter()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' When the watched process exits, any process named OUTLOOK is closed or killed.
    ''' </summary>
    Friend Sub ProcessExited(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _traceIt Then Tracer(Nothing)
        killProcess("OUTLOOK")
    End Sub
    ''' <summary>
    ''' Compares ProcessName exactly and case-sensitively; the name is given without the .exe
    ''' extension.
    ''' </summary>
    Private Function ProcessExists(ByRef strProcessToKill As String) As Boolean
        If _traceIt Then Tracer(Nothing)

        Dim myProcess As System.Diagnostics.Process
        Dim allProcesses() As System.Diagnostics.Process
        Dim bExists As Boolean = False
        Dim strExtension As String = ""
        allProcesses = System.Diagnostics.Process.GetProcesses
        Dim i As Integer
        For i = 0 To allProcesses.GetUpperBound(0)
            myProcess = allProcesses(i)

            If myProcess.ProcessName = strProcessToKill Then
                bExists = True
                Exit For
            End If
        Next
        Return bExists
    End Function
    ''' <summary>
    ''' Asks each matching process to close its main window first and kills it only when that
    ''' request returns False; a process that accepted the request is not waited on, and an error
    ''' for one process is shown before the loop moves on.
    ''' </summary>
    Private Sub killProcess(ByRef strProcessToKill As String)
        If _traceIt Then Tracer(Nothing)
        Dim objProcess As System.Diagnostics.Process
        For Each objProcess In System.Diagnostics.Process.GetProcessesByName(strProcessToKill)
            Try
                If objProcess.CloseMainWindow Then

                Else
                    objProcess.Kill()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Next
    End Sub

#End Region


End Class
