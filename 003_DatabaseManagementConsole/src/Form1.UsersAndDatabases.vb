' Creates, lists and deletes document databases on a SQL Server and keeps their connection strings
' in the Connections table of the MDDConnections catalog. It also edits rows of that catalog's
' Users table and maps users to connections through UsersToConnections. Handlers share _ServerName
' and _SAPassword, which tab changes copy into each tab's own server and password boxes.
' _SelectedUserPKID tells Save whether to insert or update, and each user field's Tag holds its
' last loaded value so that EnableDisableSaveUserInfo can detect edits. A separate tab tests an
' MDDConnections connection string, encrypts it and writes it to a file.
Imports System.Data.SqlClient
Imports Draterio.Windows.Forms.v1.EntryLib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Users"

#Region "Existing Databases TAB"
    ''' <summary>
    ''' Reloads the document database list on demand; changing to tab 1 also runs
    ''' PopulateExistingDatabases.
    ''' </summary>
    Private Sub btnGetExistingDBs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetExistingDBs.Click
        PopulateExistingDatabases()
    End Sub

#End Region
#Region "Create Database TAB"
    ''' <summary>
    ''' One Handles clause covers both the server and the password box, so an edit to either one
    ''' runs the same check.
    ''' </summary>
    Private Sub txtServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged, txtSAPassword.TextChanged
        EnableDisable_chkRememberSettings()
    End Sub
    Private Sub txtSAPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableDisable_chkRememberSettings()
    End Sub

    Private Sub EnableDisable_chkRememberSettings()
    End Sub

    Private Sub txtSAPassword2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSAPassword2.TextChanged

    End Sub

    Private Sub txtServerName2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName2.TextChanged

    End Sub


    ''' <summary>
    ''' Creates a document database by running the statements from DocumentDBScript one by one, and
    ''' then records its connection string in MDDConnections under the alias in txtDBAlias.
    ''' </summary>
    Private Sub ElButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton1.Click
        Dim sDBScript As ArrayList
        Dim QSQL As String
        ' The first script statement runs against master because the target catalog does not exist
        ' yet; _cnSQLServer is shared with other handlers and is overwritten here.
        Dim DocumentDBConnStr As String = "Data Source=" & txtServerName2.Text & ";Initial Catalog=master;User Id=sa;Password=" & txtSAPassword2.Text & ";"
        _cnSQLServer = DocumentDBConnStr
        Dim cnConnectionStr As String = ""

        Dim Server As New SQLServer
        ' Any exception ends the whole operation with a message. Statements already run are not
        ' undone, so a failure after the loop leaves the database created but not registered.
        Try
            ' Work goes ahead only when DocumentDBAlreadyExists returns False; otherwise the user
            ' is told and nothing runs.
            If DocumentDBAlreadyExists() = False Then
                sDBScript = DocumentDBScript(txtDocumentDBName.Text)
                Server.ConnectionString = _cnSQLServer
                Try
                    ' Errors from setting the progress maximum are swallowed so that a progress
                    ' bar problem cannot stop the creation.
                    ElProgress_DocumentDB.Maximum = sDBScript.Count
                Catch ex As Exception

                End Try
                For I As Integer = 0 To sDBScript.Count - 1

                    ' Index 0 runs on master, and every later index runs on the new catalog. The
                    ' 10 second wait happens once, before index 1. For a script of 4 statements, 0
                    ' runs on master, the wait follows, then 1 to 3 run on the new catalog. With a
                    ' single statement, cnConnectionStr stays "" and that empty string is what
                    ' gets registered.
                    If I > 0 Then
                        If I = 1 Then
                            Threading.Thread.Sleep(10000) 'Give the Database server time to create the DB name
                        End If
                        ' The connection string is rebuilt on every pass, but its value is the
                        ' same each time; cnConnectionStr keeps it for the Connections insert.
                        _cnSQLServer = "Data Source=" & txtServerName2.Text & ";Initial Catalog=" & txtDocumentDBName.Text & ";User Id=sa;Password=" & txtSAPassword2.Text & ";"
                        Server.ConnectionString = _cnSQLServer
                        cnConnectionStr = _cnSQLServer
                    End If
                    Server.ExecuteNonQuery(sDBScript.Item(I))
                    ElProgress_DocumentDB.Value += 1

                    ' Refresh and DoEvents let the progress bar repaint and the window respond
                    ' during the long loop, including the 10 second wait.
                    Me.Refresh()
                    Application.DoEvents()
                Next

                ' Registration uses the instance and the unprotected password from My.Settings,
                ' not the server and password typed on this tab, so the row lands in the
                ' configured instance's MDDConnections.
                Dim cn_MDDConnections As String = "Data Source=" & My.Settings.SQLInstance & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & Login.UnprotectSetting(My.Settings.SAPassword) & ";"
                'Add the new database to the Connections Table
                _cnSQLServer = cn_MDDConnections

                'Add the new connectionstring to the Connections Table
                QSQL = "Insert Into Connections (Connection_Name, Connection_String) VALUES ('" & Replace(txtDBAlias.Text, "'", "''") & "', '" & Replace(cnConnectionStr, "'", "''") & "')"


                ' The alias and the connection string have their single quotes doubled, so an
                ' apostrophe in either is stored literally.
                Server.ConnectionString = _cnSQLServer
                Server.ExecuteNonQuery(QSQL)
                lblAlreadyExists.Text = "Document Database Created"
                MsgBox("Document Database Created", vbInformation, "Database Creation Completed")
                lblAlreadyExists.Visible = True
                ElProgress_DocumentDB.Value = 0
                ' The list is reloaded so that the new database appears without a manual refresh.
                PopulateExistingDatabases()

            Else
                MsgBox("Document Database Already Exists", vbInformation, "Database Creation Halted")

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Database Creation Failed")
        End Try
    End Sub

    Private Sub btnGetUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetUsers.Click
        GetExistingUsers()
    End Sub

    ''' <summary>
    ''' Fills both user lists from one query and preselects the first entry in each. It needs
    ''' non-empty _ServerName and _SAPassword; without them it shows a message and returns.
    ''' </summary>
    Private Sub GetExistingUsers()
        Dim DT As DataTable
        Dim Server As SQLServer
        If _ServerName.Length = 0 Or _SAPassword.Length = 0 Then
            MsgBox("You Must Supply Valid Login Params", vbInformation, "Invalid login params")
            Exit Sub
        End If
        Server = New SQLServer
        Dim cn_MDDConnections As String = "Data Source=" & _ServerName & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & _SAPassword & ";"
        Server.ConnectionString = cn_MDDConnections
        ' Rows with deleted = 1 are hidden, and NULL counts as not deleted. full_name comes out as
        ' "Last, First", and the list is sorted by last name and then first name.
        Dim Q As String = "Select id, windows_login, last_name + ', ' + first_name as full_name FROM Users where (deleted = 0 or deleted is null) ORDER by last_name, first_name"
        DT = Server.GetDataTable(Q)
        If Not DT Is Nothing Then
            ' The same DataTable is bound to both lists, so the Users tab and the access tab show
            ' identical entries.
            lbExistingUsers.DataSource = DT
            lbExistingUsers.KeyMember = "id"
            lbExistingUsers.ValueMember = "full_name"
            lbExistingUsers2.DataSource = DT
            lbExistingUsers2.KeyMember = "id"
            lbExistingUsers2.ValueMember = "full_name"
        End If
        ' Selecting item 0 can raise the SelectedIndexChanged handlers, which load the user's
        ' fields and the access list.
        If lbExistingUsers.Items.Count > 0 Then
            lbExistingUsers.Items(0).Selected = True
            ' This keeps _SelectedUserPKID in step with the preselected first user.
            ' Save uses it to decide between insert and update.
            _SelectedUserPKID = lbExistingUsers.SelectedKey
            lbExistingUsers2.Items(0).Selected = True
        End If
    End Sub
    ''' <summary>
    ''' Loads the selected user into the edit boxes, using the server and password from tab 3's
    ''' boxes. If no row matches, the boxes keep their previous contents.
    ''' </summary>
    Private Sub lbExistingUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbExistingUsers.SelectedIndexChanged
        Dim Server As New SQLServer

        Dim DS As System.Data.DataSet

        Dim MDDConnections As String = "Data Source=" & txtServerName3.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & txtSAPassword3.Text & ";"
        Server.ConnectionString = MDDConnections


        Dim Q As String = "Select id, windows_login, first_name, last_name, IsAdministrator FROM Users where id = " & lbExistingUsers.SelectedKey
        DS = Server.GetDataSet(Q)
        For Each row As DataRow In DS.Tables(0).Rows
            ' Each Tag receives the same value as its Text, which marks the field as unchanged for
            ' EnableDisableSaveUserInfo.
            txtWindowsLogin.Text = row("windows_login").ToString
            txtWindowsLogin.Tag = row("windows_login").ToString
            txtFirstName.Text = row("first_name").ToString
            txtFirstName.Tag = row("first_name").ToString
            txtLastName.Text = row("last_name").ToString
            txtLastName.Tag = row("last_name").ToString
            ' A NULL IsAdministrator gives "" from ToString and is treated as not an
            ' administrator; any value other than "False" or "" counts as one. The Tag uses "True"
            ' or "False" to match Boolean.ToString in the change check.
            If row("IsAdministrator").ToString = "False" Or row("IsAdministrator").ToString = "" Then
                chkAdministrator.Checked = False
                chkAdministrator.Tag = "False"
            Else
                chkAdministrator.Checked = True
                chkAdministrator.Tag = "True"

            End If
        Next

        ' Runs after Text and Tag are equal, so Save starts disabled for a freshly loaded user.
        EnableDisableSaveUserInfo()
        _SelectedUserPKID = lbExistingUsers.SelectedKey
        ' Delete is offered only for a real id above 0.
        If lbExistingUsers.SelectedKey > 0 Then
            btnDeleteUser.Enabled = True
        Else
            btnDeleteUser.Enabled = False

        End If
    End Sub

    Private Sub txtWindowsLogin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWindowsLogin.TextChanged
        EnableDisableSaveUserInfo()
    End Sub

    Private Sub txtFirstName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirstName.TextChanged
        EnableDisableSaveUserInfo()
    End Sub

    Private Sub txtLastName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLastName.TextChanged
        EnableDisableSaveUserInfo()
    End Sub

    Private Sub btnAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUser.Click
        ' A PKID of 0 puts the form in new-user mode, and Save then inserts. chkAdministrator and
        ' its Tag are reset to not an administrator.
        _SelectedUserPKID = 0
        chkAdministrator.Checked = False
        chkAdministrator.Tag = "False"
        txtWindowsLogin.Text = ""
        txtWindowsLogin.Tag = ""
        txtFirstName.Text = ""
        txtFirstName.Tag = ""
        txtLastName.Text = ""
        txtLastName.Tag = ""
        EnableDisableSaveUserInfo()
    End Sub

    ''' <summary>
    ''' Saves the edit boxes to Users on the tab 3 connection; the administrator flag is written as
    ''' the literal 1 or 0.
    ''' </summary>
    Private Sub btnSaveUserInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveUserInfo.Click
        Dim Server As New SQLServer
        Dim MDDConnections As String = "Data Source=" & txtServerName3.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & txtSAPassword3.Text & ";"
        Server.ConnectionString = MDDConnections
        Dim Q As String = ""
        Dim Admin As String = "0"
        If chkAdministrator.Checked = True Then
            Admin = "1"
        End If


        ' A PKID of 0 inserts a new row; any other value updates the row with that id.
        If _SelectedUserPKID = 0 Then
            Q = "INSERT INTO users (windows_login, first_name, last_name, isAdministrator) Values ('" & Replace(txtWindowsLogin.Text, "'", "''") & "','" & Replace(txtFirstName.Text, "'", "''") & "','" & Replace(txtLastName.Text, "'", "''") & "'," & Admin & ")"
        Else

            Q = "UPDATE users Set windows_login = '" & Replace(txtWindowsLogin.Text, "'", "''") & "', first_name = '" & Replace(txtFirstName.Text, "'", "''") & "', last_name = '" & Replace(txtLastName.Text, "'", "''") & "', isAdministrator = " & Admin & " Where id = " & _SelectedUserPKID
        End If

        Server.ExecuteNonQuery(Q)
        ' GetExistingUsers reconnects with _ServerName and _SAPassword, reloads both lists and
        ' reselects the first user, so afterwards the form shows that user and not the one just
        ' saved.
        GetExistingUsers()

    End Sub
    ''' <summary>
    ''' Hosts a DeleteUser form inside ElModalBox1, passing it the name being shown and the selected
    ''' id; the form reports back through CloseClicked and UserDeleted.
    ''' </summary>
    Private Sub btnDeleteUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteUser.Click
        fDeleteUser = New DeleteUser
        fDeleteUser.TopLevel = False
        fDeleteUser.FirstNameOfDeleting = txtFirstName.Text
        fDeleteUser.LastNameOfDeleting = txtLastName.Text
        fDeleteUser.DeletingUserID = lbExistingUsers.SelectedKey
        ElModalBox1.Show(Me, fDeleteUser)
    End Sub
    ''' <summary>
    ''' Closes the modal box and drops the reference, so fDeleteUser is Nothing until the next
    ''' delete.
    ''' </summary>
    Private Sub fDeleteUser_CloseClicked() Handles fDeleteUser.CloseClicked
        ElModalBox1.Close()
        fDeleteUser = Nothing
    End Sub
    Private Sub fDeleteUser_UserDeleted() Handles fDeleteUser.UserDeleted
        ' TransferredToName is read from the form that fDeleteUser still holds when this event
        ' arrives.
        MsgBox("The User was deleted from the database and all File & Folder Ownership was transferred to: " & fDeleteUser.TransferredToName, vbInformation, "Task Complete")
    End Sub


#End Region
#Region "User Access To Databases"
    ''' <summary>
    ''' Reloads the users and then the access checklist for whichever user ends up selected in
    ''' lbExistingUsers2.
    ''' </summary>
    Private Sub btnUserAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserAccess.Click
        GetExistingUsers()
        GetDatabasesForUser()
    End Sub
    Private Sub GetDatabasesForUser()
        ' With no saved user selected in lbExistingUsers2 nothing is looked up, and the list
        ' keeps its previous items.
        If lbExistingUsers2.SelectedKey < 1 Then
            Exit Sub
        End If
        ' Uses tab 4's server and password boxes, whose edits also write back to _ServerName and
        ' _SAPassword.
        _cnSQLServer = "Data Source=" & txtServerName4.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & txtSAPassword4.Text & ";"
        Dim Server As New SQLServer
        Server.ConnectionString = _cnSQLServer
        Dim Q As String = "Select id, connection_name FROM Connections ORDER BY connection_name"
        ' Unbinding comes before clearing because the list is filled item by item here, not from a
        ' data source.
        lbUserDatabaseAccess.DataSource = Nothing
        lbUserDatabaseAccess.Items.Clear()
        Dim DS As System.Data.DataSet
        DS = Server.GetDataSet(Q)
        For Each Row As DataRow In DS.Tables(0).Rows
            Dim lbItem As New ELListBoxItem
            lbItem.Key = Row("id")
            lbItem.Value = Row("connection_name")
            ' One lookup runs per connection. A non-empty id means a link row exists and the item
            ' is checked. For connections 3 and 7, with a UsersToConnections row only for
            ' connection 7, only 7 is checked.
            Dim rs As String = Server.DBLookup("id", "UsersToConnections", "user_id=" & lbExistingUsers2.SelectedKey & " And connection_id =" & Row("id"), "", True)
            If rs.Length > 0 Then
                lbItem.CheckState = CheckState.Checked
            End If
            lbUserDatabaseAccess.Items.Add(lbItem)
        Next
    End Sub
    Private Sub lbExistingUsers2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbExistingUsers2.SelectedIndexChanged
        GetDatabasesForUser()
    End Sub

    ''' <summary>
    ''' Makes UsersToConnections match the checklist for the selected user, inserting links for
    ''' checked items and deleting them for unchecked ones.
    ''' </summary>
    Private Sub btnSaveDatabaseAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDatabaseAccess.Click
        If lbExistingUsers2.SelectedKey < 1 Then
            Exit Sub
        End If
        _cnSQLServer = "Data Source=" & txtServerName4.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & txtSAPassword4.Text & ";"
        Dim Server As New SQLServer
        Server.ConnectionString = _cnSQLServer
        Dim Q As String = ""
        For I As Integer = 0 To lbUserDatabaseAccess.Items.Count - 1
            If lbUserDatabaseAccess.Items(I).CheckState = CheckState.Checked Then
                ' A link is inserted only when none exists, so saving twice does not create
                ' duplicate rows.
                Dim rs As String = Server.DBLookup("id", "UsersToConnections", "user_id =" & lbExistingUsers2.SelectedKey & " AND connection_id=" & lbUserDatabaseAccess.Items(I).Key, "", True)
                If rs.Length = 0 Then
                    'Add a user to Connection Record:
                    Dim WindowsLogin As String = Server.DBLookup("windows_login", "users", "id=" & lbExistingUsers2.SelectedKey, "", True)
                    Q = "Insert into UsersToConnections (windows_login, user_id, connection_id) VALUES ('" & Replace(WindowsLogin, "'", "''") & "'," & lbExistingUsers2.SelectedKey & "," & lbUserDatabaseAccess.Items(I).Key & ")"
                    Server.ExecuteNonQuery(Q)
                End If
            Else
                'Remove the user to database record because it is no longer checked
                Q = "DELETE FROM UsersToConnections Where user_id = " & lbExistingUsers2.SelectedKey & " AND connection_id = " & lbUserDatabaseAccess.Items(I).Key
                Server.ExecuteNonQuery(Q)
            End If
        Next
    End Sub
#End Region
    ''' <summary>
    ''' Tests an MDDConnections connection string built from the server and password boxes and shows
    ''' it in TextBox1.
    ''' </summary>
    Private Sub btnTextcn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTextcn.Click

        If txtServerName.Text.Length = 0 Or txtSAPassword.Text.Length = 0 Then
            MsgBox("You must provide the Server Name and SA Password.", vbCritical, "Invalid Parameters")
            Exit Sub
        End If

        TextBox1.Text = "Data Source=" & txtServerName.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & txtSAPassword.Text & ";"
        Try
            Dim Server As New SQLServer
            Server.ConnectionString = TextBox1.Text
            ' The lookup of Connections id 1 only serves as a probe. Success is judged by
            ' Server.Errors being empty, so a catalog with no id 1 row still counts as reachable.
            Dim rs As String = Server.DBLookup("Connection_Name", "Connections", "id=1", "", True)
            If Server.Errors.Count = 0 Then
                MsgBox("Connection Established", vbInformation, "Proceed")
                ' connectionstringok and btnEncrypt follow the test result, so encryption is
                ' offered only after a test with no errors.
                connectionstringok = True
                btnEncrypt.Enabled = True
            Else
                MsgBox("Connection Could NOT BE Established", vbInformation, "Correct Connection String And Try Again")
                connectionstringok = False
                btnEncrypt.Enabled = False
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SQL Exception")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SQL Exception")
        End Try
    End Sub
    ''' <summary>
    ''' Encrypts whatever TextBox1 holds at click time with Simple3Des keyed by password, shows the
    ''' result in TextBox2 and writes it as SQL.cn in a chosen folder.
    ''' </summary>
    Private Sub btnEncrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEncrypt.Click
        Dim EncryptedConnectionString As String
        Dim sTextToEnrypt As String = TextBox1.Text
        Dim des As New Simple3Des(password)
        EncryptedConnectionString = des.EncryptData(sTextToEnrypt)
        TextBox2.Text = EncryptedConnectionString
        Dim FBD As New FolderBrowserDialog
        With FBD
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = "c:\windows"
            .Description = "Select the source directory"

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                'This is the folder you chose in the browse dialog
                If .SelectedPath.Length > 0 Then
                    ' Passing False for append means an existing SQL.cn in that folder is
                    ' replaced.
                    My.Computer.FileSystem.WriteAllText(.SelectedPath & "\SQL.cn", EncryptedConnectionString, False)
                    MsgBox("The encrypted connection string has been saged to the " & .SelectedPath & " folder as SQL.cn" & vbCrLf & "You need to place a copy of this file in the " & vbCrLf & "C:\Program Files\TalraDex\VelriTo 2012 folder or" & vbCrLf & "C:\Program Files (x86)\TalraDex\VelriTo 2012 folder", vbInformation, "Encrypted Connection String Saved To File")
                End If
            End If
        End With
    End Sub


    Private Sub Form1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

    ''' <summary>
    ''' Copies the shared server and password into the boxes of the tab just selected. Index 2 gets
    ''' none, and index 1 also reloads the database list.
    ''' </summary>
    Private Sub ElTab1_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElTab1.SelectedTabPageChanged
        If ElTab1.SelectedTabPageIndex = 0 Then
            txtServerName.Text = _ServerName
            txtSAPassword.Text = _SAPassword
        ElseIf ElTab1.SelectedTabPageIndex = 1 Then
            txtServerName2.Text = _ServerName
            txtSAPassword2.Text = _SAPassword
        ElseIf ElTab1.SelectedTabPageIndex = 3 Then
            txtServerName3.Text = _ServerName
            txtSAPassword3.Text = _SAPassword
        ElseIf ElTab1.SelectedTabPageIndex = 4 Then
            ' Setting tab 4's boxes raises their TextChanged handlers, which write the same values
            ' back to _ServerName and _SAPassword.
            txtServerName4.Text = _ServerName
            txtSAPassword4.Text = _SAPassword

        End If
        If ElTab1.SelectedTabPageIndex = 1 Then
            PopulateExistingDatabases()
        End If

    End Sub

    Private Sub txtServerName4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName4.TextChanged
        ' Only tab 4's boxes feed the shared values; edits on the other tabs stay local to those
        ' tabs.
        _ServerName = txtServerName4.Text
    End Sub

    Private Sub txtSAPassword4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSAPassword4.TextChanged
        _SAPassword = txtSAPassword4.Text
    End Sub


    Private Sub chkAdministrator_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdministrator.CheckedChanged
        EnableDisableSaveUserInfo()

    End Sub

    ''' <summary>
    ''' Enables Save when any field differs from its Tag. For example, a last name loaded as "A" and
    ''' edited to "B" enables it, and typing "A" again disables it if the other fields match.
    ''' </summary>
    Private Sub EnableDisableSaveUserInfo()
        Dim ShouldEnable As Boolean = False
        If txtWindowsLogin.Text <> txtWindowsLogin.Tag Then
            ShouldEnable = True
        End If
        If txtFirstName.Text <> txtFirstName.Tag Then
            ShouldEnable = True
        End If
        If txtLastName.Text <> txtLastName.Tag Then
            ShouldEnable = True
        End If
        ' Checked.ToString yields "True" or "False", the same strings stored in the checkbox Tag.
        If chkAdministrator.Checked.ToString <> chkAdministrator.Tag Then
            ShouldEnable = True
        End If
        If ShouldEnable = True Then
            btnSaveUserInfo.Enabled = True
        Else
            btnSaveUserInfo.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Returns the Initial Catalog value from a connection string, or "" when the key is absent.
    ''' For "Data Source=S;Initial Catalog=Docs;User Id=sa;" it cuts "Initial Catalog=Docs" at the
    ''' first ";", strips the key and "=", and trims to "Docs". A ";" must follow the value; with
    ''' none, Mid is given a length of -1 and throws.
    ''' </summary>
    Public Function GetDBNameFromConnectionString(ByVal cnString) As String
        Dim Ret As String = ""
        Dim RV As Integer = 0
        RV = InStr(cnString, "Initial Catalog")
        Dim DBName As String = ""
        If RV > 0 Then
            DBName = Mid(cnString, RV, Len(cnString))
            RV = InStr(DBName, ";")
            DBName = Mid(DBName, 1, RV - 1)
            DBName = Replace(DBName, "Initial Catalog", "")
            DBName = Replace(DBName, "=", "")
            DBName = Trim(DBName)
        End If
        Ret = DBName
        Return Ret
    End Function

    ''' <summary>
    ''' After a confirmation, deletes the selected document database and its registry rows on the
    ''' _ServerName connection. The database name is read from the stored connection string, not
    ''' from the list text.
    ''' </summary>
    Private Sub btnDeleteDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteDatabase.Click
        Dim DBName As String
        If MsgBox("Are you sure you want to delete the selected Database?" & vbCrLf & vbCrLf & "ALL DATA WILL BE LOST", vbYesNo, "Warning") = vbYes Then
            Dim Server As New SQLServer
            Dim MDDConnections As String = "Data Source=" & _ServerName & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & _SAPassword & ";"
            Server.ConnectionString = MDDConnections
            DBName = ""
            DBName = Server.DBLookup("connection_string", "Connections", "id =" & lbExistingDocumentDatabases.SelectedKey, "", True)
            If DBName.Length > 0 Then
                DBName = GetDBNameFromConnectionString(DBName)
            End If
            Dim Q As String = ""
            lblDatabaseName.Text = "Removing All User Connections To Database: " & lbExistingDocumentDatabases.SelectedValue
            Application.DoEvents()
            Me.Refresh()
            ' clearDBUsers runs with the database name as a quoted argument before the drop.
            Q = "clearDBUsers '" & Replace(DBName, "'", "''") & "';"
            Server.ExecuteNonQuery(Q)

            lblDatabaseName.Text = "DROP DATABASE: " & DBName
            Application.DoEvents()
            Me.Refresh()
            ' Brackets delimit the name, and a "]" inside it is doubled so that it stays part of
            ' the name.
            Q = "DROP DATABASE [" & Replace(DBName, "]", "]]") & "];"
            Server.ExecuteNonQuery(Q)

            ' Errors is checked only after the drop. The UsersToConnections and Connections rows
            ' are removed only when Errors is empty at that point; otherwise the registry entries
            ' stay and the first error is shown.
            If Server.Errors.Count = 0 Then
                lblDatabaseName.Text = "Deleting User Access To Database: " & lbExistingDocumentDatabases.SelectedValue
                Application.DoEvents()
                Me.Refresh()
                Q = "Delete From UsersToConnections Where connection_id = " & lbExistingDocumentDatabases.SelectedKey
                Server.ExecuteNonQuery(Q)

                lblDatabaseName.Text = "Deleting Connection String To Database: " & lbExistingDocumentDatabases.SelectedValue
                Application.DoEvents()
                Me.Refresh()
                Q = "Delete From Connections Where id = " & lbExistingDocumentDatabases.SelectedKey
                Server.ExecuteNonQuery(Q)
                lblDatabaseName.Text = "Database: " & lbExistingDocumentDatabases.SelectedValue & " Was Deleted"
                Application.DoEvents()
                Me.Refresh()

                PopulateExistingDatabases()
            Else
                MsgBox(Server.Errors(0).ToString, MsgBoxStyle.Critical, "Attemtp to drop Database Failed")
            End If

        End If

    End Sub

    Private Sub lbExistingDocumentDatabases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbExistingDocumentDatabases.SelectedIndexChanged
        ' The label shows the alias of the selected database.
        lblDatabaseName.Text = lbExistingDocumentDatabases.SelectedValue
    End Sub

    Private Sub txtDocumentDBName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDocumentDBName.KeyDown
        ' Only typed spaces are blocked; text that reaches the box by other means is not filtered.
        If e.KeyCode = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

#End Region

End Class
