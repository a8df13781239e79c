Imports System.Reflection
Imports VelriTo

''' <summary>
''' Runs a job in the program started by AppMgr.Main on a new database (or the one given): the splash and the trial's
''' key form are passed as a user would, then the job runs in the main window's message loop and
''' the window is closed.
''' </summary>
Friend Module JobRunner

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <param name="sDB">The database given to AppMgr.Main, or where none opens, the main window's database label that the job waits for.</param>
    ''' <param name="choose">Plays the user at the chooser that shows when no database opens at start.</param>
    Friend Sub RunProgram(ByVal job As Action(Of MainForm), Optional ByVal sDB As String = Nothing, Optional ByVal choose As Action(Of DatabaseNotFound) = Nothing)
        If sDB Is Nothing Then sDB = NewDatabase()
        Dim failure As Exception = Nothing
        Dim busy As Boolean = False
        Dim user As New Timer With {.Interval = 200}
        Dim waited As Stopwatch = Stopwatch.StartNew()
        Dim seen As Boolean = False
        AddHandler user.Tick, Sub()
                                  Dim f As MainForm = Application.OpenForms.OfType(Of MainForm)().FirstOrDefault()
                                  seen = seen Or f IsNot Nothing
                                  If waited.Elapsed.TotalMinutes > 3 OrElse (seen And f Is Nothing) Then
                                      ' The window never reached the database (an ended trial closes the program first).
                                      user.Stop()
                                      failure = New TimeoutException("The main window did not open " & sDB & ": " & String.Join(" | ", Messages))
                                      EndLoop()
                                      Return
                                  End If
                                  ' Not from the DoEvents of the window's OnShown: a window closed there leaves Application.Run waiting.
                                  If busy OrElse f Is Nothing OrElse New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnShown") Then Return
                                  busy = True
                                  If Member(f, "fSplash") IsNot Nothing Then
                                      Call1(Member(f, "fSplash"), "Splash_Close", Nothing, EventArgs.Empty)
                                  ElseIf Member(f, "fLicenseKeyForm") IsNot Nothing Then
                                      CType(Member(f, "fLicenseKeyForm"), LicenseKeyForm).btnClose.PerformClick()
                                  ElseIf choose IsNot Nothing AndAlso Member(f, "fDatabaseNotFound") IsNot Nothing Then
                                      choose(CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound))
                                  ElseIf f.lblDatabaseLocation.Text = sDB And Not f.ElModalBox1.IsShowing And Not Nested() Then
                                      user.Stop()
                                      Try
                                          job(f)
                                      Catch ex As Exception
                                          failure = ex
                                      End Try
                                      f.Close()
                                  End If
                                  busy = False
                              End Sub
        Using answer As Timer = AnswerMessageBoxes()
            user.Start()
            AppMgr.Main(New String() {sDB})
        End Using
        user.Dispose()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Ends Application.Run. Mono posts the quit to the context's main window, where a window
    ''' already closed loses it: the context lets go of that window first.</summary>
    Friend Sub EndLoop()
        Dim thread As Type = GetType(Application).GetNestedType("MWFThread", BindingFlags.NonPublic)
        If thread IsNot Nothing Then
            Dim current As Object = thread.GetProperty("Current", BindingFlags.Static Or Flags).GetValue(Nothing, Nothing)
            Dim context As ApplicationContext = CType(thread.GetProperty("Context", Flags).GetValue(current, Nothing), ApplicationContext)
            If context IsNot Nothing AndAlso context.MainForm IsNot Nothing AndAlso context.MainForm.IsDisposed Then context.MainForm = Nothing
        End If
        Application.ExitThread()
    End Sub

    ''' <summary>Whether this runs inside a DoEvents or a dialog's loop rather than the window's own loop
    ''' (a window closed there leaves Application.Run waiting).</summary>
    Friend Function Nested() As Boolean
        Dim names As String() = (From fr In New StackTrace().GetFrames() Select fr.GetMethod().Name).ToArray()
        Return names.Contains("DoEvents") OrElse names.Count(Function(n) n = "RunLoop") > 1
    End Function

    ''' <summary>Calls a method of the program's object by name.</summary>
    Friend Function Call1(ByVal o As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return o.GetType().GetMethods(Flags).First(Function(m) m.Name = name And m.GetParameters().Length = args.Length).Invoke(o, args)
    End Function

    ''' <summary>The folder tree's own TreeView (inside NlTreeView1).</summary>
    Friend Function Tree(ByVal f As MainForm) As TreeView
        Return CType(Member(f.NlTreeView1, "_tree"), TreeView)
    End Function

    ''' <summary>A left click in the middle of a control, as the mouse gives it.</summary>
    Friend Sub ClickControl(ByVal c As Control)
        ' A user clicks what is drawn: shaped controls hit-test against the path their paint builds.
        c.Refresh()
        For Each m As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            Call1(c, m, New MouseEventArgs(If(m = "OnMouseMove", MouseButtons.None, MouseButtons.Left), 1, c.Width \ 2, c.Height \ 2, 0))
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>A mouse press on the node, as the user selects a folder.</summary>
    Friend Sub ClickNode(ByVal f As MainForm, ByVal node As TreeNode)
        node.EnsureVisible()
        Dim r As Rectangle = node.Bounds
        Call1(Tree(f), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>Drags data over a control and drops it at a point of the control (client coordinates).</summary>
    Friend Function DropOn(ByVal c As Control, ByVal data As Object, ByVal pt As Point) As DragDropEffects
        Dim s As Point = c.PointToScreen(pt)
        Dim e As New DragEventArgs(If(TypeOf data Is IDataObject, CType(data, IDataObject), New DataObject(data)), 0, s.X, s.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
        Call1(c, "OnDragEnter", e)
        Call1(c, "OnDragOver", e)
        If e.Effect <> DragDropEffects.None Then Call1(c, "OnDragDrop", e)
        Application.DoEvents()
        Return e.Effect
    End Function

    ''' <summary>Drops files (paths) on a folder of the tree.</summary>
    Friend Function DropOnNode(ByVal f As MainForm, ByVal node As TreeNode, ByVal data As Object) As DragDropEffects
        node.EnsureVisible()
        Dim r As Rectangle = node.Bounds
        Return DropOn(Tree(f), data, New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
    End Function

    ''' <summary>The folder of the tree with this text, at any depth.</summary>
    Friend Function Node(ByVal f As MainForm, ByVal text As String) As TreeNode
        Dim all As New List(Of TreeNode)
        Dim add As Action(Of TreeNodeCollection) = Sub(nodes)
                                                       For Each n As TreeNode In nodes
                                                           all.Add(n)
                                                           add(n.Nodes)
                                                       Next
                                                   End Sub
        add(Tree(f).Nodes)
        Return all.First(Function(n) n.Text = text)
    End Function

    Friend Function FileDrop(ByVal ParamArray paths As String()) As DataObject
        Return New DataObject(DataFormats.FileDrop, paths)
    End Function

    ''' <summary>A new folder with the given files (name, text) in it.</summary>
    Friend Function NewFolder(ByVal name As String, ByVal ParamArray files As String()) As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "VelriToJobs" & Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(sDir)
        For i As Integer = 0 To files.Length - 2 Step 2
            File.WriteAllText(Path.Combine(sDir, files(i)), files(i + 1))
        Next
        Return sDir
    End Function

    ''' <summary>The rows of a query on the open database, joined "a|b;c|d".</summary>
    Friend Function Rows(ByVal sql As String) As String
        Using cn As New Global.VistaDB.Provider.VistaDBConnection(New Global.VistaDB.Provider.VistaDBConnectionStringBuilder With {.DataSource = modConnectionString._gCN}.ConnectionString)
            cn.Open()
            Dim dt As New DataTable
            Using a As New Global.VistaDB.Provider.VistaDBDataAdapter(sql, cn)
                a.Fill(dt)
            End Using
            Return String.Join(";", From r As DataRow In dt.Rows Select String.Join("|", r.ItemArray))
        End Using
    End Function

    ''' <summary>
    ''' One document of each parsed type in a new folder; each holds the word "word" and its
    ''' extension (wordtxt, wordrtf, ...).
    ''' </summary>
    Friend Function NewDocuments(ByVal name As String) As String
        Dim sDir As String = NewFolder(name, "a.txt", "wordtxt", "b.htm", "<html><body><p>wordhtm</p></body></html>", "c.mht", "<html><body>wordmht</body></html>", "d.rtf", "{\rtf1\ansi wordrtf\par}")
        Dim pdf As New UglyToad.PdfPig.Writer.PdfDocumentBuilder()
        Dim font = pdf.AddStandard14Font(UglyToad.PdfPig.Fonts.Standard14Fonts.Standard14Font.Helvetica)
        pdf.AddPage(UglyToad.PdfPig.Content.PageSize.A4).AddText("wordpdf", 12, New UglyToad.PdfPig.Core.PdfPoint(25, 700), font)
        File.WriteAllBytes(Path.Combine(sDir, "e.pdf"), pdf.Build())
        Using d = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Create(Path.Combine(sDir, "f.docx"), DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            d.AddMainDocumentPart().Document = New DocumentFormat.OpenXml.Wordprocessing.Document(New DocumentFormat.OpenXml.Wordprocessing.Body(New DocumentFormat.OpenXml.Wordprocessing.Paragraph(New DocumentFormat.OpenXml.Wordprocessing.Run(New DocumentFormat.OpenXml.Wordprocessing.Text("worddocx")))))
        End Using
        ' Word 97: the text "worddoc" as one 8-bit piece at 0x200 of the WordDocument stream.
        Dim word(&H210) As Byte, table(20) As Byte
        BitConverter.GetBytes(&HA5ECUS).CopyTo(word, 0) : BitConverter.GetBytes(&HC1US).CopyTo(word, 2)
        BitConverter.GetBytes(&H200US).CopyTo(word, &HA) : BitConverter.GetBytes(8).CopyTo(word, &H4C)
        Text.Encoding.ASCII.GetBytes("worddoc" & vbCr).CopyTo(word, &H200)
        table(0) = 2 : BitConverter.GetBytes(16).CopyTo(table, 1) : BitConverter.GetBytes(8).CopyTo(table, 9)
        BitConverter.GetBytes(&H40000400).CopyTo(table, 15)
        Using root = OpenMcdf.RootStorage.Create(Path.Combine(sDir, "g.doc"))
            Using st = root.CreateStream("WordDocument") : st.Write(word, 0, word.Length) : End Using
            Using st = root.CreateStream("1Table") : st.Write(table, 0, table.Length) : End Using
        End Using
        Return sDir
    End Function

    ''' <summary>Answers the folder dialogs with the given folder (AnswerDialogs with Chosen set).</summary>
    Friend Function AnswerFolderDialog(ByVal sFolder As String) As Timer
        Chosen = sFolder
        Return AnswerDialogs()
    End Function

    ''' <summary>Makes row i of a grid the current row, as a click on it does.</summary>
    Friend Sub SelectRow(ByVal grid As DataGridView, ByVal i As Integer)
        grid.CurrentCell = grid.Rows(i).Cells(1)
        grid.Rows(i).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>The files under a folder, relative, with their text: "a/b.txt=text;...".</summary>
    Friend Function Listing(ByVal sDir As String) As String
        Return String.Join(";", From p In Directory.GetFiles(sDir, "*", SearchOption.AllDirectories) Order By p Select p.Substring(sDir.Length + 1) & "=" & File.ReadAllText(p))
    End Function

End Module
