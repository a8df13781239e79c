Imports VelriTo
Imports Xunit

''' <summary>The jobs of the file grids, the detail pane, tags, search and the viewer, each run from AppMgr.Main.</summary>
Public Class DocumentJobsTests

    ''' <summary>The grid row of the file with this name (column 3).</summary>
    Private Shared Function RowOf(ByVal grid As DataGridView, ByVal name As String) As Integer
        Return grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(3).Value) = name).Index
    End Function

    ' With version control on, an unchanged file is not stored again; a changed one, whether
    ' dropped, re-imported from the grid or found by the folder's scan, becomes the next version
    ' and the old one goes to the archive grid, from which it opens unchanged. A deleted file
    ' takes its own archived versions with it and leaves those of other files.
    <Fact>
    Public Sub ChangedFilesBecomeNewVersionsAndOldOnesStayInTheArchive()
        Dim a As String = Path.Combine(NewFolder("Docs", "a.txt", "one"), "a.txt")
        RunProgram(Sub(f)
                       f.UseVersionControlToolStripMenuItem.PerformClick()
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(a, a))
                       File.WriteAllText(a, "two")
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(a))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, 0)
                       File.WriteAllText(a, "three")
                       f.GridFiles_ImportNewVersion.PerformClick()
                       For Each text As String In {"four", "five"}
                           File.WriteAllText(a, text)
                           f.ImportNewVersionsForThisFolderToolStripMenuItem.PerformClick()
                       Next
                       Assert.Equal("1.4|five", Rows("SELECT version, contents FROM BinaryFileInfo"))
                       Assert.Equal("1|one;1.1|two;1.2|three;1.3|four", Rows("SELECT version, contents FROM BinaryFilesArchive ORDER BY id"))

                       SelectRow(f.GridFiles, 0)
                       f.ElTab2.SelectedTabPageIndex = 1
                       Assert.Equal(4, f.GridArchive.Rows.Count)
                       f.GridArchive.ClearSelection()
                       f.GridArchive.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(7).Value) = "1.1").Selected = True
                       f.GridArchived_OpenSelected.PerformClick()
                       Assert.Equal("two", File.ReadAllText(modCommon._tempPath & "a.txt"))

                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Path.Combine(NewFolder("Other", "b.txt", "beta"), "b.txt")))
                       For Each name As String In {"b", "a"}
                           ClickNode(f, Node(f, "~ Unfiled Documents"))
                           SelectRow(f.GridFiles, RowOf(f.GridFiles, name))
                           f.GridFiles_DeleteSelected.PerformClick()
                           Assert.Equal(If(name = "b", "1|one;1.1|two;1.2|three;1.3|four", ""), Rows("SELECT version, contents FROM BinaryFilesArchive ORDER BY id"))
                       Next
                   End Sub)
    End Sub

    ' A folder's grid lists its files and the all-files grid every file. Opening a file extracts
    ' it to the temp folder for its program; when the program ends with the file changed, the
    ' file is stored again as the next version.
    <Fact>
    Public Sub FilesAreListedOpenedAndStoredAgainWhenChanged()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        Dim c As String = Path.Combine(NewFolder("Other", "c.txt", "gamma"), "c.txt")
        RunProgram(Sub(f)
                       f.UseVersionControlToolStripMenuItem.PerformClick()
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(c))
                       ClickNode(f, Node(f, "Docs"))
                       Assert.Equal("a,b", String.Join(",", (From r In f.GridFiles.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value)).OrderBy(Function(n) n)))
                       Assert.Equal(3, f.GridAllFiles.Rows.Count)

                       SelectRow(f.GridFiles, RowOf(f.GridFiles, "a"))
                       f.GridFiles_OpenSelected.PerformClick()
                       Dim opened As String = modCommon._tempPath & "a.txt"
                       Assert.Equal("alpha", File.ReadAllText(opened))
                       ' The program (none is registered here) ends with the file changed.
                       File.WriteAllText(opened, "alpha edited")
                       Call1(Member(f, "oProcessWaitForExit"), "ProcessExited", New Process, EventArgs.Empty)
                       Assert.Equal("a|1.1|alpha edited", Rows("SELECT file_name, version, contents FROM BinaryFileInfo WHERE file_name = 'a'"))
                       Assert.Equal("alpha", Rows("SELECT contents FROM BinaryFilesArchive"))
                   End Sub)
    End Sub

    ' Export of the selected files, of a folder with its sub-folders, and of the whole database,
    ' with or without the archived versions.
    <Fact>
    Public Sub FilesFoldersAndTheDatabaseAreExported()
        Dim sDir As String = NewFolder("Outer", "o.txt", "one", "p.txt", "pea")
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(sDir, "Inner")).FullName, "i.txt"), "inner")
        Dim out As String = NewFolder("Out")
        RunProgram(Sub(f)
                       f.UseVersionControlToolStripMenuItem.PerformClick()
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       File.WriteAllText(Path.Combine(sDir, "o.txt"), "two")
                       DropOnNode(f, Node(f, "Outer"), FileDrop(Path.Combine(sDir, "o.txt")))
                       ClickNode(f, Node(f, "Outer"))
                       SelectRow(f.GridFiles, RowOf(f.GridFiles, "o"))
                       Dim export As Action(Of String, ToolStripMenuItem) = Sub(name, item)
                                                                                 Using answer As Timer = AnswerFolderDialog(Directory.CreateDirectory(Path.Combine(out, name)).FullName)
                                                                                     item.PerformClick()
                                                                                 End Using
                                                                             End Sub
                       export("selected", f.GridFiles_ExportSelected)
                       export("folder", f.DownloadFolderContentsToolStripMenuItem)
                       export("current", f.ExtractAllToolStripMenuItem)
                       export("archives", f.ExtractAllEverythingToolStripMenuItem)
                       Assert.Equal("o.txt=two", Listing(Path.Combine(out, "selected")))
                       Assert.Equal("Outer/Inner/i.txt=inner;Outer/o.txt=two;Outer/p.txt=pea", Listing(Path.Combine(out, "folder")))
                       Assert.Equal(Listing(Path.Combine(out, "folder")), Listing(Path.Combine(out, "current")))
                       Assert.Equal("Outer/Archive/Version 1/o.txt=one;Outer/Inner/i.txt=inner;Outer/o.txt=two;Outer/p.txt=pea", Listing(Path.Combine(out, "archives")))
                   End Sub)
    End Sub

    ' Grid rows dropped on another folder are copied or moved there; deleted rows leave the
    ' database.
    <Fact>
    Public Sub FilesAreCopiedMovedAndDeleted()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta", "c.txt", "gamma")
        RunProgram(Sub(f)
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       For Each choice As String In {"a:btnCopy", "b:btnMove"}
                           ClickNode(f, Node(f, "Docs"))
                           Dim i As Integer = RowOf(f.GridFiles, choice.Split(":"c)(0))
                           SelectRow(f.GridFiles, i)
                           DropOnNode(f, Node(f, "~ Unfiled Documents"), f.GridFiles.Rows(i).DataBoundItem)
                           CType(Member(Member(f, "fCopyOrMove"), choice.Split(":"c)(1)), Draterio.Windows.Forms.v1.EntryLib.ELButton).PerformClick()
                       Next
                       ClickNode(f, Node(f, "Docs"))
                       SelectRow(f.GridFiles, RowOf(f.GridFiles, "c"))
                       f.GridFiles_DeleteSelected.PerformClick()
                       Assert.Equal("a|1;a|2;b|1", Rows("SELECT f.file_name, c.CategoryID FROM BinaryFileInfo f JOIN BinaryFilesToCategories c ON c.binary_file_id = f.id ORDER BY 1, 2"))
                       Assert.Equal("a;b", Rows("SELECT file_name FROM BinaryFileInfo ORDER BY 1"))
                   End Sub)
    End Sub

    ' The detail pane saves a new title and description; the file properties dialog saves its
    ' own and closes.
    <Fact>
    Public Sub TitlesAndDescriptionsAreSavedFromTheDetailPaneAndTheProperties()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Directory.GetFiles(sDir)))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, RowOf(f.GridFiles, "a"))
                       Assert.False(f.btnSaveFileDetails.Enabled)
                       f.txtTitle.Text = "Alpha"
                       f.txtDescription.Text = "first"
                       f.btnSaveFileDetails.PerformClick()
                       Assert.Equal("Alpha|first", Rows("SELECT title, description FROM BinaryFileInfo WHERE file_name = 'a'"))

                       SelectRow(f.GridFiles, RowOf(f.GridFiles, "b"))
                       f.GridFiles_Properties.PerformClick()
                       Dim props As FileProperties = CType(Member(f, "fFileProperties"), FileProperties)
                       RunUntil(Function() props.txtTitle.Text = "b.txt", 5000)
                       props.txtDescription.Text = "second"
                       Assert.True(props.btnSave.Enabled)
                       props.btnSave.PerformClick()
                       Assert.Equal("b.txt|second", Rows("SELECT title, description FROM BinaryFileInfo WHERE file_name = 'b'"))
                       Assert.False(f.ElModalBox1.IsShowing)
                   End Sub)
    End Sub

    ' Tags are added, renamed and deleted in the tag editor (a name keeps its apostrophe) and
    ' ticked on the selected file by a click on the tag's box; the tag filter lists the files with
    ' the ticked tag.
    <Fact>
    Public Sub TagsAreMaintainedTickedAndFiltered()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Directory.GetFiles(sDir)))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, RowOf(f.GridFiles, "a"))
                       Call1(f.lbTags, "OnHeaderButtonClick", New Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs(f.lbTags.HeaderStyle.ButtonStyle.Buttons(0)))
                       Dim editor As TagMaintenance = CType(Member(f, "fTagMainenance"), TagMaintenance)
                       Dim button As Func(Of String, Object) = Function(name) New Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs(editor.lbTags.HeaderStyle.ButtonStyle.Buttons.Cast(Of Draterio.Windows.Forms.v1.Common.HeaderButton)().First(Function(b) b.Name = name))
                       Dim select1 As Action(Of String) = Sub(tag) editor.lbTags.SelectedIndex = editor.lbTags.Items.Cast(Of Object)().ToList().FindIndex(Function(i) CStr(i.Value) = tag)
                       For Each tag As String In {"Urgent", "O'Brien", "Gone"}
                           Call1(editor.lbTags, "OnHeaderButtonClick", button("btnAddNew"))
                           editor.txtTagName.Text = tag
                           editor.btnSaveTag.PerformClick()
                       Next
                       select1("O'Brien")
                       editor.txtTagName.Text = "O'Neil"
                       editor.btnSaveTag.PerformClick()
                       select1("Gone")
                       Call1(editor.lbTags, "OnHeaderButtonClick", button("btnDelete"))
                       ' The click selects the tag it ticks (O'Neil stays unticked).
                       select1("O'Neil")
                       Dim inner As Control = CType(Member(editor.lbTags, "MyInnerListBox"), Control)
                       Dim box As Rectangle = CType(Call1(editor.lbTags.Items.Cast(Of Object)().First(Function(i) CStr(i.Value) = "Urgent"), "Bounds"), Rectangle)
                       Call1(inner, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, box.X + 8, box.Y + box.Height \ 2, 0))
                       editor.btnClose.PerformClick()
                       Assert.Equal("O'Neil;Urgent", Rows("SELECT TagName FROM Tags ORDER BY 1"))
                       Assert.Equal("a|Urgent", Rows("SELECT f.file_name, t.TagName FROM TagsToBinaryFiles x JOIN BinaryFileInfo f ON f.id = x.BinaryFileID JOIN Tags t ON t.id = x.TagID"))

                       f.lbTagList.Items.Cast(Of Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem)().First(Function(i) CStr(i.Value) = "Urgent").CheckState = CheckState.Checked
                       Assert.Equal("a", String.Join(",", From r In f.GridTaggedFiles.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value)))

                       ' The editor closes also over a file with no tags.
                       SelectRow(f.GridFiles, RowOf(f.GridFiles, "b"))
                       Call1(f.lbTags, "OnHeaderButtonClick", New Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs(f.lbTags.HeaderStyle.ButtonStyle.Buttons(0)))
                       CType(Member(f, "fTagMainenance"), TagMaintenance).btnClose.PerformClick()
                       Assert.False(f.ElModalBox1.IsShowing)
                   End Sub)
    End Sub

    ' The search takes up to five texts joined by AND or OR and finds them in the contents, title,
    ' file name or description; a search without a first text is refused with a message.
    <Fact>
    Public Sub SearchCombinesUpToFiveCriteria()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha report", "b.txt", "beta report", "c.txt", "gamma notes")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Directory.GetFiles(sDir)))
                       Dim search As Func(Of String(), String(), String) = Function(texts, andOr)
                                                                              f.btnSearch.PerformClick()
                                                                              Dim form As SearchCriterion = CType(Member(f, "fSearchCriterion"), SearchCriterion)
                                                                              Dim boxes As List(Of TextBox) = form.Controls.OfType(Of TextBox)().ToList()
                                                                              Dim lists As List(Of ComboBox) = form.Controls.OfType(Of ComboBox)().ToList()
                                                                              For i As Integer = 0 To texts.Length - 1
                                                                                  boxes(i).Text = texts(i)
                                                                                  If i > 0 Then lists(2 * i - 1).Text = andOr(i - 1)
                                                                              Next
                                                                              form.AcceptButton.PerformClick()
                                                                              If Member(f, "fSearchCriterion") IsNot Nothing Then CType(Member(Member(f, "fSearchCriterion"), "btnClose"), Button).PerformClick()
                                                                              Return String.Join(",", (From r In f.GridSearchFiles.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value)).OrderBy(Function(n) n))
                                                                          End Function
                       Assert.Equal("", search({""}, {}))
                       Assert.Contains(Messages, Function(m) m.StartsWith("No key word supplied."))
                       Assert.Equal("a,b", search({"report"}, {}))
                       Assert.Equal("a,c", search({"report", "alpha", "gamma", "notes", "zzz"}, {"AND", "OR", "AND", "OR"}))
                       Assert.Equal("", search({"report", "zzz"}, {"AND"}))
                       Assert.Contains(Messages, Function(m) m.StartsWith("No files found"))
                   End Sub)
    End Sub

    ' The Document Viewer button gives the viewer the file selected in the grid, written to the
    ' temp folder (the test runner is not the program's folder, so the viewer itself is not found).
    <Fact>
    Public Sub DocumentViewerButtonGivesTheViewerTheSelectedFile()
        Dim sDir As String = NewFolder("Pictures")
        Using picture As New Bitmap(4, 4)
            picture.Save(Path.Combine(sDir, "p.png"), Imaging.ImageFormat.Png)
        End Using
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Path.Combine(sDir, "p.png")))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, 0)
                       Assert.True(f.btnDocumentViewer.Enabled)
                       f.btnDocumentViewer.PerformClick()
                       ' The stored blob ends in one zero byte more than the file; the picture view ignores it.
                       Dim picture As Byte() = File.ReadAllBytes(Path.Combine(sDir, "p.png"))
                       Assert.Equal(picture, File.ReadAllBytes(modCommon._tempPath & "p.png").Take(picture.Length))
                   End Sub)
    End Sub

    ' A text document that holds markup shows in the viewer's page as its text, line for line.
    <Fact>
    Public Sub TextViewerShowsMarkupInATextDocumentAsText()
        Dim sDir As String = NewFolder("Docs", "n.txt", "Use <b> & <script>x</script>" & vbCrLf & "line two")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Path.Combine(sDir, "n.txt")))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, 0)
                       f.btnDocumentViewer.PerformClick()
                       Assert.Contains("<td>" & vbNewLine & "Use &lt;b&gt; &amp; &lt;script&gt;x&lt;/script&gt;" & vbCrLf & "line two", File.ReadAllText(modCommon._tempPath & "n.html"))
                   End Sub)
    End Sub

    ' A text-type document of another extension (XML) shows in the viewer's page too.
    <Fact>
    Public Sub TextViewerShowsAnXmlDocumentInItsPage()
        Dim sDir As String = NewFolder("Docs", "n.xml", "<to>Ann</to>")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Path.Combine(sDir, "n.xml")))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, 0)
                       f.btnDocumentViewer.PerformClick()
                       Assert.Contains("<td>" & vbNewLine & "&lt;to&gt;Ann&lt;/to&gt;", File.ReadAllText(modCommon._tempPath & "n.html"))
                   End Sub)
    End Sub

    ' A click on a row of the file grid (the window messages of a mouse press and release, with the
    ' pointer on the row) makes it the current row and shows its file in the detail pane, with no
    ' error box.
    <Fact>
    Public Sub AClickOnAGridRowSelectsItsFile()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Directory.GetFiles(sDir)))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       Dim i As Integer = RowOf(f.GridFiles, "b")
                       Dim r As Rectangle = f.GridFiles.GetCellDisplayRectangle(3, i, False)
                       Dim pt As New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
                       Cursor.Position = f.GridFiles.PointToScreen(pt)
                       f.GridFiles.Focus()
                       Application.DoEvents()
                       Dim msg As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
                       Dim post As Reflection.MethodInfo = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
                       Messages.Clear()
                       For Each m As Integer In {&H201, &H202}
                           post.Invoke(Nothing, {f.GridFiles.Handle, [Enum].ToObject(msg, m), New IntPtr(If(m = &H201, 1, 0)), New IntPtr(pt.Y << 16 Or pt.X)})
                       Next
                       Application.DoEvents()
                       Assert.Empty(Messages)
                       Assert.Equal(i, f.GridFiles.CurrentRow.Index)
                       Assert.Equal("b.txt", f.txtTitle.Text)
                   End Sub)
    End Sub

End Class
