Imports VelriTo
Imports Xunit

''' <summary>The Enterprise jobs on a SQL Server database as two users of MDDConnections see them: Ann (id 1, the
''' stand-in's user) and Bob (id 2). The program takes its user from the Windows login, so each run gives that login to
''' the user it plays.</summary>
Public Class SqlServerPermissionTests
    Implements IClassFixture(Of SqlServerStandIn)

    ''' <summary>
    ''' The fixture xUnit shares across every test of this class, so users and connections written
    ''' to MDDConnections by one test are still there for the next.
    ''' </summary>
    Private ReadOnly server As SqlServerStandIn

    Public Sub New(ByVal server As SqlServerStandIn)
        Me.server = server
        ' xUnit builds a new instance of this class for each test, so the NOT EXISTS guard keeps
        ' the second user from being inserted again; the rest of the class refers to that user as
        ' id 2, with the login 'bob' until RunAs rewrites it.
        server.Exec("MDDConnections", "INSERT INTO users (windows_login, first_name, last_name, isAdministrator) SELECT 'bob', 'Bob', 'Ray', 0 WHERE NOT EXISTS (SELECT id FROM users WHERE id = 2)")
    End Sub

    ''' <summary>A new document database that both users may open.</summary>
    Private Function NewDatabase() As String
        ' Each test gets its own database, so ids in it start afresh: the first folder, file and
        ' e-mail a test adds are taken as id 1 in later raw SQL.
        Dim db As String = server.NewDocumentDatabase()
        ' The database's Connections row is found by its name, and user 2 is linked to it; without
        ' this row that user could not open the database in a later RunAs.
        server.Exec("MDDConnections", "INSERT INTO UsersToConnections (windows_login, user_id, connection_id) SELECT 'bob', 2, id FROM Connections WHERE Connection_Name = @p0", db)
        Return db
    End Function

    ''' <summary>Runs the program on db as user 1 (Ann) or 2 (Bob): that user's rows in MDDConnections hold the login.</summary>
    Private Sub RunAs(ByVal id As Integer, ByVal db As String, ByVal job As Action(Of MainForm))
        ' Only the played user gets the fixture's Login; every other user gets 'user' plus its id.
        ' For example, RunAs(2, ...) leaves id 1 as 'user1' and id 2 as Login, so exactly one
        ' users row matches the program's Windows login.
        server.Exec("MDDConnections", "UPDATE users SET windows_login = CASE WHEN id = @p0 THEN @p1 ELSE 'user' + CONVERT(varchar(9), id) END", id, SqlServerStandIn.Login)
        ' UsersToConnections keeps its own copy of the login, so it has to be copied from users
        ' after the update above; otherwise the played user's connection rows would still carry
        ' the old login.
        server.Exec("MDDConnections", "UPDATE UsersToConnections SET windows_login = (SELECT windows_login FROM users WHERE users.id = UsersToConnections.user_id)")
        ' Set before every run so the permission checks apply to the played user as a
        ' non-administrator, whatever an earlier run left in the flag.
        bIsAdministrator = False
        ' The job runs inside the program opened on db; the asserts in each job see the forms
        ' while they are still open.
        server.RunProgram(db, job)
    End Sub

    Private Shared Function Names(ByVal grid As DataGridView) As String
        ' Joins column 3 of every row with commas; the tests compare it with stored names such as
        ' "a", so that column holds the file name without its extension. An empty grid gives "".
        Return String.Join(",", From r In grid.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value))
    End Function

    ''' <summary>Ticks the other user (Bob) in an Add User list and saves.</summary>
    Private Shared Sub AddBob(ByVal form As Object)
        ' Member reaches the dialog's non-public list by name, and its first item is ticked. The
        ' form is passed as Object because the folder, file and e-mail dialogs are different types
        ' that share these control names.
        Member(form, "lbUsers").Items(0).CheckState = CheckState.Checked
        ' Clicking the save button runs the dialog's own save handler, so the access rows are
        ' written just as a user's click would write them.
        CType(Member(form, "btnSave"), Draterio.Windows.Forms.v1.EntryLib.ELButton).PerformClick()
    End Sub

    ' Folder properties: Ann gives Bob two folders, changes his rights on one and takes the other away; Bob's tree shows
    ' the one he keeps.
    <Fact>
    Public Sub FolderRightsAreGivenChangedAndTakenAndTheTreeFollows()
        Dim db As String = NewDatabase()
        ' NewFolder takes a folder name followed by file name and content pairs. "Own" is never
        ' shared, so the tree check for user 2 also shows that an unshared folder stays hidden.
        Dim sShared As String = NewFolder("Shared", "s.txt", "s"), sOther As String = NewFolder("Other", "o.txt", "o"), sOwn As String = NewFolder("Own", "w.txt", "w")
        RunAs(1, db, Sub(f)
                         For Each sDir As String In {sShared, sOther, sOwn}
                             ' Dropping a folder on ElLabel1 imports it with its files as a
                             ' top-level node of the tree.
                             DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         Next
                         For Each folder As String In {"Shared", "Other"}
                             ClickNode(f, Node(f, folder))
                             f.PropertiesToolStripMenuItem.PerformClick()
                             ' The properties dialog is kept in the form's fFolderProperties
                             ' field, which Member reads by name.
                             Dim props As FolderProperties = CType(Member(f, "fFolderProperties"), FolderProperties)
                             props.btnAddUsers.PerformClick()
                             AddBob(Member(props, "fFolderPropertiesAddEditUsers"))
                             ' After the add, user 2 is row 0: column 1 holds "last, first" and
                             ' column 2, the read right, is ticked by default.
                             Assert.Equal("Ray, Bob", props.dgvUsers.Rows(0).Cells(1).Value)
                             Assert.Equal(True, props.dgvUsers.Rows(0).Cells(2).FormattedValue)
                             If folder = "Shared" Then
                                 ' Column 3 is the edit right; the final Category_Access row shows
                                 ' canEdit True for "Shared" only after this save.
                                 props.dgvUsers.Rows(0).Cells(3).Value = True
                                 props.btnSavePermissions.PerformClick()
                             Else
                                 ' Taking user 2 off "Other" removes its access row, which is why
                                 ' the query below returns a single row.
                                 props.btnDeleteUser.PerformClick()
                                 Assert.Equal(0, props.dgvUsers.Rows.Count)
                             End If
                             props.btnClose2.PerformClick()
                         Next
                         ' server.Rows joins a row's columns with "|" and rows with ";". Here the
                         ' only row is Shared for user 2: read and edit set, delete not.
                         Assert.Equal("Shared|2|True|True|False", server.Rows(db, "SELECT c.node_text, a.userid, a.canRead, a.canEdit, a.canDelete FROM Category_Access a JOIN Categories c ON c.id = a.categoryid"))
                     End Sub)
        ' Only the top-level node texts are joined, so "Shared" alone shows that "Other" and "Own"
        ' are not in user 2's tree.
        RunAs(2, db, Sub(f) Assert.Equal("Shared", String.Join(",", From n As TreeNode In Tree(f).Nodes Select n.Text)))
    End Sub

    ' Folder properties: Ann gives Bob a folder twice, which adds one row, and passes the folder to him with its
    ' sub-folder and the files of both.
    <Fact>
    Public Sub AFolderGivenTwiceHasOneRowAndItsOwnershipPassesWithSubFoldersAndFiles()
        Dim db As String = NewDatabase()
        Dim sDir As String = NewFolder("Top", "t.txt", "t")
        ' Adds a sub-folder "Sub" holding u.txt inside "Top" before the import, so the tree gets
        ' Top with Sub under it.
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(sDir, "Sub")).FullName, "u.txt"), "u")
        RunAs(1, db, Sub(f)
                         DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         ClickNode(f, Node(f, "Top"))
                         f.PropertiesToolStripMenuItem.PerformClick()
                         Dim props As FolderProperties = CType(Member(f, "fFolderProperties"), FolderProperties)
                         ' Giving the same user the folder twice must still leave one access row,
                         ' as the next assert checks.
                         For i As Integer = 1 To 2
                             props.btnAddUsers.PerformClick()
                             AddBob(Member(props, "fFolderPropertiesAddEditUsers"))
                         Next
                         Assert.Equal("Top|2", server.Rows(db, "SELECT c.node_text, a.userid FROM Category_Access a JOIN Categories c ON c.id = a.categoryid"))
                         props.chkIncludeSubFolders.Checked = True
                         props.chkFileOwnership.Checked = True
                         ' Index 1 of the owner list is user 2 here; the added_by checks after the
                         ' run depend on that.
                         props.cboUsers.SelectedIndex = 1
                         ' With both boxes ticked, the change reaches the sub-folder and the files
                         ' of both folders, not only Top.
                         props.btnChangeOwnership.PerformClick()
                         props.btnClose2.PerformClick()
                     End Sub)
        ' ORDER BY 1 sorts by node_text, so "Sub" comes before "Top".
        Assert.Equal("Sub|2;Top|2", server.Rows(db, "SELECT node_text, added_by FROM Categories WHERE node_text IN ('Top', 'Sub') ORDER BY 1"))
        ' Files are stored by name without extension: t.txt is "t", u.txt is "u".
        Assert.Equal("t|2;u|2", server.Rows(db, "SELECT file_name, added_by FROM BinaryFileInfo ORDER BY 1"))
    End Sub

    ' Folder properties with Allow Access To All Files: Ann gives Bob the sub-folder, which gives him its parent, or the
    ' folder with its sub-folders. He gets the files of both folders, but no file of her other folder.
    <Theory>
    <InlineData("Sub", False)>
    <InlineData("Top", True)>
    Public Sub AFolderGivenWithItsFilesGivesNoFileOfOtherFolders(ByVal folder As String, ByVal includeSubFolders As Boolean)
        Dim db As String = NewDatabase()
        Dim sDir As String = NewFolder("Top", "t.txt", "t"), sOther As String = NewFolder("Other", "o.txt", "o")
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(sDir, "Sub")).FullName, "u.txt"), "u")
        RunAs(1, db, Sub(f)
                         DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         DropOn(f.ElLabel1, FileDrop(sOther), New Point(5, 5))
                         ClickNode(f, Node(f, folder))
                         f.PropertiesToolStripMenuItem.PerformClick()
                         Dim props As FolderProperties = CType(Member(f, "fFolderProperties"), FolderProperties)
                         props.btnAddUsers.PerformClick()
                         Dim add As Object = Member(props, "fFolderPropertiesAddEditUsers")
                         ' These boxes sit on the add dialog and must be set before AddBob,
                         ' because AddBob only ticks the user and saves.
                         CType(Member(add, "chkIncludeSubFolders"), Draterio.Windows.Forms.v1.EntryLib.ELCheckBox).Checked = includeSubFolders
                         CType(Member(add, "chkAllowAccessToFiles"), Draterio.Windows.Forms.v1.EntryLib.ELCheckBox).Checked = True
                         AddBob(add)
                         props.btnClose2.PerformClick()
                     End Sub)
        Assert.Equal("Sub|2;Top|2", server.Rows(db, "SELECT c.node_text, a.userid FROM Category_Access a JOIN Categories c ON c.id = a.categoryid ORDER BY 1"))
        ' Only t and u get file rows; o, in the "Other" folder, must not appear, which an
        ' unordered match on all files would miss.
        Assert.Equal("t|2;u|2", server.Rows(db, "SELECT f.file_name, a.UserID FROM BinaryFileInfo_Access a JOIN BinaryFileInfo f ON f.id = a.binaryfileinfo_id ORDER BY 1"))
    End Sub

    ' File and e-mail properties: Ann gives Bob two files and an e-mail (twice, which lists him once), changes his rights
    ' on one file and the e-mail and takes the other file away; Bob's grids of the folder show what he keeps.
    <Fact>
    Public Sub FileAndEmailRightsAreGivenChangedAndTakenAndTheGridsFollow()
        Dim db As String = NewDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        RunAs(1, db, Sub(f)
                         DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         ClickNode(f, Node(f, "Docs"))
                         ' Adds an e-mail with subject "Note" to the grid of the selected folder
                         ' "Docs".
                         EmailWebScanHelpTests.DropOnEmailGrid(f, {"Note.msg"}, {EmailWebScanHelpTests.MakeMsg("Note")})
                         For i As Integer = 0 To 1
                             ' Row 0 is file a, which keeps its rights; row 1 is file b, whose
                             ' rights are given and then taken away.
                             SelectRow(f.GridFiles, i)
                             f.GridFiles_Properties.PerformClick()
                             Dim props As FileProperties = CType(Member(f, "fFileProperties"), FileProperties)
                             props.btnAddUsers.PerformClick()
                             AddBob(Member(props, "fFilePropertiesAddEditUser"))
                             Assert.Equal(True, props.dgvUsers.Rows(0).Cells(2).FormattedValue)
                             If i = 0 Then
                                 ' For files, column 4 is the check-in/out right; the
                                 ' BinaryFileInfo_Access row then reads canRead True, canDelete
                                 ' False, canCheckInOut True.
                                 props.dgvUsers.Rows(0).Cells(4).Value = True
                                 props.btnSavePermissions.PerformClick()
                                 props.btnClose.PerformClick()
                             Else
                                 ' Removing user 2 from b removes b's access row, so file a's row
                                 ' is the only one left in the query below.
                                 props.btnDeleteUser.PerformClick()
                             End If
                         Next
                         f.GridEmail.Rows(0).Selected = True
                         f.EmailPropertiesAccessToolStripMenuItem.PerformClick()
                         Dim mail As EmailProperties = CType(Member(f, "fEmailProperties"), EmailProperties)
                         ' Added twice, user 2 must still be listed once, as the row count after
                         ' the loop shows.
                         For n As Integer = 1 To 2
                             mail.btnAddUsers.PerformClick()
                             AddBob(Member(mail, "fEmailPropertiesAddEditUser"))
                         Next
                         Assert.Equal(1, mail.dgvUsers.Rows.Count)
                         Assert.Equal(True, mail.dgvUsers.Rows(0).Cells(2).FormattedValue)
                         ' For e-mails, column 3 is the delete right; the BinaryEmailInfo_Access
                         ' row then shows canDelete True.
                         mail.dgvUsers.Rows(0).Cells(3).Value = True
                         mail.btnSavePermissions.PerformClick()
                         mail.btnClose.PerformClick()
                         Assert.Equal("a|2|True|False|True", server.Rows(db, "SELECT f.file_name, a.UserID, a.canRead, a.canDelete, a.canCheckInOut FROM BinaryFileInfo_Access a JOIN BinaryFileInfo f ON f.id = a.binaryfileinfo_id"))
                         Assert.Equal("Note|2|True|True", server.Rows(db, "SELECT e.Subject, a.UserID, a.canRead, a.canDelete FROM BinaryEmailInfo_Access a JOIN BinaryEmailInfo e ON e.id = a.BinaryEmailInfo_id"))
                     End Sub)
        ' Category 1 is "Docs", the only folder in this database; user 2 needs read on it to reach
        ' the folder's grids at all.
        server.Exec(db, "INSERT INTO Category_Access (categoryid, userid, canRead) VALUES (1, 2, 1)")
        RunAs(2, db, Sub(f)
                         ClickNode(f, Node(f, "Docs"))
                         Assert.Equal("a", Names(f.GridFiles))
                         ' Column 4 of the e-mail grid holds the subject.
                         Assert.Equal("Note", String.Join(",", From r In f.GridEmail.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(4).Value)))
                     End Sub)
    End Sub

    ' Ann gives Bob file a, then files a and b together, and e-mail 1, then e-mail 2: each gets one row. A file whose
    ' owner was taken away shows its properties with no owner.
    <Fact>
    Public Sub RightsGoToEachSelectedFileAndTheSelectedEmailAndAFileWithNoOwnerShowsItsProperties()
        Dim db As String = NewDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        RunAs(1, db, Sub(f)
                         DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         ClickNode(f, Node(f, "Docs"))
                         ' The first pass selects row 0 only; the second selects row 0 and then
                         ' also row 1, so both files are selected. File a is given twice, yet each
                         ' file must end with one row.
                         For Each rows As Integer() In {({0}), ({0, 1})}
                             SelectRow(f.GridFiles, 0)
                             f.GridFiles.Rows(rows.Last()).Selected = True
                             f.GridFiles_Properties.PerformClick()
                             Dim props As FileProperties = CType(Member(f, "fFileProperties"), FileProperties)
                             props.btnAddUsers.PerformClick()
                             AddBob(Member(props, "fFilePropertiesAddEditUser"))
                             props.btnClose.PerformClick()
                         Next
                         Assert.Equal("a|2;b|2", server.Rows(db, "SELECT f.file_name, a.UserID FROM BinaryFileInfo_Access a JOIN BinaryFileInfo f ON f.id = a.binaryfileinfo_id ORDER BY 1"))
                         EmailWebScanHelpTests.DropOnEmailGrid(f, {"Note.msg", "Memo.msg"}, {EmailWebScanHelpTests.MakeMsg("Note"), EmailWebScanHelpTests.MakeMsg("Memo")})
                         For i As Integer = 0 To 1
                             ' The selection is cleared first so that only e-mail i is selected;
                             ' otherwise the second pass would also give the first e-mail again.
                             f.GridEmail.ClearSelection()
                             f.GridEmail.Rows(i).Selected = True
                             f.EmailPropertiesAccessToolStripMenuItem.PerformClick()
                             Dim mail As EmailProperties = CType(Member(f, "fEmailProperties"), EmailProperties)
                             mail.btnAddUsers.PerformClick()
                             AddBob(Member(mail, "fEmailPropertiesAddEditUser"))
                             mail.btnClose.PerformClick()
                         Next
                         Assert.Equal("Memo|2;Note|2", server.Rows(db, "SELECT e.Subject, a.UserID FROM BinaryEmailInfo_Access a JOIN BinaryEmailInfo e ON e.id = a.BinaryEmailInfo_id ORDER BY 1"))
                         ' Every file loses its owner, so the properties dialog opened next has no
                         ' owner to show.
                         server.Exec(db, "UPDATE BinaryFileInfo SET added_by = NULL")
                         SelectRow(f.GridFiles, 0)
                         f.GridFiles_Properties.PerformClick()
                         Dim owned As FileProperties = CType(Member(f, "fFileProperties"), FileProperties)
                         Assert.Equal("", owned.txtFileOwnerName.Text)
                         ' With no owner, the ownership part of the dialog is disabled while the
                         ' dialog still opens.
                         Assert.False(owned.elBoxChangeOwnership.Enabled)
                         owned.btnClose.PerformClick()
                     End Sub)
    End Sub

    ' An e-mail of Ann's that two other users may read is listed once in her folder's and her all e-mail grids.
    <Fact>
    Public Sub AnEmailSharedWithTwoUsersIsListedOnceForItsOwner()
        Dim db As String = NewDatabase()
        ' A folder with no files; the test needs only the e-mail.
        Dim sDir As String = NewFolder("Docs")
        RunAs(1, db, Sub(f)
                         DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         ClickNode(f, Node(f, "Docs"))
                         EmailWebScanHelpTests.DropOnEmailGrid(f, {"Note.msg"}, {EmailWebScanHelpTests.MakeMsg("Note")})
                     End Sub)
        For Each id As Integer In {2, 3}
            ' Two access rows for the same e-mail (id 1) are written directly; a grid that showed
            ' one row per access row would list "Note,Note".
            server.Exec(db, "INSERT INTO BinaryEmailInfo_Access (UserID, BinaryEmailInfo_id, canRead) VALUES (@p0, 1, 1)", id)
        Next
        RunAs(1, db, Sub(f)
                         ClickNode(f, Node(f, "Docs"))
                         ' Both the folder's e-mail grid and the all e-mail grid must list the
                         ' subject exactly once for its owner.
                         For Each grid As DataGridView In {f.GridEmail, f.GridAllEmail}
                             Assert.Equal("Note", String.Join(",", From r In grid.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(4).Value)))
                         Next
                     End Sub)
    End Sub

    ' Ownership: Ann passes a file to Bob from the file grid's Change Ownership; it leaves her folder's grid and shows in
    ' Bob's. She passes an e-mail to him from its Properties.
    <Fact>
    Public Sub FileAndEmailOwnershipPassToAnotherUser()
        Dim db As String = NewDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        RunAs(1, db, Sub(f)
                         DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         ClickNode(f, Node(f, "Docs"))
                         EmailWebScanHelpTests.DropOnEmailGrid(f, {"Note.msg"}, {EmailWebScanHelpTests.MakeMsg("Note")})
                         f.GridEmail.Rows(0).Selected = True
                         f.EmailPropertiesAccessToolStripMenuItem.PerformClick()
                         Dim mail As EmailProperties = CType(Member(f, "fEmailProperties"), EmailProperties)
                         ' Index 1 is user 2, as the BinaryEmailInfo check after the run shows.
                         mail.cboUsers.SelectedIndex = 1
                         mail.btnChangeOwnership.PerformClick()
                         SelectRow(f.GridFiles, 0)
                         f.ChangeOwnershipToolStripMenuItem.PerformClick()
                         Dim change As FileOwnershipChange = CType(Member(f, "fFileOwnershipChange"), FileOwnershipChange)
                         Assert.Equal("Lee, Ann", change.txtCurrentOwnerName.Text)
                         change.cboUsers.SelectedIndex = 1
                         change.btnChangeOwnership.PerformClick()
                         ' Once the file belongs to user 2, it is no longer listed in user 1's
                         ' folder grid.
                         Assert.Equal(0, f.GridFiles.Rows.Count)
                     End Sub)
        Assert.Equal("2", server.Rows(db, "SELECT added_by FROM BinaryFileInfo"))
        Assert.Equal("2", server.Rows(db, "SELECT added_by FROM BinaryEmailInfo"))
        ' User 2 gets read on the "Docs" folder so the file grid can be checked in the second run.
        server.Exec(db, "INSERT INTO Category_Access (categoryid, userid, canRead) VALUES (1, 2, 1)")
        RunAs(2, db, Sub(f)
                         ClickNode(f, Node(f, "Docs"))
                         Assert.Equal("a", Names(f.GridFiles))
                     End Sub)
    End Sub

    ' Search: Bob's search for two texts joined by OR finds only the file of Ann's that he may read.
    <Fact>
    Public Sub SearchFindsOnlyTheFilesTheUserMayRead()
        Dim db As String = NewDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        RunAs(1, db, Sub(f) DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5)))
        ' User 2 may read file a only, though both a and b belong to user 1.
        server.Exec(db, "INSERT INTO BinaryFileInfo_Access (UserID, binaryfileinfo_id, canRead) SELECT 2, id, 1 FROM BinaryFileInfo WHERE file_name = 'a'")
        RunAs(2, db, Sub(f)
                         f.btnSearch.PerformClick()
                         Dim form As SearchCriterion = CType(Member(f, "fSearchCriterion"), SearchCriterion)
                         ' The criterion boxes are taken by their order in Controls: the first
                         ' gets "beta", the second "alpha".
                         Dim boxes As List(Of TextBox) = form.Controls.OfType(Of TextBox)().ToList()
                         boxes(0).Text = "beta"
                         boxes(1).Text = "alpha"
                         ' The second combo box joins the two texts; with OR, a search ignoring
                         ' rights would find both a and b.
                         form.Controls.OfType(Of ComboBox)().ToList()(1).Text = "OR"
                         form.AcceptButton.PerformClick()
                         ' If the search form is still open after the search, it is closed so the
                         ' run can end.
                         If Member(f, "fSearchCriterion") IsNot Nothing Then CType(Member(form, "btnClose"), Button).PerformClick()
                         ' b matches "beta" but is not readable by user 2, so only "a" may appear.
                         Assert.Equal("a", Names(f.GridSearchFiles))
                     End Sub)
    End Sub

    ' Check-out: Bob, who may check the file in and out, opens it to edit and it is checked out to him; when his editor
    ' ends with the file changed, the new version is stored and the file checked in. Checked out to him again, Ann's grid
    ' shows it so and a new version she drops is refused.
    <Fact>
    Public Sub OpeningToEditChecksOutAndTheEditorsEndChecksIn()
        Dim db As String = NewDatabase()
        ' "Out" is the target folder for the explicit check-out later in the run.
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha"), out As String = NewFolder("Out")
        RunAs(1, db, Sub(f) DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5)))
        ' User 2 gets read and check-in/out rights on file 1, and read on folder 1 on the next
        ' line.
        server.Exec(db, "INSERT INTO BinaryFileInfo_Access (UserID, binaryfileinfo_id, canRead, canCheckInOut) VALUES (2, 1, 1, 1)")
        server.Exec(db, "INSERT INTO Category_Access (categoryid, userid, canRead) VALUES (1, 2, 1)")
        RunAs(2, db, Sub(f)
                         ClickNode(f, Node(f, "Docs"))
                         SelectRow(f.GridFiles, 0)
                         f.GridFiles_OpenSelected.PerformClick()
                         ' Opening to edit checks the file out to user 2; the last column is 1
                         ' because DateCheckedOut has been set.
                         Assert.Equal("True|2|Ray, Bob|1", server.Rows(db, "SELECT isCheckedOut, CheckedOutByID, CheckedOutBy, DateCheckedOut IS NOT NULL FROM BinaryFileInfo"))
                         ' The copy opened to edit is the file named by _tempPath followed by the
                         ' file name; it is rewritten as an editor would leave it.
                         File.WriteAllText(modCommon._tempPath & "a.txt", "alpha two")
                         ' Calls the ProcessExited handler directly, as if the editor had ended.
                         ' This makes the program store the changed copy as version 1.1 and check
                         ' the file in.
                         Call1(Member(f, "oProcessWaitForExit"), "ProcessExited", New Process, EventArgs.Empty)
                         Assert.Equal("False||1.1|alpha two", server.Rows(db, "SELECT isCheckedOut, CheckedOutByID, version, contents FROM BinaryFileInfo"))
                         SelectRow(f.GridFiles, 0)
                         ' The timer answers the folder dialog with "Out"; disposing it when the
                         ' Using block ends stops it from answering a later dialog. This check-out
                         ' leaves the file checked out to user 2 when the run ends.
                         Using answer As Timer = AnswerFolderDialog(out)
                             f.GridFiles_CheckOutSelected.PerformClick()
                         End Using
                     End Sub)
        ' The source file changes, so dropping it again would be a new version if the file were
        ' not checked out.
        File.WriteAllText(Path.Combine(sDir, "a.txt"), "alpha three")
        RunAs(1, db, Sub(f)
                         ClickNode(f, Node(f, "Docs"))
                         ' Column 10 of user 1's file grid shows who has the file checked out.
                         Assert.Equal("Ray, Bob", f.GridFiles.Rows(0).Cells(10).Value)
                         DropOnNode(f, Node(f, "Docs"), FileDrop(Path.Combine(sDir, "a.txt")))
                         Assert.Contains(Messages, Function(m) m.StartsWith("File Is Currently Checked-Out: The File: a.txt is currently checked out by Ray, Bob"))
                     End Sub)
        ' The refused drop leaves the version and contents stored by user 2's check-in.
        Assert.Equal("1.1|alpha two", server.Rows(db, "SELECT version, contents FROM BinaryFileInfo"))
    End Sub

    ' Check-out: Bob may read a file but not check it out; another user may. Bob opens it and it is not checked out.
    <Fact>
    Public Sub OpeningWithoutOwnCheckOutRightDoesNotCheckOut()
        Dim db As String = NewDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        RunAs(1, db, Sub(f) DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5)))
        ' User 3 holds the check-in/out right and user 2 does not. This shows whether the right is
        ' read from the opening user's own row and not from any row of the file.
        server.Exec(db, "INSERT INTO BinaryFileInfo_Access (UserID, binaryfileinfo_id, canRead, canCheckInOut) VALUES (3, 1, 1, 1)")
        server.Exec(db, "INSERT INTO BinaryFileInfo_Access (UserID, binaryfileinfo_id, canRead, canCheckInOut) VALUES (2, 1, 1, 0)")
        server.Exec(db, "INSERT INTO Category_Access (categoryid, userid, canRead) VALUES (1, 2, 1)")
        ' Cleared so the assert below sees only the messages raised in user 2's run.
        Messages.Clear()
        RunAs(2, db, Sub(f)
                         ClickNode(f, Node(f, "Docs"))
                         SelectRow(f.GridFiles, 0)
                         f.GridFiles_OpenSelected.PerformClick()
                     End Sub)
        Assert.DoesNotContain(Messages, Function(m) m.StartsWith("Check Out This File?"))
        ' The empty last column shows that no CheckedOutByID was set.
        Assert.Equal("False|", server.Rows(db, "SELECT isCheckedOut, CheckedOutByID FROM BinaryFileInfo"))
    End Sub

    ' Archive grid: Ann deletes the archived copy of her file b, whose archive id is the id of file a, Bob's. Her right
    ' is read from b, so the copy is marked deleted.
    <Fact>
    Public Sub AnArchivedCopyIsDeletedByItsFilesOwner()
        Dim db As String = NewDatabase()
        ' b is the path of b.txt inside the "Other" folder on disk.
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha"), b As String = Path.Combine(NewFolder("Other", "b.txt", "beta"), "b.txt")
        RunAs(1, db, Sub(f)
                         DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                         ' Dropping b on the "Docs" node adds it to that folder as file 2, next to
                         ' a.
                         DropOnNode(f, Node(f, "Docs"), FileDrop(b))
                         File.WriteAllText(b, "beta two")
                         ' The second drop of the changed b stores a new version and moves the old
                         ' one into BinaryFilesArchive.
                         DropOnNode(f, Node(f, "Docs"), FileDrop(b))
                         Assert.Equal("1|a;2|b", server.Rows(db, "SELECT id, file_name FROM BinaryFileInfo ORDER BY id"))
                         ' The archive row's own id is 1, the same number as file a's id, while it
                         ' belongs to file 2 (b).
                         Assert.Equal("1|2", server.Rows(db, "SELECT id, binary_file_id FROM BinaryFilesArchive"))
                         ' a is given to user 2, so a right looked up by the archive id (1) would
                         ' be user 2's, while b's (2) is user 1's.
                         server.Exec(db, "UPDATE BinaryFileInfo SET added_by = 2 WHERE id = 1")
                         ClickNode(f, Node(f, "Docs"))
                         ' The row is found by name, since the grid's order is not relied on.
                         SelectRow(f.GridFiles, f.GridFiles.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(3).Value) = "b").Index)
                         ' Tab page 1 shows the archive grid of the selected file.
                         f.ElTab2.SelectedTabPageIndex = 1
                         SelectRow(f.GridArchive, 0)
                         f.ArchiveGridDeleteSelectedFiles.PerformClick()
                     End Sub)
        Assert.Equal("True", server.Rows(db, "SELECT deleted FROM BinaryFilesArchive"))
    End Sub

    ' The access log: each user who leaves the database for another has the log-off recorded in it, with its time.
    <Fact>
    Public Sub LeavingTheDatabaseRecordsEachUsersLogOff()
        ' Each user leaves db for the second database, so the log-off is written in db.
        Dim db As String = NewDatabase(), other As String = NewDatabase()
        For Each id As Integer In {1, 2}
            RunAs(id, db, Sub(f)
                              f.btnOpenDatabase.PerformClick()
                              Dim chooser As DatabaseNotFound = CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound)
                              ' The list item whose Value equals the other database's name is
                              ' chosen; FindIndex gives -1 if it is missing.
                              chooser.lbSQLDatabases.SelectedIndex = chooser.lbSQLDatabases.Items.Cast(Of Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem)().ToList().FindIndex(Function(i) CStr(i.Value) = other)
                              chooser.btnClose.PerformClick()
                          End Sub)
        Next
        ' RunAs gives each played user the same Login, so both rows carry it. Each has logged_on
        ' empty, logged_off True and access_date set.
        Assert.Equal(SqlServerStandIn.Login & "||True|1;" & SqlServerStandIn.Login & "||True|1", server.Rows(db, "SELECT windows_login, logged_on, logged_off, access_date IS NOT NULL FROM UserAccessLog"))
    End Sub

End Class
