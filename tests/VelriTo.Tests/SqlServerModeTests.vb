Imports VelriTo
Imports Xunit

''' <summary>The jobs in SQL Server mode, each from AppMgr.Main through the chooser's SQL Server option, on the stand-in.</summary>
Public Class SqlServerModeTests
    Implements IClassFixture(Of SqlServerStandIn)

    ''' <summary>
    ''' The xUnit class fixture passed to the constructor and shared by every test of the class.
    ''' Each test still makes its own database on it through NewDocumentDatabase, so no test sees
    ''' another's rows.
    ''' </summary>
    Private ReadOnly server As SqlServerStandIn

    ''' <summary>The grid row of the file with this name (column 3).</summary>
    Private Shared Function RowOf(ByVal grid As DataGridView, ByVal name As String) As Integer
        ' Column 3 holds the file name without its extension, as the assertions show ("a" for
        ' a.txt). First throws when no row carries the name, so a missing file fails the test here
        ' rather than selecting a wrong row. The Index it returns is what SelectRow and the drag
        ' of DataBoundItem expect.
        Return grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(3).Value) = name).Index
    End Function

    ''' <summary>
    ''' xUnit creates the fixture once for the class and hands the same instance to each test object
    ''' it builds.
    ''' </summary>
    Public Sub New(ByVal server As SqlServerStandIn)
        Me.server = server
    End Sub

    ' The chooser lists the databases the user's login may open; the chosen one is taken from 2.2 to 2.20 as it
    ' opens, its settings and backup location are read, and its settings are saved in it. Another chosen behind the Open DB button opens, and the user's
    ' log-off is recorded in the first.
    <Fact>
    Public Sub ChooserOpensAServerDatabaseUpgradedWithItsSettings()
        ' Three databases are made: db is opened at start, second is opened later through the Open
        ' DB button, and other is called with False. The test expects other to be absent from the
        ' chooser's list, checked after the run.
        Dim db As String = server.NewDocumentDatabase(), other As String = server.NewDocumentDatabase(False), second As String = server.NewDocumentDatabase()
        ' Set before the program starts, so the assertion on VistaDBBackupLocation inside the job
        ' can only pass if opening the database reads this column into the settings.
        server.Exec(db, "UPDATE DatabaseInfo SET BackupLocation = @p0", "/backups")
        ' RunProgram on the fixture returns the names the chooser listed. They are kept here for
        ' the checks after the job, once the window has closed.
        Dim listed As String() = server.RunProgram(db, Sub(f)
                                                            ' Read from the server, not the form: DBVersion 2.20
                                                            ' shows the database was upgraded before the job
                                                            ' ran. The remaining columns are the values the
                                                            ' opened database is expected to carry: version
                                                            ' control on, 500, W and no parse-failure warning.
                                                            Assert.Equal("2.20|True|500|W|False", server.Rows(db, "SELECT DBVersion, VersionControl, MaxFileSize, MaxFileSizeSetting, WarnOnParseFailure FROM DatabaseInfo"))
                                                            Assert.Equal("Version Control: On", f.lblVersionControl.Text)
                                                            ' W in MaxFileSizeSetting is expected to show as the
                                                            ' warn option ticked, and MaxFileSize 500 as the
                                                            ' track bar's value.
                                                            Assert.True(f.rbWarnMaxFileSize.Checked)
                                                            Assert.Equal(500, f.TrackBar1.Value)
                                                            Assert.Equal("/backups", VelriTo.My.MySettings.Default.VistaDBBackupLocation)
                                                            ' Opens the maximum-file-size panel and changes
                                                            ' every setting on it. Saving must write all four
                                                            ' back, read as "20|P|True|12", so choosing the
                                                            ' prevent option is stored as P.
                                                            f.SetMaximumFileSizeToolStripMenuItem.PerformClick()
                                                            f.rbPreventMaxFileSize.PerformClick()
                                                            f.TrackBar1.Value = 20
                                                            f.TrackBarPDFSize.Value = 12
                                                            f.chkWarnOnParsingFailure.Checked = True
                                                            f.btnSaveExitMaxFileSize.PerformClick()
                                                            Assert.Equal("20|P|True|12", server.Rows(db, "SELECT MaxFileSize, MaxFileSizeSetting, WarnOnParseFailure, MaxPDFSize FROM DatabaseInfo"))
                                                            ' The Open DB button shows the same chooser as at
                                                            ' start, reached through the fDatabaseNotFound
                                                            ' field. Its SQL Server list holds items whose Value
                                                            ' is a database name.
                                                            f.btnOpenDatabase.PerformClick()
                                                            Dim chooser As DatabaseNotFound = CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound)
                                                            ' FindIndex gives -1 when second is not listed,
                                                            ' which leaves nothing selected, and the label
                                                            ' assertion below then fails.
                                                            chooser.lbSQLDatabases.SelectedIndex = chooser.lbSQLDatabases.Items.Cast(Of Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem)().ToList().FindIndex(Function(i) CStr(i.Value) = second)
                                                            ' Closing the chooser with a database selected opens
                                                            ' that database. The label then reads "SQL Server: "
                                                            ' followed by the name and a trailing " | ".
                                                            chooser.btnClose.PerformClick()
                                                            Assert.Equal("SQL Server: " & second & " | ", f.lblDatabaseLocation.Text)
                                                            ' Queried on db, the database just left. Switching
                                                            ' away records the fixture's Login with logged_off
                                                            ' True. Rows joins every row, so a second log row
                                                            ' would also fail this equality.
                                                            Assert.Equal(SqlServerStandIn.Login & "|True", server.Rows(db, "SELECT windows_login, logged_off FROM UserAccessLog"))
                                                        End Sub)
        Assert.Contains(db, listed)
        Assert.DoesNotContain(other, listed)
    End Sub

    ' Folders: a top-level folder with an image and a sub-folder from the menu, renamed in place, made top level, moved
    ' under another and deleted.
    <Fact>
    Public Sub FoldersAreAddedRenamedMovedAndDeleted()
        ' One database per test keeps the expected ids exact: the first folder made gets id 1, its
        ' sub-folder id 2.
        Dim db As String = server.NewDocumentDatabase()
        server.RunProgram(db, Sub(f)
                                  ' Adding a top-level folder opens FolderProperties, kept in the
                                  ' fFolderProperties field. The image picker it opens is kept in
                                  ' the picker form's own field fTreeViewImageSelection.
                                  f.AddTopLevelNodeToolStripMenuItem1.PerformClick()
                                  Dim props As FolderProperties = CType(Member(f, "fFolderProperties"), FolderProperties)
                                  props.btnSetImage.PerformClick()
                                  Dim images As TreeViewImageSelection = CType(Member(props, "fTreeViewImageSelection"), TreeViewImageSelection)
                                  ' Waits up to five seconds for the picker's list to fill. If it
                                  ' stays empty, Items(5) below throws and the test fails there.
                                  RunUntil(Function() images.ListView1.Items.Count > 0, 5000)
                                  ' The sixth image is picked, and node_image_index 5 is what the
                                  ' Categories assertion expects for Projects.
                                  images.ListView1.Items(5).Selected = True
                                  images.ElButton2.PerformClick()
                                  props.txtFolderTitle.Text = "Projects"
                                  props.btnSaveFormProperties.PerformClick()
                                  ClickNode(f, Node(f, "Projects"))
                                  ' The sub-folder is added under the selected Projects. Its
                                  ' properties are closed without a title, so it keeps the name
                                  ' "New Folder", with parent_id 1.
                                  f.AddSubNodeToolStripMenuItem.PerformClick()
                                  CType(Member(f, "fFolderProperties"), FolderProperties).btnClose2.PerformClick()
                                  ClickNode(f, Node(f, "New Folder"))
                                  ' F2 starts editing the label in place. The edit box is a
                                  ' TextBox child of the tree, and Single fails if there is none
                                  ' or more than one.
                                  Call1(Tree(f), "OnKeyDown", New KeyEventArgs(Keys.F2))
                                  Dim box As TextBox = Tree(f).Controls.OfType(Of TextBox)().Single()
                                  box.Text = "Alpha"
                                  ' Enter commits the edit, so the rename reaches the Categories
                                  ' row read next.
                                  Call1(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                  Assert.Equal("1|0|Projects|5;2|1|Alpha|120", server.Rows(db, "SELECT id, parent_id, node_text, node_image_index FROM Categories ORDER BY id"))
                                  ClickNode(f, Node(f, "Alpha"))
                                  ' Alpha, id 2, becomes top level: its parent_id turns from 1 to
                                  ' 0, while Projects keeps parent 0.
                                  f.ChangeToTopLevelNodeToolStripMenuItem.PerformClick()
                                  Assert.Equal("2|0", server.Rows(db, "SELECT id, parent_id FROM Categories WHERE node_text = 'Alpha'"))
                                  ClickNode(f, Node(f, "Projects"))
                                  ' The data dragged is the Projects TreeNode itself, dropped on
                                  ' Alpha. The tree must offer Move, and the MoveNodeDialog
                                  ' confirms it, so Projects ends with parent_id 2.
                                  Assert.Equal(DragDropEffects.Move, DropOnNode(f, Node(f, "Alpha"), Node(f, "Projects")))
                                  CType(Member(f, "fMoveNodeDialog"), MoveNodeDialog).btnMove.PerformClick()
                                  Assert.Equal("1|2", server.Rows(db, "SELECT id, parent_id FROM Categories WHERE node_text = 'Projects'"))
                                  ClickNode(f, Node(f, "Alpha"))
                                  ' Deleting Alpha with btnPack also removes Projects, now its
                                  ' child. The tree is left with no node at all, and Alpha's row
                                  ' is gone.
                                  f.DeleteNodeToolStripMenuItem.PerformClick()
                                  CType(Member(f, "fDeleteNodeDialog"), DeleteNodeDialog).btnPack.PerformClick()
                                  Assert.Equal(0, Tree(f).Nodes.Count)
                                  Assert.Equal("", server.Rows(db, "SELECT id FROM Categories WHERE node_text = 'Alpha'"))
                              End Sub)
    End Sub


    ' Documents: dropped files are stored with their text, a changed one as a new version with the old one in the
    ' archive; a file opened and changed is stored again; files are exported, copied, moved, deleted to the recycle bin,
    ' described in the detail pane and the properties, found by a word and by name, and shown by the Document Viewer.
    <Fact>
    Public Sub DocumentsAreImportedVersionedOpenedExportedCopiedMovedDeletedAndFound()
        ' A fresh database; in SQL Server mode version control is already on, so the file dropped
        ' again below becomes a new version.
        Dim db As String = server.NewDocumentDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        ' NewFolder with no file pairs only creates the empty folder that the export writes into.
        Dim out As String = NewFolder("Out")
        server.RunProgram(db, Sub(f)
                                  ' Dropping a whole folder on the label creates a folder named
                                  ' after it, "Docs", holding both files. The later Node(f,
                                  ' "Docs") calls rely on that.
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  File.WriteAllText(Path.Combine(sDir, "a.txt"), "alpha two")
                                  ' a.txt, changed on disk, is dropped again on Docs. The current
                                  ' row moves to version 1.1 with the new text, and the old text
                                  ' stays in BinaryFilesArchive as version 1.
                                  DropOnNode(f, Node(f, "Docs"), FileDrop(Path.Combine(sDir, "a.txt")))
                                  Assert.Equal("a|1.1|alpha two;b|1|beta", server.Rows(db, "SELECT file_name, version, contents FROM BinaryFileInfo ORDER BY 1"))
                                  Assert.Equal("a|1|alpha", server.Rows(db, "SELECT file_name, version, contents FROM BinaryFilesArchive"))
                                  ClickNode(f, Node(f, "Docs"))
                                  SelectRow(f.GridFiles, RowOf(f.GridFiles, "a"))
                                  ' The click switches version control off. That is why the edited
                                  ' file read back below replaces the contents at 1.1 instead of
                                  ' adding version 1.2.
                                  f.UseVersionControlToolStripMenuItem.PerformClick()
                                  ' Opening writes the stored file to the program's temp path
                                  ' under its own name. The opener that Program puts first in PATH
                                  ' holds it unseen.
                                  f.GridFiles_OpenSelected.PerformClick()
                                  Dim opened As String = modCommon._tempPath & "a.txt"
                                  Assert.Equal("alpha two", File.ReadAllText(opened))
                                  File.WriteAllText(opened, "alpha three")
                                  ' Raising ProcessExited on the object in oProcessWaitForExit
                                  ' plays the editor closing. The program then reads the changed
                                  ' temp file back into the database.
                                  Call1(Member(f, "oProcessWaitForExit"), "ProcessExited", New Process, EventArgs.Empty)
                                  Assert.Equal("1.1|alpha three", server.Rows(db, "SELECT version, contents FROM BinaryFileInfo WHERE file_name = 'a'"))

                                  ' The folder dialog of the export is answered with out. The
                                  ' timer is disposed once the export has returned.
                                  Using answer As Timer = AnswerFolderDialog(out)
                                      f.GridFiles_ExportSelected.PerformClick()
                                  End Using
                                  ' Listing shows one file, with its extension and the latest
                                  ' text, so the export takes the current version.
                                  Assert.Equal("a.txt=alpha three", Listing(out))
                                  SelectRow(f.GridFiles, RowOf(f.GridFiles, "a"))
                                  f.btnDocumentViewer.PerformClick()
                                  ' The viewer writes a.html to the temp path, with the file's
                                  ' text starting on a new line inside a table cell.
                                  Assert.Contains("<td>" & vbNewLine & "alpha three", File.ReadAllText(modCommon._tempPath & "a.html"))
                                  f.txtTitle.Text = "Alpha"
                                  f.txtDescription.Text = "first"
                                  f.btnSaveFileDetails.PerformClick()
                                  SelectRow(f.GridFiles, RowOf(f.GridFiles, "b"))
                                  f.GridFiles_Properties.PerformClick()
                                  Dim props As FileProperties = CType(Member(f, "fFileProperties"), FileProperties)
                                  ' The properties form fills its fields after it opens, so the
                                  ' wait is up to five seconds. b has no title yet, and it shows,
                                  ' and is saved as, its name with extension, "b.txt".
                                  RunUntil(Function() props.txtTitle.Text = "b.txt", 5000)
                                  props.txtDescription.Text = "second"
                                  props.btnSave.PerformClick()
                                  Assert.Equal("a|Alpha|first;b|b.txt|second", server.Rows(db, "SELECT file_name, title, description FROM BinaryFileInfo ORDER BY 1"))

                                  ' A second top-level folder, "New Folder", gets id 2 while Docs
                                  ' keeps 1, which the category assertion below depends on.
                                  f.AddTopLevelNodeToolStripMenuItem1.PerformClick()
                                  CType(Member(f, "fFolderProperties"), FolderProperties).btnClose2.PerformClick()
                                  ' Each entry is "row name:button of the copy-or-move form". a is
                                  ' copied, so it stays in 1 and is added to 2. b is moved to 2,
                                  ' giving "a|1;a|2;b|2".
                                  For Each choice As String In {"a:btnCopy", "b:btnMove"}
                                      ClickNode(f, Node(f, "Docs"))
                                      Dim i As Integer = RowOf(f.GridFiles, choice.Split(":"c)(0))
                                      SelectRow(f.GridFiles, i)
                                      ' The grid row's DataBoundItem is the drag data. Dropping it
                                      ' on a folder opens the copy-or-move form, kept in
                                      ' fCopyOrMove.
                                      DropOnNode(f, Node(f, "New Folder"), f.GridFiles.Rows(i).DataBoundItem)
                                      CType(Member(Member(f, "fCopyOrMove"), choice.Split(":"c)(1)), Draterio.Windows.Forms.v1.EntryLib.ELButton).PerformClick()
                                  Next
                                  Assert.Equal("a|1;a|2;b|2", server.Rows(db, "SELECT f.file_name, c.CategoryID FROM BinaryFileInfo f JOIN BinaryFilesToCategories c ON c.binary_file_id = f.id ORDER BY 1, 2"))

                                  ' Fills the first TextBox of the search form and accepts it,
                                  ' closing the form if it is still open. It returns the file
                                  ' names (column 3) of GridSearchFiles, joined by commas.
                                  Dim search As Func(Of String, String) = Function(text)
                                                                              f.btnSearch.PerformClick()
                                                                              Dim form As SearchCriterion = CType(Member(f, "fSearchCriterion"), SearchCriterion)
                                                                              form.Controls.OfType(Of TextBox)().First().Text = text
                                                                              form.AcceptButton.PerformClick()
                                                                              If Member(f, "fSearchCriterion") IsNot Nothing Then CType(Member(Member(f, "fSearchCriterion"), "btnClose"), Button).PerformClick()
                                                                              Return String.Join(",", From r In f.GridSearchFiles.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value))
                                                                          End Function
                                  ' "beta" is matched in b's text. "Alpha" then finds only a,
                                  ' whose title was saved as Alpha above.
                                  Assert.Equal("b", search("beta"))
                                  Assert.Equal("a", search("Alpha"))

                                  ' After b was moved, Docs holds only a. Deleting it there leaves
                                  ' the grid empty and sets deleted on a alone, while b's null
                                  ' deleted joins as an empty field.
                                  ClickNode(f, Node(f, "Docs"))
                                  SelectRow(f.GridFiles, RowOf(f.GridFiles, "a"))
                                  f.GridFiles_DeleteSelected.PerformClick()
                                  Assert.Equal("a|True;b|", server.Rows(db, "SELECT file_name, deleted FROM BinaryFileInfo ORDER BY 1"))
                                  Assert.Equal(0, f.GridFiles.Rows.Count)
                              End Sub)
    End Sub

    ' E-mail: messages dropped from Outlook are stored in the selected folder with their attachments flag and the message
    ' file; the grids open, export, show the properties of, select all and delete them.
    <Fact>
    Public Sub EmailsAreStoredOpenedExportedAndDeleted()
        Dim db As String = server.NewDocumentDatabase()
        ' The extra arguments give the message the attachment that makes hasAttachments True for
        ' "Quarterly report". The same bytes are compared with the opened and exported files.
        Dim msg As Byte() = EmailWebScanHelpTests.MakeMsg("Quarterly report", "figures.txt", "1,2,3")
        Dim out As String = NewFolder("Out")
        server.RunProgram(db, Sub(f)
                                  ' The folder made here gets id 1, and the dropped messages land
                                  ' in it because it is the selected folder.
                                  f.AddTopLevelNodeToolStripMenuItem1.PerformClick()
                                  CType(Member(f, "fFolderProperties"), FolderProperties).btnClose2.PerformClick()
                                  ClickNode(f, Node(f, "New Folder"))
                                  EmailWebScanHelpTests.DropOnEmailGrid(f, {"Quarterly report.msg", "Note.msg"}, {msg, EmailWebScanHelpTests.MakeMsg("Note")})
                                  Assert.Equal("Note|False|1;Quarterly report|True|1", server.Rows(db, "SELECT Subject, hasAttachments, c.CategoryID FROM BinaryEmailInfo e JOIN EmailFilesToCategories c ON c.email_file_id = e.id ORDER BY Subject"))
                                  Assert.Equal(2, f.GridEmail.Rows.Count)
                                  ' The index is found in GridAllEmail by subject (column 4) and
                                  ' then used for GridEmail too. Both grids are expected to list
                                  ' the two messages in the same order.
                                  Dim i As Integer = f.GridAllEmail.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(4).Value) = "Quarterly report").Index
                                  ' Column 7 holds the stored file name without extension. Opening
                                  ' and exporting add ".msg".
                                  Dim sFile As String = CStr(f.GridAllEmail.Rows(i).Cells(7).Value) & ".msg"
                                  f.GridEmail.Rows(i).Selected = True
                                  f.GridEmail_OpenSelected.PerformClick()
                                  Assert.Equal(msg, File.ReadAllBytes(modCommon._tempPath & sFile))
                                  ' The assertion shows that this item selects every row of
                                  ' GridAllEmail. The selection is then cut back to the one
                                  ' message.
                                  f.ToolStripMenuItem19.PerformClick()
                                  Assert.Equal(2, f.GridAllEmail.SelectedRows.Count)
                                  f.GridAllEmail.ClearSelection()
                                  f.GridAllEmail.Rows(i).Selected = True
                                  Using answer As Timer = AnswerFolderDialog(out)
                                      f.AllEmailExtractSelected.PerformClick()
                                  End Using
                                  Assert.Equal(msg, File.ReadAllBytes(Path.Combine(out, sFile)))
                                  f.EmailPropertiesAccessToolStripMenuItem1.PerformClick()
                                  CType(Member(f, "fEmailProperties"), EmailProperties).btnClose.PerformClick()
                                  ' Only the selected message is deleted, so one row remains.
                                  f.AllEmailDeleteSelectedFiles.PerformClick()
                                  Assert.Equal(1, f.GridAllEmail.Rows.Count)
                              End Sub)
    End Sub

    ' Tags: added, renamed and deleted in the tag editor, ticked on a document and on an e-mail; the tag filter lists the
    ' tagged document.
    <Fact>
    Public Sub TagsAreKeptOnDocumentsAndEmails()
        Dim db As String = server.NewDocumentDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        server.RunProgram(db, Sub(f)
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  ClickNode(f, Node(f, "Docs"))
                                  ' The message goes into Docs, the folder just selected, and is
                                  ' later tagged from the e-mail tab.
                                  EmailWebScanHelpTests.DropOnEmailGrid(f, {"Note.msg"}, {EmailWebScanHelpTests.MakeMsg("Note")})
                                  ' Each entry drives the tag editor, which header button 0 of
                                  ' lbTags opens. "+name" adds a tag, "-name" deletes it,
                                  ' "old>new" renames it, and a plain name ticks it for the item
                                  ' selected in the grid. The editor is closed after the list.
                                  Dim edit As Action(Of String()) = Sub(tags)
                                                                        Call1(f.lbTags, "OnHeaderButtonClick", New Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs(f.lbTags.HeaderStyle.ButtonStyle.Buttons(0)))
                                                                        ' The field name is used exactly as the form
                                                                        ' declares it.
                                                                        Dim editor As TagMaintenance = CType(Member(f, "fTagMainenance"), TagMaintenance)
                                                                        Dim button As Func(Of String, Object) = Function(name) New Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs(editor.lbTags.HeaderStyle.ButtonStyle.Buttons.Cast(Of Draterio.Windows.Forms.v1.Common.HeaderButton)().First(Function(b) b.Name = name))
                                                                        ' FindIndex gives -1 for a missing tag, which leaves
                                                                        ' nothing selected.
                                                                        Dim select1 As Action(Of String) = Sub(tag) editor.lbTags.SelectedIndex = editor.lbTags.Items.Cast(Of Object)().ToList().FindIndex(Function(i) CStr(i.Value) = tag)
                                                                        For Each tag As String In tags
                                                                            If tag.StartsWith("+") Then
                                                                                Call1(editor.lbTags, "OnHeaderButtonClick", button("btnAddNew"))
                                                                                editor.txtTagName.Text = tag.Substring(1)
                                                                                editor.btnSaveTag.PerformClick()
                                                                            ElseIf tag.StartsWith("-") Then
                                                                                select1(tag.Substring(1))
                                                                                Call1(editor.lbTags, "OnHeaderButtonClick", button("btnDelete"))
                                                                            ElseIf tag.Contains(">") Then
                                                                                select1(tag.Split(">"c)(0))
                                                                                editor.txtTagName.Text = tag.Split(">"c)(1)
                                                                                editor.btnSaveTag.PerformClick()
                                                                            Else
                                                                                select1(tag)
                                                                                editor.lbTags.Items(editor.lbTags.SelectedIndex).CheckState = CheckState.Checked
                                                                            End If
                                                                        Next
                                                                        editor.btnClose.PerformClick()
                                                                    End Sub
                                  SelectRow(f.GridFiles, 0)
                                  ' Trace with a selected: Urgent, Later and Gone are added, Later
                                  ' becomes Soon, Gone is deleted and Urgent is ticked. That
                                  ' leaves the tags Soon and Urgent, with a tagged Urgent.
                                  edit({"+Urgent", "+Later", "+Gone", "Later>Soon", "-Gone", "Urgent"})
                                  ' Tab 1 shows the e-mail grid. Ticking Soon with Note selected
                                  ' tags the message, not the document.
                                  f.ElTab1.SelectedTabPageIndex = 1
                                  f.GridEmail.Rows(0).Selected = True
                                  edit({"Soon"})
                                  Assert.Equal("Soon;Urgent", server.Rows(db, "SELECT TagName FROM Tags ORDER BY 1"))
                                  Assert.Equal("a|Urgent", server.Rows(db, "SELECT f.file_name, t.TagName FROM TagsToBinaryFiles x JOIN BinaryFileInfo f ON f.id = x.BinaryFileID JOIN Tags t ON t.id = x.TagID"))
                                  Assert.Equal("Note|Soon", server.Rows(db, "SELECT e.Subject, t.TagName FROM TagsToBinaryEmails x JOIN BinaryEmailInfo e ON e.id = x.BinaryEmailID JOIN Tags t ON t.id = x.TagID"))
                                  ' Ticking Urgent in the filter list fills GridTaggedFiles with
                                  ' the documents carrying it, here only a.
                                  f.lbTagList.Items.Cast(Of Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem)().First(Function(i) CStr(i.Value) = "Urgent").CheckState = CheckState.Checked
                                  Assert.Equal("a", String.Join(",", From r In f.GridTaggedFiles.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value)))
                              End Sub)
    End Sub

    ' With two tags ticked, the tag filter leaves out a deleted document whatever tag it carries.
    <Fact>
    Public Sub TagFilterOfTwoTagsLeavesOutDeletedDocuments()
        Dim db As String = server.NewDocumentDatabase()
        ' Tags are inserted directly, before the program runs, so the tag filter list shows both.
        server.Exec(db, "INSERT INTO Tags (TagName) VALUES ('Urgent')")
        server.Exec(db, "INSERT INTO Tags (TagName) VALUES ('Soon')")
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        server.RunProgram(db, Sub(f)
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  ' The cross join of two tags and two files gives four pairs. The
                                  ' WHERE keeps (Urgent, a), (Soon, a) and (Soon, b). So a carries
                                  ' both tags and b only Soon, and only a is then deleted.
                                  server.Exec(db, "INSERT INTO TagsToBinaryFiles (TagID, BinaryFileID) SELECT t.id, f.id FROM Tags t, BinaryFileInfo f WHERE f.file_name = 'a' OR t.TagName = 'Soon'")
                                  ClickNode(f, Node(f, "Docs"))
                                  SelectRow(f.GridFiles, RowOf(f.GridFiles, "a"))
                                  f.GridFiles_DeleteSelected.PerformClick()
                                  ' Every tag is ticked, and the filter must leave out a though it
                                  ' carries both, listing only b.
                                  For Each i As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem In f.lbTagList.Items
                                      i.CheckState = CheckState.Checked
                                  Next
                                  Assert.Equal("b", String.Join(",", From r In f.GridTaggedFiles.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value)))
                              End Sub)
    End Sub

    ' Deleted to the recycle bin under a culture whose dates the server does not read (German), a file gets today as its
    ' deletion date.
    <Fact>
    Public Sub FileDeletedUnderAnotherCultureGetsTodayAsDeletionDate()
        Dim db As String = server.NewDocumentDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        server.RunProgram(db, Sub(f)
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  ClickNode(f, Node(f, "Docs"))
                                  SelectRow(f.GridFiles, 0)
                                  Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                                  ' A German culture is set only around the delete. Finally
                                  ' restores the original one even if the delete throws, so later
                                  ' steps and CDate below read dates in the usual culture.
                                  Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                                  Try
                                      f.GridFiles_DeleteSelected.PerformClick()
                                  Finally
                                      Threading.Thread.CurrentThread.CurrentCulture = culture
                                  End Try
                                  ' Rows returns the date as text in the restored culture. CDate
                                  ' reads it back, and only the day is compared.
                                  Assert.Equal(Date.Today, CDate(server.Rows(db, "SELECT date_deleted FROM BinaryFileInfo")).Date)
                              End Sub)
    End Sub

    ' Files deleted after their database has gone from the server: the error is shown.
    <Fact>
    Public Sub FilesDeletedFromADatabaseThatIsGoneShowTheError()
        Dim db As String = server.NewDocumentDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        server.RunProgram(db, Sub(f)
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  ClickNode(f, Node(f, "Docs"))
                                  SelectRow(f.GridFiles, 0)
                                  ' Pooled connections keep the database in use, and DROP DATABASE
                                  ' fails while any are open, so the pools are emptied first.
                                  Data.SqlClient.SqlConnection.ClearAllPools()
                                  server.Exec("master", "DROP DATABASE " & db)
                                  ' Cleared so that only boxes raised by this delete count.
                                  ' AnswerMessageBoxes records each box as "caption: text".
                                  Messages.Clear()
                                  f.GridFiles_DeleteSelected.PerformClick()
                                  ' The error box is expected to name DeleteSelectedFiles in its
                                  ' text.
                                  Assert.Contains(Messages, Function(m) m.Contains(" - DeleteSelectedFiles(): "))
                              End Sub)
    End Sub

    ' The user's file in a folder of another user (the tree shows no folder) is deleted from the all-files grid.
    <Fact>
    Public Sub FileIsDeletedFromTheAllFilesGridWithNoFolderInTheTree()
        Dim db As String = server.NewDocumentDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha"), sOther As String = NewFolder("Other", "b.txt", "beta")
        server.RunProgram(db, Sub(f)
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  DropOn(f.ElLabel1, FileDrop(sOther), New Point(5, 5))
                                  ' Docs is given to another user, so the tree no longer shows it.
                                  ' Deleting Other with btnPack then leaves the tree empty.
                                  server.Exec(db, "UPDATE Categories SET Added_By = 2 WHERE node_text = 'Docs'")
                                  ClickNode(f, Node(f, "Other"))
                                  f.DeleteNodeToolStripMenuItem.PerformClick()
                                  CType(Member(f, "fDeleteNodeDialog"), DeleteNodeDialog).btnPack.PerformClick()
                                  Assert.Equal(0, Tree(f).Nodes.Count)
                                  ' The all-files grid still lists a, and deleting it there marks
                                  ' it deleted. b was marked by the folder deletion, giving
                                  ' "a|True;b|True".
                                  SelectRow(f.GridAllFiles, RowOf(f.GridAllFiles, "a"))
                                  f.GridAllFiles_DeleteSelected.PerformClick()
                                  Assert.Equal("a|True;b|True", server.Rows(db, "SELECT file_name, deleted FROM BinaryFileInfo ORDER BY 1"))
                              End Sub)
    End Sub

    ' A file of more than one 256 KB piece goes into the server in pieces and comes back byte for byte.
    <Fact>
    Public Sub LargeFileComesBackByteForByte()
        Dim db As String = server.NewDocumentDatabase()
        ' VB array bounds are inclusive, so this holds 700001 bytes: two full 262144-byte pieces
        ' and 176713 bytes in a third. Seed 7 makes the same bytes each run.
        Dim data(700000) As Byte
        Call New Random(7).NextBytes(data)
        Dim sDir As String = NewFolder("Docs"), out As String = NewFolder("Out")
        File.WriteAllBytes(Path.Combine(sDir, "big.bin"), data)
        server.RunProgram(db, Sub(f)
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  ClickNode(f, Node(f, "Docs"))
                                  SelectRow(f.GridFiles, 0)
                                  Using answer As Timer = AnswerFolderDialog(out)
                                      f.GridFiles_ExportSelected.PerformClick()
                                  End Using
                              End Sub)
        ' Checked after RunProgram returns, on the file the export wrote during the job.
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(out, "big.bin")))
    End Sub

    ' A folder chosen after its database was deleted from the console (every query of the file grid fails) leaves the
    ' grid empty, and the program goes on.
    <Fact>
    Public Sub FolderOfADeletedDatabaseShowsAnEmptyGrid()
        Dim db As String = server.NewDocumentDatabase()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha"), sOther As String = NewFolder("Other", "b.txt", "beta")
        server.RunProgram(db, Sub(f)
                                  DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                  DropOn(f.ElLabel1, FileDrop(sOther), New Point(5, 5))
                                  ' As the console deletes it: its sessions are ended, then it is dropped.
                                  For Each spid As String In server.Rows("master", "SELECT spid FROM master..sysprocesses WHERE dbid = DB_ID('" & db & "')").Split(";"c)
                                      ' Each session using the database is ended first, since DROP
                                      ' DATABASE fails while any is connected.
                                      server.Exec("master", "KILL " & spid)
                                  Next
                                  ' Dropped while the program still has it open, so every query
                                  ' behind the file grid fails.
                                  server.Exec("master", "DROP DATABASE " & db)
                                  ClickNode(f, Node(f, "Other"))
                                  Assert.Equal(0, f.GridFiles.Rows.Count)
                                  ' Choosing Other shows an empty grid, and the tab caption drops
                                  ' to zero files instead of keeping the old count.
                                  Assert.Equal("Files (0)", f.ElTab1.TabPages(0).Text)
                              End Sub)
    End Sub

End Class
