' Collects a SQL server name and SA password for a login window, mirrors each text box into a
' property as it changes, and signals the owner through LoginClicked or CloseClicked rather than
' acting itself. When the remember box is ticked, a login stores the password encrypted with
' Windows DPAPI for the current user and Base64-encoded, together with the server name; when
' unticked, both settings are blanked. On load, a saved pair is decrypted back into the boxes,
' whose change handlers then refill the properties.
Imports System.Security.Cryptography
Imports System.Text

Public Class Login
    Inherits Form
    
    Friend Event CloseClicked()
    Friend Event LoginClicked()

    Friend Property ServerName() As String
        Get
            Return _ServerName
        End Get
        Set(ByVal value As String)
            _ServerName = value
        End Set
    End Property

    Friend Property SAPassword() As String
        Get
            Return _SAPassword
        End Get
        Set(ByVal value As String)
            _SAPassword = value
        End Set
    End Property


    Private Sub txtLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        ' Settings are written and saved before LoginClicked fires, so a handler that reads
        ' My.Settings sees this login's choice.
        If chkRememberSettings.Checked = True Then
            My.Settings.SAPassword = ProtectSetting(txtSAPassword.Text)
            My.Settings.SQLInstance = txtServerName.Text
            My.Settings.Save()
        Else
            ' Blanking both values sends the next load down its else branch, since restoring needs
            ' both to be non-empty.
            My.Settings.SAPassword = ""
            My.Settings.SQLInstance = ""
            My.Settings.Save()
        End If

       
        RaiseEvent LoginClicked()


    End Sub

   

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' Copies the box into ServerName on every keystroke, so owners can read the property instead
    ''' of the control.
    ''' </summary>
    Private Sub txtServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged
        ServerName = txtServerName.Text
    End Sub

    Private Sub txtSAPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSAPassword.TextChanged
        SAPassword = txtSAPassword.Text
    End Sub


    Private Sub Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both values must be non-empty to restore them; otherwise the server box shows the instance
        ' setting, "localhost" until a login saves another. Setting the boxes' Text raises
        ' TextChanged, which also fills ServerName and SAPassword.
        If My.Settings.SAPassword.Length > 0 And My.Settings.SQLInstance.Length > 0 Then
            txtSAPassword.Text = UnprotectSetting(My.Settings.SAPassword)
            txtServerName.Text = My.Settings.SQLInstance
            chkRememberSettings.Checked = True
        Else
            txtSAPassword.Text = ""
            txtServerName.Text = My.Settings.SQLInstance
            chkRememberSettings.Checked = False
        End If

    End Sub

    Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutPanel1.Paint

    End Sub

    ''' <summary>
    ''' Encrypts under the current Windows user's DPAPI scope with no extra entropy, so decryption
    ''' is tied to that user. Base64 turns the bytes into text that fits a string setting.
    ''' </summary>
    Private Shared Function ProtectSetting(ByVal value As String) As String
        Dim data As Byte() = Encoding.UTF8.GetBytes(value)
        Return Convert.ToBase64String(ProtectedData.Protect(data, Nothing, DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' Reverses ProtectSetting. If the text is not Base64 or fails decryption, the input comes back
    ''' unchanged, so a value saved as plain text still loads instead of throwing.
    ''' </summary>
    Friend Shared Function UnprotectSetting(ByVal value As String) As String
        Try
            Dim data As Byte() = Convert.FromBase64String(value)
            Return Encoding.UTF8.GetString(ProtectedData.Unprotect(data, Nothing, DataProtectionScope.CurrentUser))
        Catch ex As FormatException
            Return value
        Catch ex As CryptographicException
            Return value
        End Try
    End Function



End Class
