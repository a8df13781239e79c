Imports System.IO
Imports Xunit

Public Class DocumentViewerTests

    ' A folder whose name holds a space.
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "DocumentViewer Tests")

    Private Shared Function MakeFile(ByVal name As String, ByVal data As Byte()) As String
        Directory.CreateDirectory(Folder)
        File.WriteAllBytes(Path.Combine(Folder, name), data)
        Return Path.Combine(Folder, name)
    End Function

    Private Shared Function Png() As Byte()
        Using bmp As New Bitmap(4, 3), ms As New MemoryStream()
            Graphics.FromImage(bmp).Clear(Color.Magenta)
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    Private Shared ReadOnly Property ViewerExe As String
        Get
            Return Path.GetDirectoryName(GetType(Global.DocumentViewer.DocumentViewer).Assembly.Location) & "\DocumentViewer.exe"
        End Get
    End Property

    ' The pixels of the screen that have the colour given.
    Private Shared Function PixelsOnScreen(ByVal colour As Color) As Integer
        Dim bounds = Screen.PrimaryScreen.Bounds
        Using shot As New Bitmap(bounds.Width, bounds.Height)
            Graphics.FromImage(shot).CopyFromScreen(bounds.Location, Point.Empty, bounds.Size)
            Dim data = shot.LockBits(New Rectangle(Point.Empty, bounds.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
            Dim pixels(bounds.Width * bounds.Height - 1) As Integer
            Runtime.InteropServices.Marshal.Copy(data.Scan0, pixels, 0, pixels.Length)
            shot.UnlockBits(data)
            Return pixels.Count(Function(p) p = colour.ToArgb())
        End Using
    End Function

    ' Started as 010 starts it, with the quoted path of its text launcher (a backslash before the name, as 010
    ' joins its temporary folder), the viewer shows the picture on the screen at its own size.
    <Fact>
    Public Sub StartedAs010StartsItShowsThePicture()
        MakeFile("my pic.png", Png())
        Dim p = Process.Start(ViewerExe, """" & Folder & "\my pic.png""")
        Try
            Dim shown = 0
            For i = 1 To 300
                Threading.Thread.Sleep(200)
                shown = PixelsOnScreen(Color.Magenta)
                If shown > 0 OrElse p.HasExited Then Exit For
            Next
            Assert.Equal(4 * 3, shown)
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    ' Started with an unquoted path, as 010 starts it for pictures, the viewer joins the arguments again. A
    ' missing file is not caught: the load fails, the runtime writes the error, naming the whole path, and the viewer ends.
    <Fact>
    Public Sub MissingFileEndsTheViewerNamingIt()
        Dim info As New ProcessStartInfo(ViewerExe, Path.Combine(Folder, "missing note.txt"))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Dim p = Process.Start(info)
        Dim ended = p.WaitForExit(20000)
        If Not ended Then p.Kill()
        Assert.True(ended)
        Dim errors = p.StandardOutput.ReadToEnd()
        Assert.Contains(Path.Combine(Folder, "missing note.txt"), errors)
        Assert.Contains("FileNotFoundException", errors)
    End Sub

    ' Each kind of file 010 sends is brought to the front in its own viewer.
    <Theory>
    <InlineData("pic.png")>
    <InlineData("note.txt")>
    <InlineData("doc.rtf")>
    <InlineData("page.html")>
    <InlineData("file.pdf")>
    Public Sub EachKindLandsInItsViewer(ByVal name As String)
        Dim data As Byte()
        Select Case Path.GetExtension(name)
            Case ".png" : data = Png()
            Case ".rtf" : data = Text.Encoding.ASCII.GetBytes("{\rtf1\ansi hello\par}")
            Case ".html" : data = Text.Encoding.ASCII.GetBytes("<html><body>hello</body></html>")
            Case ".pdf"
                Dim pdf As New UglyToad.PdfPig.Writer.PdfDocumentBuilder()
                pdf.AddPage(UglyToad.PdfPig.Content.PageSize.A6)
                data = pdf.Build()
            Case Else : data = Text.Encoding.ASCII.GetBytes("hello")
        End Select
        Global.DocumentViewer.FileToOpen = MakeFile(name, data)
        Using form As New Global.DocumentViewer.DocumentViewer
            form.Show()
            Dim front = form.Controls(0)
            Select Case Path.GetExtension(name)
                Case ".png"
                    Assert.Equal(New Size(4, 3), DirectCast(front, QAlbum.ScalablePictureBox).Picture.Size)
                Case ".html"
                    Assert.Same(form.WebBrowser1, front)
                Case ".pdf"
                    Assert.Same(form.PdfViewer1, front)
                    Assert.Contains("1 page(s)", front.Text)
                Case Else
                    Assert.Same(form.RichTextViewer, front)
                    Assert.Equal("hello", front.Text.TrimEnd())
            End Select
        End Using
    End Sub

    ' Only .rtf is read as RTF: a plain text file shows its lines, braces and backslashes as they are.
    <Fact>
    Public Sub PlainTextIsNotReadAsRtf()
        Dim lines = "one {two}" & vbLf & "C:\par three" & vbLf & "four"
        Global.DocumentViewer.FileToOpen = MakeFile("lines.txt", Text.Encoding.ASCII.GetBytes(lines))
        Using form As New Global.DocumentViewer.DocumentViewer
            form.Show()
            Assert.Equal(lines, form.RichTextViewer.Text.TrimEnd())
        End Using
    End Sub

End Class
