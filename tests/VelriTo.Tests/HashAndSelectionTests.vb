Imports VelriTo
Imports Xunit

''' <summary>Version control of a file whose hash holds a NUL, the folder a drop selects and the e-mail a search shows, each run from AppMgr.Main.</summary>
Public Class HashAndSelectionTests

    ' With version control on, a file dropped again unchanged is not stored again, also when its
    ' hash (the raw MD5 as ASCII text) holds a NUL: that of "text 1" is 3F 00 68 ..., on a local
    ' database and on SQL Server.
    <Theory, InlineData(False), InlineData(True)>
    Public Sub AnUnchangedFileWhoseHashHoldsANulIsNotStoredAgain(ByVal onSqlServer As Boolean)
        Dim sDir As String = NewFolder("Docs", "a.txt", "text 1")
        Dim server As SqlServerStandIn = If(onSqlServer, New SqlServerStandIn, Nothing)
        Dim db As String = If(onSqlServer, server.NewDocumentDatabase(), Nothing)
        Dim job As Action(Of MainForm) = Sub(f)
                                             If Not onSqlServer Then f.UseVersionControlToolStripMenuItem.PerformClick()
                                             DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                                             DropOnNode(f, Node(f, "Docs"), FileDrop(Path.Combine(sDir, "a.txt")))
                                             Dim sql As String = "SELECT version, (SELECT count(*) FROM BinaryFilesArchive) FROM BinaryFileInfo"
                                             Assert.Equal("1|0", If(onSqlServer, server.Rows(db, sql), Rows(sql)))
                                         End Sub
        If Not onSqlServer Then
            RunProgram(job)
            Return
        End If
        Using server
            server.RunProgram(db, job)
        End Using
    End Sub

    ' The hash stored for a file whose text is not all ASCII is the one earlier versions stored:
    ' that of the text with each such character read as "?".
    <Fact>
    Public Sub TheHashOfANonAsciiFileIsTheOneEarlierVersionsStored()
        Dim sDir As String = NewFolder("Docs", "a.txt", "caf" & ChrW(&HE9) & vbLf)
        RunProgram(Sub(f)
                       f.UseVersionControlToolStripMenuItem.PerformClick()
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       Assert.Equal("3F 6D 3F 3F 3F 3F 3F 17 56 3F 3F 3F 3F 3F 23 1D", String.Join(" ", From c In Rows("SELECT HashData FROM BinaryFileInfo") Select AscW(c).ToString("X2")))
                   End Sub)
    End Sub

    ' Files dropped on a folder other than the selected one select it: the tree and the file grid
    ' show the drop folder with the file, and the files dropped on the grid go there. The tab strip
    ' is repainted with the folder's file count.
    <Fact>
    Public Sub AFileDroppedOnAnotherFolderSelectsIt()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha")
        Dim n As String = Path.Combine(NewFolder("New", "n.txt", "new"), "n.txt")
        RunProgram(Sub(f)
                       Dim shown As String = Nothing
                       AddHandler f.ElTab1.Invalidated, Sub() shown = f.ElTab1.TabPages(0).Text
                       DropOn(f.ElLabel1, FileDrop(sDir), New Point(5, 5))
                       Assert.Equal("Docs", Tree(f).SelectedNode.Text)
                       Assert.Equal("Files (1)", shown)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(n))
                       Assert.Equal("~ Unfiled Documents", Tree(f).SelectedNode.Text)
                       Assert.Equal("n", String.Join(",", From r In f.GridFiles.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(3).Value)))
                       ' Its row dropped on Docs and the choice closed unmade: a file dropped on the grid goes to the folder shown.
                       DropOnNode(f, Node(f, "Docs"), f.GridFiles.Rows(0).DataBoundItem)
                       CType(Member(Member(f, "fCopyOrMove"), "btnCancel"), Draterio.Windows.Forms.v1.EntryLib.ELButton).PerformClick()
                       DropOn(f.GridFiles, FileDrop(Path.Combine(sDir, "a.txt")), New Point(50, 50))
                       Assert.Equal("a|~ Unfiled Documents;n|~ Unfiled Documents", Rows("SELECT f.file_name, c.node_text FROM BinaryFileInfo f JOIN BinaryFilesToCategories b ON b.binary_file_id = f.id JOIN Categories c ON c.id = b.CategoryID WHERE c.node_text <> 'Docs' ORDER BY 1"))
                   End Sub)
    End Sub

    ' The e-mail results of a search, chosen after a file further down the file grid was selected,
    ' show the first e-mail found in the detail pane.
    <Fact>
    Public Sub TheEmailResultsShowTheFirstEmailFound()
        Dim sDir As String = NewFolder("Docs", "a.txt", "alpha", "b.txt", "beta")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Directory.GetFiles(sDir)))
                       EmailWebScanHelpTests.DropOnEmailGrid(f, {"Quarterly report.msg"}, {EmailWebScanHelpTests.MakeMsg("Quarterly report")})
                       f.btnSearch.PerformClick()
                       CType(Member(f, "fSearchCriterion"), SearchCriterion).Controls.OfType(Of TextBox)().First().Text = "report"
                       CType(Member(f, "fSearchCriterion"), SearchCriterion).AcceptButton.PerformClick()
                       f.ElTab1.SelectedTabPageIndex = 0 ' Files
                       SelectRow(f.GridFiles, 1)
                       f.ElTab1.SelectedTabPageIndex = 4 ' Found Documents
                       f.ElTab5.SelectedTabPageIndex = 1
                       Assert.Equal("Quarterly report", f.txtTitle.Text)
                   End Sub)
    End Sub

End Class
