Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports DatabaseManagementConsole
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Xunit

''' <summary>The SQL Server stand-in (bin/SqlServer.exe) on a free loopback port with a data folder of its own; it ends
''' with the tests that share it.</summary>
Public Class StandIn
    Implements IDisposable

    Friend Const Password As String = "Sa-Secret1"
    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Friend ReadOnly Server As String
    Private ReadOnly sql As Process
    Private made As Boolean

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Server = "127.0.0.1," & port
        Dim exe As String = Path.Combine(ConsoleTests.Root(), "bin", "SqlServer.exe")
        sql = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" {2} {3}", exe, Folder, Password, port)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        sql.StandardOutput.ReadLine() ' printed once it listens
    End Sub

    ''' <summary>The rows a query gives on a connection of the test's own; the values are @p0, @p1...</summary>
    Friend Function Rows(ByVal db As String, ByVal query As String, ByVal ParamArray values() As Object) As DataTable
        Dim t As New DataTable
        Using a As New SqlDataAdapter(query, "Data Source=" & Server & ";Initial Catalog=" & db & ";User Id=sa;Password=" & Password & ";Pooling=false")
            For i As Integer = 0 To values.Length - 1
                a.SelectCommand.Parameters.AddWithValue("@p" & i, values(i))
            Next
            a.Fill(t)
        End Using
        Return t
    End Function

    ''' <summary>A user logged in here, once the console has made the master database and the document database Docs
    ''' (the first time; the login after that adds DatabaseInfo and clearDBUsers).</summary>
    Friend Function LogIn() As User
        Dim u As New User(Server, Password)
        If made Then Return u
        made = True
        u.Form.btnCreateMasterDB.PerformClick()
        MakeDocumentDB(u.Form, "Docs")
        u.Dispose()
        Return New User(Server, Password)
    End Function

    Friend Shared Sub MakeDocumentDB(ByVal f As Form1, ByVal name As String)
        f.txtDocumentDBName.Text = name
        f.txtDBAlias.Text = name & " alias"
        f.ElButton1.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        sql.Kill()
        sql.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>Form1 as a user drives it: the splash, Continue Trial, then Login with the server and password given and
''' "Remember" ticked. Message boxes are answered (OK, Yes) and kept in Said as "title: text".</summary>
Public Class User
    Implements IDisposable

    Friend ReadOnly Form As New Form1
    Friend ReadOnly Said As New List(Of String)
    Private ReadOnly hand As Timer

    Friend Sub New(ByVal server As String, ByVal password As String)
        hand = ConsoleTests.PlayUser(Form, Said, Sub(k) k.btnClose.PerformClick())
        Form.Show()
        Assert.True(ConsoleTests.RunUntil(Function() TypeOf ConsoleTests.Showing(Form) Is Login))
        Dim box As Login = CType(ConsoleTests.Showing(Form), Login)
        box.txtServerName.Text = server
        box.txtSAPassword.Text = password
        box.chkRememberSettings.Checked = True
        box.btnLogin.PerformClick()
    End Sub

    Friend Shared Function Values(ByVal list As ELListBox) As IEnumerable(Of String)
        Return list.Items.Cast(Of ELListBoxItem)().Select(Function(i) CStr(i.Value))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        hand.Dispose()
        Form.Dispose()
    End Sub
End Class

Public Class JobTests
    Implements IClassFixture(Of StandIn)

    Private ReadOnly sql As StandIn

    Public Sub New(ByVal server As StandIn)
        sql = server
    End Sub

    ' A wrong sa password: the server's refusal is shown and the console stays at Login.
    <Fact>
    Public Sub RefusedLoginShowsTheServersMessageAndStaysAtLogin()
        Using u As New User(sql.Server, "wrong")
            Assert.IsType(Of Login)(ConsoleTests.Showing(u.Form))
            Assert.Contains(u.Said, Function(m) m.StartsWith("Login Failed: Login failed for user 'sa'."))
        End Using
    End Sub

    ' On a new server the console makes MDDConnections; the next login goes on to the tabs and adds DatabaseInfo and
    ' clearDBUsers.
    <Fact>
    Public Sub MasterDatabaseIsMadeAndTheNextLoginCompletesIt()
        Using own As New StandIn
            Using u As New User(own.Server, StandIn.Password)
                u.Form.btnCreateMasterDB.PerformClick()
            End Using
            Assert.Equal(0, own.Rows("MDDConnections", "Select id From Connections Union All Select id From UsersToConnections").Rows.Count)
            Using u As New User(own.Server, StandIn.Password)
                Assert.Null(ConsoleTests.Showing(u.Form))
                Assert.Equal(own.Server, u.Form.txtServerName4.Text)
                Assert.Equal("1.0", Trim(CStr(own.Rows("MDDConnections", "Select DBVersion From DatabaseInfo").Rows(0)(0))))
                own.Rows("MDDConnections", "clearDBUsers @p0", "master")
            End Using
        End Using
    End Sub

    ' A document database is made from its script, registered under its alias in Connections and listed on the
    ' document, access and purge tabs.
    <Fact>
    Public Sub DocumentDatabaseIsMadeRegisteredAndListed()
        Using u As User = sql.LogIn()
            StandIn.MakeDocumentDB(u.Form, "Made")
            Assert.Contains("Database Creation Completed: Document Database Created", u.Said)
            Assert.Contains("Initial Catalog=Made;", CStr(sql.Rows("MDDConnections", "Select Connection_String From Connections Where Connection_Name = @p0", "Made alias").Rows(0)(0)))
            Assert.Equal("2.2", Trim(CStr(sql.Rows("Made", "Select DBVersion From DatabaseInfo").Rows(0)(0))))
            For Each list As ELListBox In {u.Form.lbExistingDocumentDatabases, u.Form.lbUserDatabaseAccess, u.Form.lbDBsToPurge}
                Assert.Contains("Made alias", User.Values(list))
            Next
        End Using
    End Sub

    ' Going to the document database tab copies the server name typed on the access tab and lists the databases anew.
    <Fact>
    Public Sub DocumentTabTakesTheServerNameAndListsTheDatabasesAgain()
        Using u As User = sql.LogIn()
            sql.Rows("MDDConnections", "Insert Into Connections (Connection_Name, Connection_String) Values (@p0, @p0)", "Outside alias")
            Try
                u.Form.txtServerName4.Text = "elsewhere"
                u.Form.ElTab1.SelectedTabPageIndex = 0
                u.Form.ElTab1.SelectedTabPageIndex = 1
                Assert.Equal("elsewhere", u.Form.txtServerName2.Text)
                Assert.Contains("Outside alias", User.Values(u.Form.lbExistingDocumentDatabases))
            Finally
                sql.Rows("MDDConnections", "Delete From Connections Where Connection_Name = @p0", "Outside alias")
            End Try
        End Using
    End Sub

    ' A user added as an administrator is read back ticked; edited, its new name is saved and the box unticked.
    <Fact>
    Public Sub UserIsAddedAndEditedWithItsAdministratorBox()
        Using u As User = sql.LogIn()
            Dim f As Form1 = u.Form
            f.btnAddUser.PerformClick()
            f.txtWindowsLogin.Text = "ann"
            f.txtFirstName.Text = "Ann"
            f.txtLastName.Text = "Admin"
            f.chkAdministrator.Checked = True
            f.btnSaveUserInfo.PerformClick()
            f.lbExistingUsers.SelectedValue = "Admin, Ann"
            Assert.True(f.chkAdministrator.Checked)
            f.txtLastName.Text = "Plain"
            f.chkAdministrator.Checked = False
            f.btnSaveUserInfo.PerformClick()
            Dim row As DataRow = sql.Rows("MDDConnections", "Select last_name, IsAdministrator From Users Where windows_login = @p0", "ann").Rows(0)
            Assert.Equal({"Plain", "False"}, {row(0).ToString(), row(1).ToString()})
        End Using
    End Sub

    ' A user added right after an administrator was shown is saved as no administrator.
    <Fact>
    Public Sub UserAddedAfterAnAdministratorIsNoAdministrator()
        Using u As User = sql.LogIn()
            sql.Rows("MDDConnections", "Insert Into Users (windows_login, first_name, last_name, IsAdministrator) Values (@p0, @p0, @p0, 1)", "boss")
            u.Form.btnGetUsers.PerformClick()
            u.Form.lbExistingUsers.SelectedValue = "boss, boss"
            Assert.True(u.Form.chkAdministrator.Checked)
            u.Form.btnAddUser.PerformClick()
            u.Form.txtWindowsLogin.Text = "newbie"
            u.Form.txtLastName.Text = "newbie"
            u.Form.btnSaveUserInfo.PerformClick()
            Assert.Equal(False, sql.Rows("MDDConnections", "Select IsAdministrator From Users Where windows_login = @p0", "newbie").Rows(0)(0))
        End Using
    End Sub

    ' Saved again after a new user, the first user of the list stays as it was: the list bound anew loads the user it
    ' shows.
    <Fact>
    Public Sub SavingAgainAfterANewUserLeavesTheFirstUser()
        Using u As User = sql.LogIn()
            Dim first As String = "Select * From Users Where (deleted = 0 or deleted is null) ORDER by last_name, first_name"
            sql.Rows("MDDConnections", "Insert Into Users (windows_login, first_name, last_name) Values (@p0, @p0, @p0)", "first")
            u.Form.btnGetUsers.PerformClick()
            Dim before As Object() = sql.Rows("MDDConnections", first).Rows(0).ItemArray
            u.Form.btnAddUser.PerformClick()
            u.Form.txtWindowsLogin.Text = "zzz"
            u.Form.txtLastName.Text = "zzz"
            u.Form.btnSaveUserInfo.PerformClick()
            u.Form.btnSaveUserInfo.PerformClick()
            Assert.Equal(before, sql.Rows("MDDConnections", first).Rows(0).ItemArray)
        End Using
    End Sub

    ' A deleted user is marked deleted, and its documents, folders and e-mails pass to the user chosen, in a document
    ' database as VelriTo leaves it (it adds Added_By to those tables when it opens the database).
    <Fact>
    Public Sub DeletedUsersDocumentsFoldersAndEmailsPassToTheChosenUser()
        Using u As User = sql.LogIn()
            Dim ids As Integer() = (From l In {"gone", "heir"} Select CInt(sql.Rows("MDDConnections", "Insert Into Users (windows_login, first_name, last_name) Values (@p0, @p0, @p0); Select SCOPE_IDENTITY()", l).Rows(0)(0))).ToArray()
            sql.Rows("Docs", "ALTER TABLE Categories ADD Added_By int NULL; ALTER TABLE BinaryEmailInfo ADD Added_By int NULL; ALTER TABLE BinaryFilesArchive ADD Added_By int NULL")
            sql.Rows("Docs", "Insert Into BinaryFileInfo (added_by) Values (@p0); Insert Into BinaryEmailInfo (Added_By) Values (@p0); Insert Into BinaryFilesArchive (binary_file_id, Added_By) Values (0, @p0); Insert Into Categories (Added_By) Values (@p0)", ids(0))
            u.Form.btnGetUsers.PerformClick()
            u.Form.lbExistingUsers.SelectedValue = "gone, gone"
            u.Form.btnDeleteUser.PerformClick()
            Dim d As DeleteUser = CType(ConsoleTests.Showing(u.Form), DeleteUser)
            d.cboUsers.SelectedValue = "heir, heir"
            d.btnDelete.PerformClick()
            Assert.Equal(True, sql.Rows("MDDConnections", "Select Deleted From Users Where id = @p0", ids(0)).Rows(0)(0))
            For Each table As String In {"BinaryFileInfo", "BinaryEmailInfo", "BinaryFilesArchive", "Categories"}
                Assert.Equal(ids(1).ToString(), sql.Rows("Docs", "Select Max(Added_By) From " & table).Rows(0)(0).ToString())
            Next
        End Using
    End Sub

    ' Deleted under a culture whose dates the server does not read (German), the user gets today as its deletion date.
    <Fact>
    Public Sub UserDeletedUnderAnotherCultureGetsTodayAsDeletionDate()
        Using u As User = sql.LogIn()
            sql.Rows("MDDConnections", "Insert Into Users (windows_login, first_name, last_name) Values (@p0, @p0, @p0); Insert Into Users (windows_login, first_name, last_name) Values (@p1, @p1, @p1)", "leaver", "taker")
            u.Form.btnGetUsers.PerformClick()
            u.Form.lbExistingUsers.SelectedValue = "leaver, leaver"
            u.Form.btnDeleteUser.PerformClick()
            Dim d As DeleteUser = CType(ConsoleTests.Showing(u.Form), DeleteUser)
            d.cboUsers.SelectedValue = "taker, taker"
            Dim culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Try
                d.btnDelete.PerformClick()
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
            Assert.Equal(Date.Today, CDate(sql.Rows("MDDConnections", "Select date_deleted From Users Where windows_login = @p0", "leaver").Rows(0)(0)).Date)
        End Using
    End Sub

    ' An UPDATE sent through the console's SQLServer.ExecuteQuery (on a connection of its own) makes no new key and is
    ' reported done.
    <Fact>
    Public Sub UpdateThroughExecuteQueryIsReportedDone()
        Using u As User = sql.LogIn()
            sql.Rows("MDDConnections", "Insert Into Users (windows_login, first_name, last_name) Values (@p0, @p0, @p0)", "renamed")
            Dim db As New SQLServer With {.ConnectionString = "Data Source=" & sql.Server & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & StandIn.Password & ";Pooling=false"}
            Assert.True(db.ExecuteQuery("Update Users Set first_name = 'Renamed' Where windows_login = 'renamed'"))
            Assert.Equal(0, db.PKID)
            Assert.Equal("Renamed", sql.Rows("MDDConnections", "Select first_name From Users Where windows_login = @p0", "renamed").Rows(0)(0))
        End Using
    End Sub

    ' A database ticked for a user and saved gets its UsersToConnections row; unticked and saved, the row goes.
    <Fact>
    Public Sub AccessToADatabaseIsGrantedAndRevoked()
        Using u As User = sql.LogIn()
            sql.Rows("MDDConnections", "Insert Into Users (windows_login, first_name, last_name) Values (@p0, @p0, @p0)", "reader")
            u.Form.btnUserAccess.PerformClick()
            u.Form.lbExistingUsers2.SelectedValue = "reader, reader"
            Dim docs As ELListBoxItem = u.Form.lbUserDatabaseAccess.Items.Cast(Of ELListBoxItem)().Single(Function(i) CStr(i.Value) = "Docs alias")
            For Each ticked As CheckState In {CheckState.Checked, CheckState.Unchecked}
                docs.CheckState = ticked
                u.Form.btnSaveDatabaseAccess.PerformClick()
                Assert.Equal(If(ticked = CheckState.Checked, 1, 0), sql.Rows("MDDConnections", "Select * From UsersToConnections Where windows_login = @p0 And connection_id = @p1", "reader", docs.Key).Rows.Count)
            Next
        End Using
    End Sub

    ' After Add User on the users tab, the access list still follows the user chosen on the access tab.
    <Fact>
    Public Sub AccessListFollowsTheUserChosenAfterAddUser()
        Using u As User = sql.LogIn()
            Dim ids As Integer() = (From l In {"granted", "refused"} Select CInt(sql.Rows("MDDConnections", "Insert Into Users (windows_login, first_name, last_name) Values (@p0, @p0, @p0); Select SCOPE_IDENTITY()", l).Rows(0)(0))).ToArray()
            sql.Rows("MDDConnections", "Insert Into UsersToConnections (windows_login, user_id, connection_id) Select 'granted', @p0, id From Connections Where Connection_Name = 'Docs alias'", ids(0))
            u.Form.btnUserAccess.PerformClick()
            u.Form.lbExistingUsers2.SelectedValue = "refused, refused"
            u.Form.btnAddUser.PerformClick()
            u.Form.lbExistingUsers2.SelectedValue = "granted, granted"
            Dim docs As ELListBoxItem = u.Form.lbUserDatabaseAccess.Items.Cast(Of ELListBoxItem)().Single(Function(i) CStr(i.Value) = "Docs alias")
            Assert.Equal(CheckState.Checked, docs.CheckState)
        End Using
    End Sub

    ' The connection text is built and tested on the server, then encrypted into SQL.cn in the folder chosen; 010's
    ' DatabaseNotFound reads it back with its own key.
    <Fact>
    Public Sub SqlCnIsTestedSavedAndReadBy010()
        Dim source As String = File.ReadAllText(Path.Combine(ConsoleTests.Root(), "010_VelriTo", "src", "DatabaseNotFound.vb"))
        Dim key010 As String = Regex.Match(source, "New Simple3Des\(""([^""]*)""\)").Groups(1).Value
        Using u As User = sql.LogIn(), chooser As New Timer With {.Interval = 200}
            AddHandler chooser.Tick, Sub()
                                         For Each d As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "DialogForm").ToList()
                                             Dim tree As TreeView = d.Controls.OfType(Of TreeView)().Single()
                                             tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Personal")
                                             d.AcceptButton.PerformClick()
                                         Next
                                     End Sub
            chooser.Start()
            u.Form.btnTextcn.PerformClick()
            Assert.Contains("Proceed: Connection Established", u.Said)
            u.Form.btnEncrypt.PerformClick()
            Dim saved As String = File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "SQL.cn"))
            Assert.Equal("Data Source=" & sql.Server & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & StandIn.Password & ";", New VelriTo.Simple3Des(key010).DecryptData(saved))
        End Using
    End Sub

    ' A backup ends the database's other sessions, detaches it, copies its data and log files into <folder>/Y_M_D/ and
    ' attaches it again.
    <Fact>
    Public Sub BackupCopiesTheDatabaseFilesAndAttachesItAgain()
        Dim folder As String = Path.Combine(sql.Folder, "backups")
        Directory.CreateDirectory(folder)
        Using u As User = sql.LogIn(), other As New SqlConnection("Data Source=" & sql.Server & ";Initial Catalog=Docs;User Id=sa;Password=" & StandIn.Password & ";Pooling=false")
            other.Open()
            u.Form.btnGetAllDatabases.PerformClick()
            u.Form.lbDatabasesForBackup.SelectedValue = "Docs"
            Assert.EndsWith(" KB", u.Form.txtDBSize.Text)
            u.Form.txtBackupLocation.Text = folder
            u.Form.btnBackupDB.PerformClick()
            Assert.Contains(u.Said, Function(m) m.StartsWith("Backup Complete: The selected database has been backed up."))
            Dim day As String = Path.Combine(folder, Now.Year & "_" & Now.Month & "_" & Now.Day)
            For Each name As String In {"Docs.mdf", "Docs_log.ldf"}
                Assert.Equal(File.ReadAllBytes(Path.Combine(sql.Folder, name)), File.ReadAllBytes(Path.Combine(day, name)))
            Next
            Assert.ThrowsAny(Of Exception)(Sub() other.CreateCommand().ExecuteNonQuery())
            Assert.Equal(1, sql.Rows("Docs", "Select * From DatabaseInfo").Rows.Count)
        End Using
    End Sub

    ' A log file that cannot be copied (a copy of that name is already there) is reported, not called a complete backup.
    <Fact>
    Public Sub BackupWhoseLogCopyFailsSaysSo()
        Dim folder As String = Path.Combine(sql.Folder, "logbackups")
        Dim day As String = Path.Combine(folder, Now.Year & "_" & Now.Month & "_" & Now.Day)
        Directory.CreateDirectory(day)
        File.WriteAllText(Path.Combine(day, "Docs_log.ldf"), "")
        Using u As User = sql.LogIn()
            u.Form.btnGetAllDatabases.PerformClick()
            u.Form.lbDatabasesForBackup.SelectedValue = "Docs"
            u.Form.txtBackupLocation.Text = folder
            u.Form.btnBackupDB.PerformClick()
            Assert.Contains(u.Said, Function(m) m.StartsWith("How to fix this error: "))
            Assert.DoesNotContain(u.Said, Function(m) m.StartsWith("Backup Complete"))
            Assert.Equal(1, sql.Rows("Docs", "Select * From DatabaseInfo").Rows.Count)
        End Using
    End Sub

    ' A deleted document database is dropped (its files go) and its Connections and UsersToConnections rows removed.
    <Fact>
    Public Sub DeletedDocumentDatabaseIsDroppedAndUnregistered()
        Using u As User = sql.LogIn()
            StandIn.MakeDocumentDB(u.Form, "Gone")
            Dim id As Object = sql.Rows("MDDConnections", "Select id From Connections Where Connection_Name = @p0", "Gone alias").Rows(0)(0)
            sql.Rows("MDDConnections", "Insert Into UsersToConnections (windows_login, user_id, connection_id) Values ('x', 0, @p0)", id)
            u.Form.lbExistingDocumentDatabases.SelectedValue = "Gone alias"
            u.Form.btnDeleteDatabase.PerformClick()
            Assert.Empty(Directory.GetFiles(sql.Folder, "Gone*"))
            Assert.Equal(0, sql.Rows("MDDConnections", "Select id From Connections Where id = @p0 Union All Select id From UsersToConnections Where connection_id = @p0", id).Rows.Count)
            Assert.DoesNotContain("Gone alias", User.Values(u.Form.lbExistingDocumentDatabases))
        End Using
    End Sub

    ' A drop the server refuses (here the database is no longer there) shows the server's message, and the database
    ' stays registered.
    <Fact>
    Public Sub FailedDropShowsTheServersMessage()
        Using u As User = sql.LogIn()
            sql.Rows("MDDConnections", "Insert Into Connections (Connection_Name, Connection_String) Values ('Lost', @p0)", "Data Source=" & sql.Server & ";Initial Catalog=LostDB;User Id=sa;Password=" & StandIn.Password & ";")
            u.Form.btnGetExistingDBs.PerformClick()
            u.Form.lbExistingDocumentDatabases.SelectedValue = "Lost"
            u.Form.btnDeleteDatabase.PerformClick()
            Assert.Contains(u.Said, Function(m) m.StartsWith("Attemtp to drop Database Failed: Cannot drop the database 'LostDB'"))
            Assert.Contains("Lost", User.Values(u.Form.lbExistingDocumentDatabases))
        End Using
    End Sub

    ' The purge tab lists a database's deleted files; Check All and Un-Check All tick and untick them all; Purge removes
    ' the ticked ones with their archived versions, folder and tag links, and lists again.
    <Fact>
    Public Sub PurgeRemovesTheCheckedDeletedFiles()
        Using u As User = sql.LogIn()
            Dim f As Form1 = u.Form
            Dim ids As Integer() = (From title In {"purged", "kept"} Select CInt(sql.Rows("Docs", "Insert Into BinaryFileInfo (Title, deleted) Values (@p0, 1); Select SCOPE_IDENTITY()", title).Rows(0)(0))).ToArray()
            sql.Rows("Docs", "Insert Into BinaryFilesToCategories (binary_file_id, CategoryID) Values (@p0, 1); Insert Into TagsToBinaryFiles (TagID, BinaryFileID) Values (1, @p0); Insert Into BinaryFilesArchive (binary_file_id) Values (@p0)", ids(0))
            f.btnDatabasesToPurge.PerformClick()
            f.lbDBsToPurge.SelectedValue = "Docs alias"
            Dim view As ListView = CType(f.Controls.Find("llListView1", True).Single(), ListView)
            Dim listed As Func(Of IEnumerable(Of ListViewItem)) = Function() view.Items.Cast(Of ListViewItem)()
            Assert.Equal({"purged", "kept"}, listed().Select(Function(i) i.SubItems(1).Text))
            f.btnCheckAll.PerformClick()
            Assert.All(listed(), Sub(i) Assert.True(i.Checked))
            f.btnUnCheckAll.PerformClick()
            Assert.All(listed(), Sub(i) Assert.False(i.Checked))
            listed().First().Checked = True
            f.btnPurge.PerformClick()
            Assert.Equal({"kept"}, listed().Select(Function(i) i.SubItems(1).Text))
            Assert.Equal(0, sql.Rows("Docs", "Select id From BinaryFileInfo Where id = @p0 Union All Select id From BinaryFilesToCategories Where binary_file_id = @p0 Union All Select id From TagsToBinaryFiles Where BinaryFileID = @p0 Union All Select id From BinaryFilesArchive Where binary_file_id = @p0", ids(0)).Rows.Count)
        End Using
    End Sub

End Class
