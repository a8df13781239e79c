Imports VelriTo
Imports Xunit

''' <summary>The folder tree's jobs and the imports by drag and drop, each run from AppMgr.Main.</summary>
Public Class FolderJobsTests

    Private Shared Function Folders() As String
        Return Rows("SELECT id, parent_id, node_text, node_image_index, node_description FROM Categories ORDER BY id")
    End Function

    ' A top-level folder and a sub-folder from the menu, named in their properties or in place,
    ' with a description and an image.
    <Fact>
    Public Sub FoldersAreAddedNamedAndGivenAnImage()
        RunProgram(Sub(f)
                       f.AddTopLevelNodeToolStripMenuItem1.PerformClick()
                       Dim props As FolderProperties = CType(Member(f, "fFolderProperties"), FolderProperties)
                       props.btnSetImage.PerformClick()
                       Dim images As TreeViewImageSelection = CType(Member(props, "fTreeViewImageSelection"), TreeViewImageSelection)
                       RunUntil(Function() images.ListView1.Items.Count > 0, 5000)
                       images.ListView1.Items(5).Selected = True
                       images.ElButton2.PerformClick()
                       props.txtFolderTitle.Text = "Projects"
                       props.txtNodeDescription.Text = "All projects"
                       props.btnSaveFormProperties.PerformClick()
                       Assert.False(f.ElModalBox1.IsShowing)

                       ClickNode(f, Node(f, "Projects"))
                       f.AddSubNodeToolStripMenuItem.PerformClick()
                       CType(Member(f, "fFolderProperties"), FolderProperties).btnClose2.PerformClick()
                       Assert.False(f.ElModalBox1.IsShowing)
                       Dim sub1 As TreeNode = Node(f, "New Folder")
                       ClickNode(f, sub1)
                       Call1(Tree(f), "OnKeyDown", New KeyEventArgs(Keys.F2))
                       Dim box As TextBox = Tree(f).Controls.OfType(Of TextBox)().Single()
                       box.Text = "Alpha"
                       Call1(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                       Assert.Equal("Alpha", f.ElLabel3.Text)
                       Assert.Equal("1|0|~ Unfiled Documents|138|;2|0|Projects|5|All projects;3|2|Alpha|120|", Folders())
                   End Sub)
    End Sub

    ' A sub-folder made top-level, dragged under another folder (it lands there, though the folder
    ' after it in the tree is ~ Unfiled Documents), the tree refreshed, expanded and collapsed, and
    ' the folder deleted with its sub-folder's files.
    <Fact>
    Public Sub FoldersAreMovedAndDeletedWithTheirFiles()
        Dim sDir As String = NewFolder("Archive", "o.txt", "outer")
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(sDir, "Inner")).FullName, "i.txt"), "inner")
        RunProgram(Sub(f)
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       ClickNode(f, Node(f, "Inner"))
                       f.ChangeToTopLevelNodeToolStripMenuItem.PerformClick()
                       Assert.Equal("1|0|~ Unfiled Documents;2|0|Archive;3|0|Inner", Rows("SELECT id, parent_id, node_text FROM Categories"))

                       ClickNode(f, Node(f, "Inner"))
                       Assert.Equal(DragDropEffects.Move, DropOnNode(f, Node(f, "Archive"), Node(f, "Inner")))
                       CType(Member(f, "fMoveNodeDialog"), MoveNodeDialog).btnMove.PerformClick()
                       Assert.Equal("3|2", Rows("SELECT id, parent_id FROM Categories WHERE node_text = 'Inner'"))

                       f.RefreshTreeViewToolStripMenuItem.PerformClick()
                       f.ExpandAllNodesToolStripMenuItem.PerformClick()
                       Assert.True(Node(f, "Archive").IsExpanded)
                       f.ContractNodesToolStripMenuItem.PerformClick()
                       Assert.False(Node(f, "Archive").IsExpanded)
                       ClickNode(f, Node(f, "Archive"))
                       f.ExpandNodeToolStripMenuItem.PerformClick()
                       Assert.True(Node(f, "Archive").IsExpanded)
                       f.CollapseSelectedFolderToolStripMenuItem.PerformClick()
                       Assert.False(Node(f, "Archive").IsExpanded)

                       f.DeleteNodeToolStripMenuItem.PerformClick()
                       CType(Member(f, "fDeleteNodeDialog"), DeleteNodeDialog).btnPack.PerformClick()
                       Assert.Equal("~ Unfiled Documents", String.Join(",", From n In Tree(f).Nodes.Cast(Of TreeNode)() Select n.Text))
                       Assert.Equal("", Rows("SELECT id FROM BinaryFileInfo") & Rows("SELECT id FROM BinaryFilesToCategories"))
                   End Sub)
    End Sub

    ' A folder deleted while its database cannot be read (its file is away until the first
    ' message shows): the error is shown and the folder stays.
    <Fact>
    Public Sub AFolderDeletedWhileTheDatabaseIsAwayShowsTheErrorAndStays()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        Dim sDB As String = NewDatabase()
        RunProgram(Sub(f)
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       ClickNode(f, Node(f, "Docs"))
                       f.DeleteNodeToolStripMenuItem.PerformClick()
                       File.Move(sDB, sDB & ".away")
                       Using back As New Timer With {.Interval = 20}
                           AddHandler back.Tick, Sub()
                                                     If Not Application.OpenForms.Cast(Of Form)().Any(Function(b) b.GetType().Name = "MessageBoxForm") Then Return
                                                     back.Stop()
                                                     File.Move(sDB & ".away", sDB)
                                                 End Sub
                           back.Start()
                           Messages.Clear()
                           CType(Member(f, "fDeleteNodeDialog"), DeleteNodeDialog).btnPack.PerformClick()
                       End Using
                       Assert.Contains(Messages, Function(m) m.StartsWith(": Object reference not set"))
                       Assert.Equal("1|0|~ Unfiled Documents;2|0|Docs", Rows("SELECT id, parent_id, node_text FROM Categories"))
                   End Sub, sDB)
    End Sub

    ' Folders dropped on the top-level drop box become top-level folders with their sub-folders;
    ' a folder dropped on a folder becomes its sub-folder; files dropped on the grid go to the
    ' selected folder. The text of each kind of document is kept for the search.
    <Fact>
    Public Sub DroppedFoldersAndFilesAreImportedWithTheirText()
        Dim sDir As String = NewDocuments("Docs")
        Dim sSub As String = Directory.CreateDirectory(Path.Combine(sDir, "Sub")).FullName
        File.WriteAllText(Path.Combine(sSub, "s.txt"), "wordsub")
        Dim loose As String = NewFolder("Loose", "l.txt", "wordloose")
        RunProgram(Sub(f)
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(sSub))
                       ClickNode(f, Node(f, "Docs"))
                       DropOn(f.GridFiles, FileDrop(Path.Combine(loose, "l.txt")), New Point(50, 50))
                       Assert.Equal("1|0|~ Unfiled Documents;2|0|Docs;3|2|Sub;4|1|Sub", Rows("SELECT id, parent_id, node_text FROM Categories ORDER BY id"))
                       Assert.Equal("a.txt|2|wordtxt;b.htm|2|wordhtm;c.mht|2|wordmht;d.rtf|2|wordrtf;e.pdf|2|wordpdf;f.docx|2|worddocx;g.doc|2|worddoc;l.txt|2|wordloose;s.txt|3|wordsub;s.txt|4|wordsub",
                                    Rows("SELECT f.file_name || f.file_ext, c.CategoryID, trim(f.contents, char(10, 13)) FROM BinaryFileInfo f JOIN BinaryFilesToCategories c ON c.binary_file_id = f.id ORDER BY 1, 2"))
                       Assert.Equal(8, f.GridFiles.Rows.Count)
                   End Sub)
    End Sub

    ' A file whose name holds an apostrophe keeps it in its title, and dropped again on its folder
    ' it is not added twice.
    <Fact>
    Public Sub AFileNamedWithAnApostropheIsStoredOnce()
        Dim a As String = Path.Combine(NewFolder("Docs", "Bob's.txt", "alpha"), "Bob's.txt")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(a))
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(a))
                       Assert.Equal("Bob's.txt", Rows("SELECT title FROM BinaryFileInfo"))
                   End Sub)
    End Sub

    ' After a folder's files load, the file grid's horizontal scroll bar lies along its bottom edge,
    ' inside its border (each load of the grid since the start ends its BeginInit and SuspendLayout).
    <Fact>
    Public Sub TheFileGridsScrollBarLiesAlongItsBottomEdge()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        RunProgram(Sub(f)
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       Assert.Equal(1, f.GridFiles.Rows.Count)
                       Dim bar As HScrollBar = f.GridFiles.Controls.OfType(Of HScrollBar)().Single()
                       Assert.True(bar.Visible)
                       Dim inside As Rectangle = Rectangle.Inflate(New Rectangle(Point.Empty, f.GridFiles.ClientSize), -1, -1)
                       Assert.Equal(New Rectangle(inside.Left, inside.Bottom - bar.Height, inside.Width, bar.Height), bar.Bounds)
                   End Sub)
    End Sub

    ' The checks of an import: files on the top-level drop box and a drop outside any folder are
    ' refused with a message; a file over the maximum size is skipped, or imported when the user
    ' agrees to the warning; a file dropped again on its folder is not added twice.
    <Fact>
    Public Sub IllegalDropsOversizeFilesAndDuplicatesAreNotAdded()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        File.WriteAllBytes(Path.Combine(sDir, "big.bin"), New Byte(1100000) {})
        RunProgram(Sub(f)
                       Dim a As String = Path.Combine(sDir, "a.txt"), big As String = Path.Combine(sDir, "big.bin")
                       DropOn(f.ElLabel1, FileDrop(a), New Point(5, 5))
                       Assert.Contains("not allowed", CType(Member(f, "fMessages"), Messages).RichTextBox1.Text)
                       DropOn(Tree(f), FileDrop(a), New Point(5, Tree(f).Height - 5))
                       Assert.True(f.ElModalBox1.IsShowing)
                       CType(Member(f, "fMessages"), Messages).btnOK.PerformClick()
                       Assert.Equal("1/0", Rows("SELECT count(*) FROM Categories") & "/" & Rows("SELECT count(*) FROM BinaryFileInfo"))

                       f.TrackBar1.Value = 1
                       ClickControl(f.rbPreventMaxFileSize)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(big, a, a))
                       Assert.Equal("a", Rows("SELECT file_name FROM BinaryFileInfo"))
                       ClickControl(f.rbWarnMaxFileSize)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(big))
                       Assert.Contains(Messages, Function(m) m.StartsWith("Maximum File Size Warning"))
                       Assert.Equal("a;big", Rows("SELECT file_name FROM BinaryFileInfo ORDER BY 1"))
                   End Sub)
    End Sub

End Class
