Imports System.Reflection
Imports System.Text
Imports VelriTo
Imports Xunit

''' <summary>Drops through Mono's own drag and drop, and a file edited in its program, each run from AppMgr.Main.</summary>
Public Class DropAndEditTests

    ''' <summary>Posts a left button press (down) or release to the control's window at a point of it, as the mouse gives it.</summary>
    Private Shared Sub PostButton(ByVal c As Control, ByVal down As Boolean, ByVal pt As Point)
        Dim msg As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
        Dim post As MethodInfo = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
        post.Invoke(Nothing, {c.Handle, [Enum].ToObject(msg, If(down, &H201, &H202)), New IntPtr(If(down, 1, 0)), New IntPtr(pt.Y << 16 Or pt.X)})
    End Sub

    ' A file dragged (here from the drop box) and released over the file grid is stored; a press and
    ' release on its row then stores nothing more (Mono ends the row's drag at once and hands the grid
    ' the last drop's files).
    <Fact>
    Public Sub APressOnARowAfterADropStoresNothingNew()
        Dim a As String = Path.Combine(NewFolder("Docs", "a.txt", "alpha"), "a.txt")
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       Dim pt As New Point(f.GridFiles.Width \ 2, f.GridFiles.Height \ 2)
                       Cursor.Position = f.GridFiles.PointToScreen(pt)
                       Using up As New Timer With {.Interval = 500}
                           AddHandler up.Tick, Sub()
                                                   up.Stop()
                                                   PostButton(f.GridFiles, False, pt)
                                               End Sub
                           up.Start()
                           f.ElLabel1.DoDragDrop(FileDrop(a), DragDropEffects.Copy)
                       End Using
                       Assert.True(RunUntil(Function() f.GridFiles.Rows.Count = 1, 10000))

                       Dim r As Rectangle = f.GridFiles.GetCellDisplayRectangle(3, 0, False)
                       pt = New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
                       Cursor.Position = f.GridFiles.PointToScreen(pt)
                       PostButton(f.GridFiles, True, pt)
                       PostButton(f.GridFiles, False, pt)
                       RunUntil(Function() False, 2000)
                       Assert.Equal("a|1|alpha", Rows("SELECT file_name, version, contents FROM BinaryFileInfo"))
                   End Sub)
    End Sub

    ' After an e-mail drag over the e-mail grid, an attachment (a FileGroupDescriptor and its
    ' FileContents, as Outlook drags one) dropped on the file grid takes the file grid's path, not
    ' the e-mail import's: the files tab stays selected.
    <Fact>
    Public Sub AnAttachmentDroppedAfterAnEmailDragStaysOnTheFilesTab()
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       Call1(f.GridEmail, "OnDragEnter", New DragEventArgs(New DataObject("RenPrivateMessages", New MemoryStream()), 0, 0, 0, DragDropEffects.All, DragDropEffects.None))
                       Dim descriptor(4 + 332 - 1) As Byte
                       descriptor(0) = 1
                       Encoding.Default.GetBytes("a.txt").CopyTo(descriptor, 4 + 72)
                       Dim data As New DataObject("FileGroupDescriptor", New MemoryStream(descriptor))
                       data.SetData("FileContents", {New MemoryStream(Encoding.Default.GetBytes("alpha"))})
                       DropOn(f.GridFiles, data, New Point(50, 50))
                       Assert.Equal(0, f.ElTab1.SelectedTabPageIndex)
                   End Sub)
    End Sub

    ' A file opened from the grid with version control on is edited by its program (an xdg-open that
    ' adds a word and ends); asked, the user stores it: it becomes version 1.1 on the local database
    ' with no error box, the grid is loaded again on the window's thread, lists it and takes a click.
    <Fact>
    Public Sub AnEditedFileIsStoredAsANewVersion()
        Dim a As String = Path.Combine(NewFolder("Docs", "a.txt", "alpha"), "a.txt")
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        PutOpenerFirst("echo edited >> ""$1""")
        RunProgram(Sub(f)
                       f.UseVersionControlToolStripMenuItem.PerformClick()
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(a))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, 0)
                       Messages.Clear()
                       Dim offThread As Boolean = False
                       AddHandler f.GridFiles.DataSourceChanged, Sub() offThread = offThread Or f.InvokeRequired
                       f.GridFiles_OpenSelected.PerformClick()
                       Assert.True(RunUntil(Function() f.GridFiles.Rows.Count = 1 AndAlso CStr(f.GridFiles.Rows(0).Cells("version").Value) = "1.1", 20000))
                       Assert.False(offThread)
                       Assert.Equal("File Changed", String.Join(";", From m In Messages Select m.Split(":"c)(0)))
                       Assert.Equal("alphaedited", Rows("SELECT contents FROM BinaryFileInfo").TrimEnd())
                       SelectRow(f.GridFiles, 0)
                       Assert.Equal("a.txt", f.txtTitle.Text)
                   End Sub)
        Environment.SetEnvironmentVariable("PATH", sPath)
    End Sub

End Class
