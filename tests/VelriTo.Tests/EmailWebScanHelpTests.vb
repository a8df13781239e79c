Imports System.Reflection
Imports System.Text
Imports Draterio.Windows.Forms.v1.ListLib
Imports OpenMcdf
Imports VelriTo
Imports Xunit

Public Class EmailWebScanHelpTests

    ''' <summary>A minimal Outlook message file: subject, body, sender, received time, a To and a CC recipient,
    ''' and the attachments given (name, data).</summary>
    Friend Shared Function MakeMsg(ByVal subject As String, ByVal ParamArray attachments As String()) As Byte()
        Using ms As New MemoryStream()
            Using root As RootStorage = RootStorage.Create(ms, OpenMcdf.Version.V3, StorageModeFlags.LeaveOpen)
                Str(root, "001A", "IPM.Note")
                Str(root, "0037", subject)
                Str(root, "1000", "Body of " & subject)
                Str(root, "0C1A", "Ann Sender")
                Str(root, "0C1F", "ann@example.org")
                Props(root, 32, Prop(&HE060040, BitConverter.GetBytes(New DateTime(2020, 5, 4, 3, 2, 0, DateTimeKind.Utc).ToFileTimeUtc())))
                For i As Integer = 0 To 1
                    Dim r As Storage = root.CreateStorage("__recip_version1.0_#" & i.ToString("X8"))
                    Str(r, "3001", If(i = 0, "Bob To", "Cy Copy"))
                    Str(r, "3003", If(i = 0, "bob@example.org", "cy@example.org"))
                    Props(r, 8, Prop(&HC150003, BitConverter.GetBytes(CLng(i + 1))))
                Next
                For i As Integer = 0 To attachments.Length - 1 Step 2
                    Dim a As Storage = root.CreateStorage("__attach_version1.0_#" & (i \ 2).ToString("X8"))
                    Str(a, "3707", attachments(i))
                    Using s As CfbStream = a.CreateStream("__substg1.0_37010102")
                        Dim b As Byte() = Encoding.UTF8.GetBytes(attachments(i + 1))
                        s.Write(b, 0, b.Length)
                    End Using
                    Props(a, 8, Prop(&H37050003, BitConverter.GetBytes(1L)))
                Next
            End Using
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Sub Str(ByVal s As Storage, ByVal id As String, ByVal value As String)
        Using st As CfbStream = s.CreateStream("__substg1.0_" & id & "001F")
            Dim b As Byte() = Encoding.Unicode.GetBytes(value)
            st.Write(b, 0, b.Length)
        End Using
    End Sub

    Private Shared Function Prop(ByVal tag As Integer, ByVal value As Byte()) As Byte()
        Return BitConverter.GetBytes(tag).Concat(BitConverter.GetBytes(6)).Concat(value).ToArray()
    End Function

    Private Shared Sub Props(ByVal s As Storage, ByVal header As Integer, ByVal ParamArray props As Byte()())
        Using st As CfbStream = s.CreateStream("__properties_version1.0")
            Dim b As Byte() = New Byte(header - 1) {}.Concat(props.SelectMany(Function(p) p)).ToArray()
            st.Write(b, 0, b.Length)
        End Using
    End Sub

    ''' <summary>Drops the messages on the e-mail grid as Outlook drags them: a FileGroupDescriptor naming them and their FileContents.</summary>
    Friend Shared Sub DropOnEmailGrid(ByVal f As MainForm, ByVal names As String(), ByVal msgs As Byte()())
        Dim descriptor(4 + 332 * names.Length - 1) As Byte
        descriptor(0) = CByte(names.Length)
        For i As Integer = 0 To names.Length - 1
            Encoding.Default.GetBytes(names(i)).CopyTo(descriptor, 4 + 332 * i + 72)
        Next
        Dim data As New DataObject()
        data.SetData("RenPrivateMessages", New MemoryStream())
        data.SetData("FileGroupDescriptor", New MemoryStream(descriptor))
        data.SetData("FileContents", msgs.Select(Function(m) New MemoryStream(m)).ToArray())
        Assert.Equal(DragDropEffects.All, DropOn(f.GridEmail, data, New Point(5, 5)))
    End Sub

    ''' <summary>A stored file of the open database.</summary>
    Private Shared Function Blob(ByVal sql As String) As Byte()
        Using cn As New Global.VistaDB.Provider.VistaDBConnection(New Global.VistaDB.Provider.VistaDBConnectionStringBuilder With {.DataSource = modConnectionString._gCN}.ConnectionString)
            cn.Open()
            Using cmd As New Global.VistaDB.Provider.VistaDBCommand(sql, cn)
                Return CType(cmd.ExecuteScalar(), Byte())
            End Using
        End Using
    End Function

    ''' <summary>Serves the page on 127.0.0.1 (a free port) until the test ends, with its length as a web server serves a file; returns its address.</summary>
    Private Shared Function Serve(ByVal html As String) As String
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim t As New Threading.Thread(Sub()
                                          While True
                                              Dim c As Net.HttpListenerContext = listener.GetContext()
                                              Dim b As Byte() = Encoding.UTF8.GetBytes(html)
                                              c.Response.ContentType = "text/html; charset=utf-8"
                                              c.Response.ContentLength64 = b.Length
                                              c.Response.OutputStream.Write(b, 0, b.Length)
                                              c.Response.Close()
                                          End While
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Return "http://127.0.0.1:" & port & "/page.html"
    End Function

    ''' <summary>Closes the program's modal windows of the given names once they are up, keeping their texts
    ''' (not while a window is being shown: one closed there leaves the message loop waiting).</summary>
    Private Shared Function CloseWindows(ByVal shown As List(Of String), ByVal ParamArray names As String()) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               If New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "SetVisibleCore") Then Return
                               For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) names.Contains(x.GetType().Name) And x.Modal).ToList()
                                   shown.Add(f.GetType().Name & ": " & If(TypeOf f Is Updates, CType(f, Updates).Message, f.Text))
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ' Two messages dropped from Outlook on the e-mail grid are stored in the selected folder with sender,
    ' recipients and the message file; the one without attachments is marked so.
    <Fact>
    Public Sub EmailsDroppedOnTheGridAreStored()
        Dim msg As Byte() = MakeMsg("Quarterly report", "figures.txt", "1,2,3")
        Dim shown As String = ""
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       DropOnEmailGrid(f, {"Quarterly report.msg", "Note.msg"}, {msg, MakeMsg("Note")})
                       shown = String.Join("|", From r As DataGridViewRow In f.GridEmail.Rows Select s = CStr(r.Cells(4).Value) & ";" & CStr(r.Cells(3).Value) & ";" & CStr(r.Cells(5).Value) Order By s)
                       Assert.Equal("Note|False;Quarterly report|True", Rows("SELECT Subject, hasAttachments FROM BinaryEmailInfo ORDER BY Subject"))
                   End Sub)
        Assert.Equal("Note;ann@example.org;To: Bob To; CC: Cy Copy; |Quarterly report;ann@example.org;To: Bob To; CC: Cy Copy; ", shown)
    End Sub

    ' A message whose body has an apostrophe as its 250th character, where the description is cut, is stored.
    <Fact>
    Public Sub EmailWithAnApostropheWhereTheDescriptionEndsIsStored()
        Dim subject As String = New String("x"c, 241) & "'s"
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       DropOnEmailGrid(f, {"Long.msg"}, {MakeMsg(subject)})
                       Assert.Equal(subject, Rows("SELECT Subject FROM BinaryEmailInfo"))
                   End Sub)
    End Sub

    ' The e-mail grids' menus: open writes the message to the temp folder and hands it to xdg-open (the
    ' test's own, first in PATH, records it), export to the folder chosen, properties shows it, select all
    ' selects it, delete removes it after the confirm.
    <Fact>
    Public Sub EmailGridMenusOpenExportShowSelectAndDelete()
        Dim msg As Byte() = MakeMsg("Quarterly report", "figures.txt", "1,2,3")
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Dim opener As String = PutOpenerFirst("printf %s ""$1"" > ""$(dirname ""$0"")/opened""")
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       DropOnEmailGrid(f, {"Quarterly report.msg"}, {msg})
                       Dim sFile As String = CStr(f.GridAllEmail.Rows(0).Cells(7).Value) & ".msg"
                       f.GridEmail.Rows(0).Selected = True
                       f.GridEmail_OpenSelected.PerformClick()
                       Assert.Equal(msg, File.ReadAllBytes(_tempPath & sFile))
                       Assert.True(RunUntil(Function() File.Exists(opener & "/opened"), 10000))
                       Assert.Equal(_tempPath & sFile, File.ReadAllText(opener & "/opened"))
                       f.ToolStripMenuItem19.PerformClick()
                       Assert.Equal(1, f.GridAllEmail.SelectedRows.Count)
                       Using answer As Timer = AnswerFolderDialog(folder)
                           f.AllEmailExtractSelected.PerformClick()
                       End Using
                       Assert.Equal(msg, File.ReadAllBytes(Path.Combine(folder, sFile)))
                       f.EmailPropertiesAccessToolStripMenuItem1.PerformClick()
                       Dim props As EmailProperties = CType(Member(f, "fEmailProperties"), EmailProperties)
                       Assert.True(f.ElModalBox1.IsShowing And props.oGrid Is f.GridAllEmail)
                       props.btnClose.PerformClick()
                       f.AllEmailDeleteSelectedFiles.PerformClick()
                       Assert.Equal(0, f.GridAllEmail.Rows.Count)
                       Assert.Equal("0", Rows("SELECT COUNT(*) FROM BinaryEmailInfo"))
                   End Sub)
        Environment.SetEnvironmentVariable("PATH", sPath)
    End Sub

    ' An e-mail deleted from the search results by the Delete key leaves them; the other found one stays.
    <Fact>
    Public Sub AnEmailDeletedFromTheSearchResultsLeavesThem()
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       DropOnEmailGrid(f, {"Memo.msg", "Note.msg"}, {MakeMsg("Memo"), MakeMsg("Note")})
                       f.btnSearch.PerformClick()
                       Dim form As SearchCriterion = CType(Member(f, "fSearchCriterion"), SearchCriterion)
                       form.Controls.OfType(Of TextBox)().First().Text = "Body of"
                       form.AcceptButton.PerformClick()
                       f.GridSearchEmail.ClearSelection()
                       f.GridSearchEmail.Rows(0).Selected = True
                       Call1(f.GridSearchEmail, "OnKeyUp", New KeyEventArgs(Keys.Delete))
                       Assert.Equal(Rows("SELECT Subject FROM BinaryEmailInfo"), String.Join(",", From r In f.GridSearchEmail.Rows.Cast(Of DataGridViewRow)() Select CStr(r.Cells(4).Value)))
                   End Sub)
    End Sub

    ' A text document picked in the tagged files grid opens in the text viewer.
    <Fact>
    Public Sub ATaggedTextDocumentOpensInTheViewer()
        Dim sDir As String = NewFolder("Docs", "n.txt", "tagged words")
        RunProgram(Sub(f)
                       DropOnNode(f, Node(f, "~ Unfiled Documents"), FileDrop(Path.Combine(sDir, "n.txt")))
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       SelectRow(f.GridFiles, 0)
                       Call1(f.lbTags, "OnHeaderButtonClick", New Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs(f.lbTags.HeaderStyle.ButtonStyle.Buttons(0)))
                       Dim editor As TagMaintenance = CType(Member(f, "fTagMainenance"), TagMaintenance)
                       Call1(editor.lbTags, "OnHeaderButtonClick", New Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs(editor.lbTags.HeaderStyle.ButtonStyle.Buttons.Cast(Of Draterio.Windows.Forms.v1.Common.HeaderButton)().First(Function(b) b.Name = "btnAddNew")))
                       editor.txtTagName.Text = "Urgent"
                       editor.btnSaveTag.PerformClick()
                       Dim box As Rectangle = CType(Call1(editor.lbTags.Items(0), "Bounds"), Rectangle)
                       Call1(Member(editor.lbTags, "MyInnerListBox"), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, box.X + 8, box.Y + box.Height \ 2, 0))
                       editor.btnClose.PerformClick()
                       f.lbTagList.Items(0).CheckState = CheckState.Checked
                       SelectRow(f.GridTaggedFiles, 0)
                       Call1(f.GridTaggedFiles, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 30, 0))
                       f.btnDocumentViewer.PerformClick()
                       Assert.Contains("tagged words", File.ReadAllText(_tempPath & "n.html"))
                   End Sub)
    End Sub

    ' With no browser running, Firefox's empty answer captures nothing and Internet Explorer lists no
    ' page. With VELRITO_BROWSER_PAGES naming two pages served on 127.0.0.1, Internet Explorer lists
    ' both and the ticked ones are captured as .mht
    ' documents in the selected folder by aspNetMHT's evaluation copy; Firefox captures the first.
    <Fact>
    Public Sub WebPagesCapturedFromTheBrowsers()
        Dim first As String = Serve("<html><head><title>Capture me</title></head><body><p>Hello capture</p></body></html>")
        Dim second As String = Serve("<html><head><title>Second page</title></head><body><p>Hello again</p></body></html>")
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       f.btnFirefoxToMHT.PerformClick()
                       f.btnIEToMHT.PerformClick()
                       Dim tabs As IEBrowserTabSelection = CType(Member(f, "fIEBrowserTabSelection"), IEBrowserTabSelection)
                       Assert.Equal(0, tabs.lbIE.Items.Count)
                       tabs.btnCancel.PerformClick()
                       Environment.SetEnvironmentVariable("VELRITO_BROWSER_PAGES", first & " Capture me" & vbLf & second & " Second page")
                       Try
                           f.btnIEToMHT.PerformClick()
                           Assert.Equal({"Capture me", "Second page"}, From i As LLListBoxItem In tabs.lbIE.Items Select CStr(i.Value))
                           For Each i As LLListBoxItem In tabs.lbIE.Items
                               i.CheckState = CheckState.Checked
                           Next
                           tabs.btnGo.PerformClick()
                           f.btnFirefoxToMHT.PerformClick()
                       Finally
                           Environment.SetEnvironmentVariable("VELRITO_BROWSER_PAGES", Nothing)
                       End Try
                       Assert.Equal("Capture me|.mht;Capture me|.mht;Second page|.mht", Rows("SELECT title, File_Ext FROM BinaryFileInfo ORDER BY title, id"))
                       Assert.StartsWith("Subject: Capture me", Encoding.UTF8.GetString(Blob("SELECT document_blob FROM BinaryFileInfo ORDER BY id DESC")))
                   End Sub)
    End Sub

    ' A captured page is stored under the name of a new temporary file, which is not left behind empty.
    <Fact>
    Public Sub ACapturedWebPageLeavesNoEmptyTempFile()
        Dim page As String = Serve("<html><head><title>Kept</title></head><body><p>Hello</p></body></html>")
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       Environment.SetEnvironmentVariable("VELRITO_BROWSER_PAGES", page & " Kept")
                       Try
                           f.btnFirefoxToMHT.PerformClick()
                       Finally
                           Environment.SetEnvironmentVariable("VELRITO_BROWSER_PAGES", Nothing)
                       End Try
                       Dim sName As String = Rows("SELECT file_name FROM BinaryFileInfo")
                       Assert.StartsWith("tmp", sName)
                       Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), sName & ".tmp")))
                   End Sub)
    End Sub

    ' Scan opens the scanner form on the stand-in's one source; each format scans a page into the temp
    ' folder and imports it into the selected folder. The last page is then turned, flipped and removed.
    ' With no source listed, Scan says so. A scanner saved before, other than the first listed, stays saved.
    ' The scanner has its interface flag, bit depth and resolution when it starts scanning.
    <Fact>
    Public Sub ScannedPagesAreImportedIntoTheSelectedFolder()
        VelriTo.My.MySettings.Default.TWAINDevice = "Second Scanner"
        RunProgram(Sub(f)
                       ClickNode(f, Node(f, "~ Unfiled Documents"))
                       Dim sc As ScannerForm = Nothing
                       Dim settings As New List(Of String)
                       Messages.Clear()
                       For Each opt As String In {"optBMP", "optJPEG", "optPNG", "optTIFF", "optPDF"}
                           f.btnScan.PerformClick()
                           sc = CType(Member(f, "fScannerForm"), ScannerForm)
                           Assert.Equal("Blank Page Scanner", String.Join(",", From i In sc.lbTwainDevices.Items.Cast(Of Object)() Select CStr(i.Value)))
                           Assert.Equal("Second Scanner", VelriTo.My.MySettings.Default.TWAINDevice)
                           sc.txtFileName.Text = "page"
                           Dim radio As Control = CType(Member(sc, opt), Control)
                           radio.GetType().GetProperty("Checked").SetValue(radio, True)
                           sc.chkIfShowUI.CheckState = CheckState.Checked
                           Dim twain As Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain = sc.DynamicDotNetTwain1
                           AddHandler twain.OnPreTransfer, Sub() settings.Add(twain.IfShowUI & " " & twain.BitDepth & " " & twain.Resolution)
                           sc.btnBeginScan.PerformClick()
                           Assert.False(f.ElModalBox1.IsShowing)
                       Next
                       Assert.Equal(Enumerable.Repeat("True 32 600", 5), settings)
                       Dim magic As String = String.Join(",", From r As DataGridViewRow In f.GridFiles.Rows Order By CStr(r.Cells(4).Value)
                                                              Select CStr(r.Cells(4).Value) & Encoding.GetEncoding(28591).GetString(Blob("SELECT document_blob FROM BinaryFileInfo WHERE id = " & CStr(r.Cells(0).Value)), 0, 2))
                       Assert.True(magic = ".bmpBM,.jpg" & ChrW(&HFF) & ChrW(&HD8) & ",.pdf%P,.png" & ChrW(&H89) & "P,.tifII", magic & " / " & Rows("SELECT title FROM BinaryFileInfo") & " / " & String.Concat(Messages))
                       For Each b As Draterio.Windows.Forms.v1.EntryLib.ELButton In {sc.cmdRotateLeft, sc.cmdRotateRight, sc.btnFlip}
                           b.PerformClick()
                           Assert.Equal(1, sc.dynamicDotNetTwainView.HowManyImagesInBuffer)
                       Next
                       sc.btnRemoveCurrent.PerformClick()
                       Assert.Equal(0, sc.DynamicDotNetTwain1.HowManyImagesInBuffer + sc.dynamicDotNetTwainView.HowManyImagesInBuffer)
                       f.btnScan.PerformClick()
                       sc = CType(Member(f, "fScannerForm"), ScannerForm)
                       sc.lbTwainDevices.Items.Clear()
                       sc.txtFileName.Text = "page"
                       Messages.Clear()
                       sc.btnBeginScan.PerformClick()
                       Assert.Equal("No TWAIN Device: TWAIN Device not found", Messages.Single())
                   End Sub)
    End Sub

    ' About shows the version and the EULA; Version Information and, for a newer version on the
    ' (127.0.0.1) version file, Updates open as windows; the same version gives the up-to-date notice;
    ' a version file that does not answer ends in the Check for Updates error message; Help hands Help.chm to xdg-open.
    <Fact>
    Public Sub HelpMenuShowsAboutVersionsAndUpdates()
        Dim shown As New List(Of String)
        Dim newer As String = Serve("9.99"), same As String = Serve(_gVersion)
        sVersionInfo = Serve("<html><body>What is new</body></html>")
        RunProgram(Sub(f)
                       f.AboutToolStripMenuItem.PerformClick()
                       Dim about As AboutBox1 = CType(Member(f, "fAbout"), AboutBox1)
                       Assert.True(RunUntil(Function() about.lblVersion.Text = "Version: " & _gVersion))
                       Assert.StartsWith("End-User Licence Agreement", about.TextBoxDescription.Text)
                       about.OKButton.PerformClick()
                       Assert.False(f.ElModalBox1.IsShowing)
                       Using closer As Timer = CloseWindows(shown, "VersionInfo", "Updates")
                           f.VersionInformationToolStripMenuItem.PerformClick()
                           sVersion = newer
                           f.CheckForUpdatesToolStripMenuItem.PerformClick()
                       End Using
                       sVersion = same
                       f.CheckForUpdatesToolStripMenuItem.PerformClick()
                       Assert.Equal("Your version is the most recent version.", f.NlAlert1.Items(1).DescriptionText)
                       sVersion = "http://127.0.0.1:9/CurrentVersion.txt"
                       Messages.Clear()
                       f.CheckForUpdatesToolStripMenuItem.PerformClick()
                       Assert.Contains("System.Net.WebException", Messages.Single())
                       f.HelpToolStripMenuItem.PerformClick()
                   End Sub)
        Assert.Equal({"VersionInfo: Version Information", "Updates: A newer version than the one you currently have is available."}, shown)
    End Sub

    ' Check for Updates runs again and again in one session: three checks in a row against the
    ' same version file each give the up-to-date notice.
    <Fact>
    Public Sub UpdatesAreCheckedThreeTimesInARow()
        sVersion = Serve(_gVersion)
        RunProgram(Sub(f)
                       For n As Integer = 1 To 3
                           f.NlAlert1.Items(1).DescriptionText = ""
                           f.CheckForUpdatesToolStripMenuItem.PerformClick()
                           Assert.Equal("Your version is the most recent version.", f.NlAlert1.Items(1).DescriptionText)
                       Next
                   End Sub)
    End Sub

    ' Exit asks first; answered Yes, it removes the database's temp folder and the program ends.
    <Fact>
    Public Sub ExitConfirmsAndRemovesTheTempFolder()
        Dim temp As String = Nothing
        RunProgram(Sub(f)
                       temp = _tempPath
                       File.WriteAllText(temp & "opened.txt", "x")
                       Messages.Clear()
                       f.btnExit.PerformClick()
                   End Sub)
        Assert.Equal("Exit: Are you sure you want to close the application?", Messages.Single())
        Assert.False(Directory.Exists(temp))
    End Sub

End Class
