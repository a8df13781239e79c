' Lets the user pick a folder and a name, writes a new VistaDB database file there from an
' embedded template, makes it the saved connection and stamps it with a fresh GUID. The OK handler
' checks both inputs and calls CreateDatabase. That method asks before overwriting, writes the
' file, saves the path to My.Settings and _gCN, sets the DBCreated flag and raises
' DatabaseCreated. Only after that flag is set does OK run the GUID update, through the helper
' that _SQLEdition selects.
Partial Public Class Dialog1

#Region "Events"

    Friend Event DatabaseCreated()
    Friend Event CloseClicked()

#End Region

#Region "Private Properties"
    ''' <summary>
    ''' As an auto-property its backing field is _DBCreated, so the direct assignments in
    ''' CreateDatabase and CreateDatabaseORG are what the OK handler reads back here.
    ''' </summary>
    Friend Property DBCreated() As Boolean = False
#End Region

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton1.Click
        ' The trimmed length is checked, so a folder made only of spaces counts as missing.
        If Trim(txtDatabaseFolder.Text).Length = 0 Then
            MsgBox("Please supply the database folder.", MsgBoxStyle.Information, "Missing information")
            Exit Sub
        End If

        If Trim(txtDatabaseName.Text).Length = 0 Then
            MsgBox("Please supply the database name.", MsgBoxStyle.Information, "Missing information")
            Exit Sub
        End If

        Dim DBFile As String = txtDatabaseFolder.Text & "\" & txtDatabaseName.Text
        ' The flag is cleared before the call so that only this call's outcome is tested. If the
        ' user declines an overwrite, the earlier value is restored, so True from a previous
        ' creation stays True.
        Dim WasCreated As Boolean = DBCreated
        DBCreated = False
        CreateDatabase(txtDatabaseFolder.Text, txtDatabaseName.Text)
        If Not DBCreated Then
            DBCreated = WasCreated
            Exit Sub
        End If

        'Add new DBGUId to SQLTEXT database.
        Dim GUId As Guid = Guid.NewGuid
        ' Declared as Object so that either helper is called late-bound through the same
        ' ConnectionString and ExecuteNonQuery members.
        Dim SQLTEXT As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then     '//VistaDB
            SQLTEXT = New VistaDBSQLText
            SQLTEXT.ConnectionString = _gCN
        Else        '//SQLEXPRESS
            SQLTEXT = New SQLServer
            SQLTEXT.ConnectionString = _cnSQLServer
        End If

        ' For VistaDB this stamps the file CreateDatabase has just written and set as the
        ' connection. Only the DatabaseInfo row with id 1 is updated.
        SQLTEXT.ExecuteNonQuery("Update DatabaseInfo Set DBGUID = '" & GUId.ToString & "' Where id = 1")
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton2.Click
        ' Setting DialogResult closes a form shown modally, and CloseClicked notifies any listener
        ' of the same choice.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        RaiseEvent CloseClicked()
    End Sub

    Friend Sub CreateDatabaseORG(ByRef oDBLocation As String, ByVal oDBFileName As String)

        Dim oDBFile As String = ""
        Dim MyDBName As String = ""
        Dim UseDBName As String = ""

        ' With BaseDirectory C:\App\ and name Docs, the template is copied to
        ' C:\App\database\Docs.vdb4 and that copy is then moved to the target, so the template
        ' file itself stays in place.
        oDBFile = oDBLocation & "\" & oDBFileName & ".vdb4"
        MyDBName = System.AppDomain.CurrentDomain.BaseDirectory & "database\MyDocumentsDB.vdb4"
        UseDBName = System.AppDomain.CurrentDomain.BaseDirectory & "database\" & oDBFileName & ".vdb4"

        If System.IO.File.Exists(oDBFile) Then
            If MsgBox("This database already exists." & vbCrLf & _
                      "Are you sure you want to overwrite it with a new database?", MsgBoxStyle.YesNo, "Warning!") = MsgBoxResult.Yes Then
                If System.IO.File.Exists(MyDBName) Then
                    System.IO.File.Copy(MyDBName, UseDBName)
                    System.IO.File.Delete(oDBFile)
                    System.IO.File.Move(UseDBName, oDBFile)
                End If
            Else
                Exit Sub
            End If
        Else
            System.IO.File.Copy(MyDBName, UseDBName)
            System.IO.File.Move(UseDBName, oDBFile)
        End If
        If System.IO.File.Exists(oDBFile) Then
            My.Settings.ConnectionString = oDBFile
            My.Settings.Save()
            _gCN = My.Settings.ConnectionString
            _DBCreated = True
            RaiseEvent DatabaseCreated()
        End If

    End Sub

    'Use new database resource
    Friend Sub CreateDatabase(ByRef oDBLocation As String, ByVal oDBFileName As String)
        Dim oDBFile As String = ""
        Dim MyDBName As String = ""
        Dim UseDBName As String = ""

        ' For folder C:\Data and name Docs the file is C:\Data\Docs.vdb4; the extension is always
        ' added here, not typed by the user.
        oDBFile = oDBLocation & "\" & oDBFileName & ".vdb4"

        If System.IO.File.Exists(oDBFile) Then
            If MsgBox("This database already exists." & vbCrLf & _
                      "Are you sure you want to overwrite it with a new database?", MsgBoxStyle.YesNo, "Warning!") = MsgBoxResult.Yes Then
                ' WriteAllBytes replaces the existing file entirely, so the old database content
                ' is lost.
                System.IO.File.WriteAllBytes(oDBFile, My.Resources.MyDocumentsDB)
            Else
                Exit Sub
            End If
        Else
            System.IO.File.WriteAllBytes(oDBFile, My.Resources.MyDocumentsDB)
        End If

        ' This check runs only after a file was written, so a file the user chose to keep never
        ' becomes the saved connection or raises DatabaseCreated.
        If System.IO.File.Exists(oDBFile) Then
            ' The file path itself is stored as the connection setting and copied into _gCN, which
            ' the OK handler then uses for the VistaDB update.
            My.Settings.ConnectionString = oDBFile
            My.Settings.Save()
            _gCN = My.Settings.ConnectionString
            _DBCreated = True
            RaiseEvent DatabaseCreated()
        End If

    End Sub

    Private Sub txtDatabaseName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            e.SuppressKeyPress = True
        End If

    End Sub

    Private Sub btnDBFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBFolder.Click
        Dim DBFolder As String = ""
        FolderBrowserDialog1.Description = "Select the directory for you new database."
        ' Only an OK choice changes the text box; cancelling the browser keeps the current folder.
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            DBFolder = FolderBrowserDialog1.SelectedPath
            txtDatabaseFolder.Text = DBFolder
        End If

    End Sub

    Private Sub txtDatabaseName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatabaseName.TextChanged

    End Sub

    Private Sub txtDatabaseName_KeyDown_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDatabaseName.KeyDown
        ' Suppressing the key press keeps typed spaces out of the database name.
        If e.KeyCode = Keys.Space Then
            e.SuppressKeyPress = True
        End If

    End Sub
End Class
