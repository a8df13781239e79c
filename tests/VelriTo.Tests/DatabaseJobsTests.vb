Imports System.Reflection
Imports VelriTo
Imports VistaDB.Provider
Imports Xunit

''' <summary>
''' Helpers of the database jobs' tests: databases at the current schema, the program started as a
''' user starts it, and the file and folder dialogs answered with a chosen path.
''' </summary>
Friend Module Jobs

    Private Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>A new database from the template, taken to the current schema, with its own DBGUID.</summary>
    Friend Function UpgradedDatabase() As String
        Dim sDB As String = NewDatabase()
        modConnectionString._gCN = sDB
        _SQLEdition = SQLDatabaseType.VistaDB
        Using answer As Timer = AnswerMessageBoxes()
            UpgradeDB(GetDBVersion())
        End Using
        RunSql(sDB, "UPDATE DatabaseInfo SET DBGUID = @p0 WHERE id = 1", Guid.NewGuid().ToString())
        Return sDB
    End Function

    ''' <summary>Runs SQL on a database file with @p0, @p1... as its values.</summary>
    Friend Function RunSql(ByVal sDB As String, ByVal sSQL As String, ByVal ParamArray values As Object()) As DataTable
        Dim t As New DataTable
        Using cn As New VistaDBConnection(New VistaDBConnectionStringBuilder With {.DataSource = sDB}.ConnectionString)
            Using cmd As New VistaDBCommand(sSQL, cn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Using a As New VistaDBDataAdapter(cmd)
                    a.Fill(t)
                End Using
            End Using
        End Using
        Return t
    End Function

    Friend Function Value(ByVal sDB As String, ByVal sSQL As String) As String
        Return CStr(RunSql(sDB, sSQL).Rows(0)(0))
    End Function

    Friend Sub AddFolder(ByVal sDB As String, ByVal sName As String)
        RunSql(sDB, "INSERT INTO Categories (parent_id, node_text, node_image_index) VALUES (0, @p0, 0)", sName)
    End Sub

    Friend Function Folders(ByVal f As MainForm) As String
        Return String.Join(",", From n In f.NlTreeView1.Nodes.Cast(Of Object)() Select CStr(n.Text))
    End Function

    Friend Function NewDirectory() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "VelriTo" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>Sets the recent-database slots MRU1.. to these paths and empties the rest.</summary>
    Friend Sub Recent(ByVal ParamArray sPaths As String())
        For n As Integer = 1 To 10
            VelriTo.My.MySettings.Default("MRU" & n) = If(n <= sPaths.Length, sPaths(n - 1), "")
        Next
    End Sub

    ''' <summary>
    ''' Starts the main window as AppMgr.Main does (the default instance the program's classes
    ''' reach) and takes it through the splash and the trial's key form to the database given.
    ''' </summary>
    Friend Function Start(ByVal sDB As String) As MainForm
        Messages.Clear()
        modConnectionString._gCN = sDB
        Dim f As MainForm = VelriTo.My.MyProject.Forms.MainForm
        f.Show()
        Assert.True(RunUntil(Function() Member(f, "fSplash") IsNot Nothing))
        GetType(Control).GetMethod("OnClick", Hidden).Invoke(Member(Member(f, "fSplash"), "lblTitle"), New Object() {EventArgs.Empty})
        Assert.True(RunUntil(Function() Member(f, "fLicenseKeyForm") IsNot Nothing))
        CType(Member(f, "fLicenseKeyForm"), LicenseKeyForm).btnClose.PerformClick()
        Assert.True(Not File.Exists(sDB) OrElse f.lblDatabaseLocation.Text = sDB, String.Join(" | ", Messages))
        Return f
    End Function

    ''' <summary>The path the next file or folder dialog returns; Nothing cancels a file dialog.</summary>
    Friend Chosen As String = ""

    ''' <summary>Answers every open or folder dialog with Chosen.</summary>
    Friend Function AnswerDialogs() As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name <> "DialogForm" Then Continue For
                                   Dim owner As Object = f.GetType().GetField("owner", Hidden).GetValue(f)
                                   If TypeOf owner Is FileDialog Then
                                       ' Not while Mono's thread still reads the folder: it fails on a dialog closed before it ends.
                                       Dim vfs As Object = GetType(FileDialog).GetField("vfs", Hidden).GetValue(owner)
                                       Dim reader As Threading.Thread = CType(vfs.GetType().GetField("worker", Hidden).GetValue(vfs), Threading.Thread)
                                       If reader Is Nothing OrElse reader.IsAlive Then Continue For
                                       If Chosen Is Nothing Then f.CancelButton.PerformClick() : Continue For
                                       CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(owner), Control).Text = Chosen
                                   Else
                                       CType(owner, FolderBrowserDialog).SelectedPath = Chosen
                                   End If
                                   f.AcceptButton.PerformClick()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

End Module

Public Class DatabaseJobsTests
    Implements IDisposable

    Private ReadOnly answer As Timer = AnswerMessageBoxes()
    Private ReadOnly dialogs As Timer = AnswerDialogs()

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As MainForm In Application.OpenForms.OfType(Of MainForm)().ToList()
            f.Close()
        Next
        answer.Dispose()
        dialogs.Dispose()
    End Sub

    ' At start the chooser lists the recent databases: a missing one is reported and removed, a
    ' present one opens and goes first in the list.
    <Fact>
    Public Sub ChooserAtStartDropsAMissingRecentDatabaseAndOpensAnother()
        Dim sDB As String = UpgradedDatabase()
        Recent(sDB & ".gone", sDB)
        Dim f As MainForm = Start(sDB & ".gone")
        Dim chooser As DatabaseNotFound = CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound)
        chooser.lbSQLDatabases.SelectedItem = chooser.lbSQLDatabases.Items(1)
        chooser.btnClose.PerformClick()
        Assert.Contains(Messages, Function(m) m.StartsWith("Database not found: "))
        Assert.Equal(sDB, VelriTo.My.MySettings.Default.MRU1)
        chooser.lbSQLDatabases.SelectedItem = chooser.lbSQLDatabases.Items(1)
        chooser.btnClose.PerformClick()
        Assert.Null(Member(f, "fDatabaseNotFound"))
        Assert.Equal(sDB, f.lblDatabaseLocation.Text)
        Assert.Equal("~ Unfiled Documents", Folders(f))
    End Sub

    ' <Browse...> cancelled on a first start (no database saved) opens nothing and saves no path.
    <Fact>
    Public Sub BrowseCancelledWithNoSavedDatabaseOpensNothing()
        VelriTo.My.MySettings.Default.ConnectionString = ""
        Recent()
        Dim f As MainForm = Start(Path.Combine(NewDirectory(), "gone.vdb4"))
        Dim chooser As DatabaseNotFound = CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound)
        Chosen = Nothing
        chooser.btnClose.PerformClick()
        Chosen = ""
        Assert.Same(chooser, Member(f, "fDatabaseNotFound"))
        Assert.Equal("", VelriTo.My.MySettings.Default.ConnectionString)
    End Sub

    ' The Open DB button shows the chooser; browsing opens another database, which its drop-down
    ' menu then lists first.
    <Fact>
    Public Sub OpenDBButtonBrowsesToAnotherDatabase()
        Dim sA As String = UpgradedDatabase(), sB As String = UpgradedDatabase()
        Recent()
        Dim f As MainForm = Start(sA)
        f.btnOpenDatabase.PerformClick()
        Chosen = sB
        CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound).btnClose.PerformClick()
        Assert.Equal(sB, f.lblDatabaseLocation.Text)
        f.btnOpenDatabase.ShowDropDown()
        Assert.True(f.ContextMenuStrip_OpenDB.Visible)
        Assert.Equal(sB & "|" & sA & "|", f.MRUItem1.Text & "|" & f.MRUItem2.Text & "|" & f.MRUItem3.Text)
        f.ContextMenuStrip_OpenDB.Close()
    End Sub

    ' Recent items 4 to 9 open their database like items 1 to 3; a missing one is reported and removed.
    <Fact>
    Public Sub RecentItemFourOpensItsDatabaseOrDropsAMissingOne()
        Dim sA As String = UpgradedDatabase(), sB As String = UpgradedDatabase()
        Recent(sA & ".1", sA & ".2", sB)
        Dim f As MainForm = Start(sA)
        Assert.Equal(sB, f.MRUItem4.Text)
        f.MRUItem4.PerformClick()
        Assert.Equal(sB, f.lblDatabaseLocation.Text)
        Assert.Equal(sA & ".2", f.MRUItem4.Text)
        f.MRUItem4.PerformClick()
        Assert.Contains(Messages, Function(m) m.StartsWith("Database Not Found: "))
        Assert.Equal(sB & "|" & sA & "|" & sA & ".1|", f.MRUItem1.Text & "|" & f.MRUItem2.Text & "|" & f.MRUItem3.Text & "|" & f.MRUItem4.Text)
        Assert.Equal(sB, modConnectionString._gCN)
    End Sub

    ' The chooser's New leads to Dialog1: a new database from the template, upgraded on opening,
    ' with its own DBGUID. Making it again under the same name asks before overwriting it.
    <Fact>
    Public Sub NewDatabaseIsMadeFromTheTemplateAndOpened()
        Dim sFolder As String = NewDirectory()
        Dim f As MainForm = Start(Path.Combine(sFolder, "gone.vdb4"))
        Dim chooser As DatabaseNotFound = CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound)
        chooser.rbNew.PerformClick()
        chooser.btnClose.PerformClick()
        For Each sButton As String In {"chooser", "btnCreateNewDB"}
            If sButton = "btnCreateNewDB" Then f.btnCreateNewDB.PerformClick()
            Dim d As Dialog1 = CType(Member(f, "fDialog1"), Dialog1)
            d.txtDatabaseFolder.Text = sFolder
            d.txtDatabaseName.Text = "Home"
            d.ElButton1.PerformClick()
        Next
        Dim sNew As String = sFolder & "\Home.vdb4"
        Assert.Contains(Messages, Function(m) m.StartsWith("Warning!: This database already exists."))
        Assert.Equal(sNew, modConnectionString._gCN)
        Assert.Equal(sNew, f.lblDatabaseLocation.Text)
        Assert.Equal("2.20", Value(sNew, "SELECT DBVersion FROM DatabaseInfo"))
        Guid.Parse(Value(sNew, "SELECT DBGUID FROM DatabaseInfo"))
        Assert.Null(Member(f, "fDialog1"))
    End Sub

    ' Dialog1 on the name of a database that exists, answered No to overwriting: that file keeps
    ' its DBGUID and the open database stays open.
    <Fact>
    Public Sub NewDatabaseDeclinedOverAnExistingOneLeavesItAlone()
        Dim sDB As String = UpgradedDatabase(), sFolder As String = NewDirectory()
        Dim sHome As String = Path.Combine(sFolder, "Home.vdb4")
        File.Copy(UpgradedDatabase(), sHome)
        Dim sGuid As String = Value(sHome, "SELECT DBGUID FROM DatabaseInfo")
        Dim f As MainForm = Start(sDB)
        f.btnCreateNewDB.PerformClick()
        Dim d As Dialog1 = CType(Member(f, "fDialog1"), Dialog1)
        d.txtDatabaseFolder.Text = sFolder
        d.txtDatabaseName.Text = "Home"
        answer.Stop()
        Using no As New Timer With {.Interval = 200}
            AddHandler no.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(b) b.GetType().Name = "MessageBoxForm").ToList()
                                        Messages.Add(box.Text)
                                        box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "No").PerformClick()
                                    Next
                                End Sub
            no.Start()
            d.ElButton1.PerformClick()
        End Using
        answer.Start()
        Assert.Contains("Warning!", Messages)
        Assert.Equal(sGuid, Value(sHome, "SELECT DBGUID FROM DatabaseInfo"))
        Assert.Equal(sDB, modConnectionString._gCN)
        Assert.Equal(sDB, f.lblDatabaseLocation.Text)
    End Sub

    ' Backup asks for a folder when none is set, keeps it in the database and copies the open
    ' file there.
    <Fact>
    Public Sub BackupCopiesTheDatabaseToTheChosenFolder()
        Dim sDB As String = UpgradedDatabase(), sFolder As String = NewDirectory()
        Dim f As MainForm = Start(sDB)
        Chosen = sFolder
        f.BackupDatabaseToolStripMenuItem.PerformClick()
        Assert.Equal(sFolder, Value(sDB, "SELECT BackupLocation FROM DatabaseInfo"))
        Dim sBackup As String = Directory.GetFiles(sFolder).Single()
        Assert.Equal(File.ReadAllBytes(sDB), File.ReadAllBytes(sBackup))
        Assert.False(f.ElModalBox1.IsShowing)
    End Sub

    ' Restore refuses a file of another database (another DBGUID); its own backup replaces the
    ' open file, which reloads.
    <Fact>
    Public Sub RestoreTakesOnlyABackupOfTheSameDatabase()
        Dim sDB As String = UpgradedDatabase(), sOther As String = UpgradedDatabase()
        Dim sBackup As String = sDB & ".backup.vdb4"
        File.Copy(sDB, sBackup)
        AddFolder(sDB, "Later")
        Dim f As MainForm = Start(sDB)
        Assert.Equal("Later,~ Unfiled Documents", Folders(f))
        f.RestoreDatabaseFromBackupToolStripMenuItem.PerformClick()
        Dim restore As RestoreFromBackup = CType(Member(f, "fRestoreFromBackup"), RestoreFromBackup)
        Chosen = sOther
        restore.btnSelect.PerformClick()
        Assert.Contains(Messages, Function(m) m.StartsWith("Database Mismatch: "))
        Assert.False(restore.btnRestore.Enabled)
        Chosen = sBackup
        restore.btnSelect.PerformClick()
        restore.btnRestore.PerformClick()
        Assert.Equal("~ Unfiled Documents", Folders(f))
        Assert.False(f.ElModalBox1.IsShowing)
    End Sub

    ' Clone refuses a name of 4 characters, then copies the open database with its folders under
    ' the typed name and a new DBGUID and goes on with the copy.
    <Fact>
    Public Sub CloneCopiesTheDatabaseUnderANewGUID()
        Dim sDB As String = UpgradedDatabase(), sFolder As String = NewDirectory()
        AddFolder(sDB, "Projects")
        Dim f As MainForm = Start(sDB)
        f.CopyDatabaseToolStripMenuItem.PerformClick()
        Dim clone As CloneDB = CType(Member(f, "fCloneDB"), CloneDB)
        clone.txtDatabaseFolder.Text = sFolder
        clone.txtDatabaseName.GetTextBox().Text = "Abcd"
        clone.ElButton1.PerformClick()
        Assert.Contains(Messages, Function(m) m.StartsWith("Invalid Database Name: "))
        Assert.Empty(Directory.GetFiles(sFolder))
        clone.txtDatabaseName.GetTextBox().Text = "Copy1"
        clone.ElButton1.PerformClick()
        Dim sClone As String = Path.Combine(sFolder, "Copy1.vdb4")
        Assert.Equal(sClone, Path.GetFullPath(modConnectionString._gCN.Replace("\", "/")))
        Assert.NotEqual(Value(sDB, "SELECT DBGUID FROM DatabaseInfo"), Value(sClone, "SELECT DBGUID FROM DatabaseInfo"))
        Assert.Equal("Projects", Value(sClone, "SELECT node_text FROM Categories WHERE parent_id = 0 ORDER BY id DESC"))
        Assert.Null(Member(f, "fCloneDB"))
    End Sub

    ' Clone onto a database that exists, its name typed with the extension, asks first and puts a
    ' copy of the open database with its folders in its place.
    <Fact>
    Public Sub CloneOverAnExistingDatabaseCopiesTheOpenOne()
        Dim sDB As String = UpgradedDatabase(), sFolder As String = NewDirectory()
        AddFolder(sDB, "Projects")
        Dim sClone As String = Path.Combine(sFolder, "Copy1.vdb4")
        File.WriteAllBytes(sClone, VelriTo.My.Resources.MyDocumentsDB)
        Dim f As MainForm = Start(sDB)
        f.CopyDatabaseToolStripMenuItem.PerformClick()
        Dim clone As CloneDB = CType(Member(f, "fCloneDB"), CloneDB)
        clone.txtDatabaseFolder.Text = sFolder
        clone.txtDatabaseName.GetTextBox().Text = "Copy1.vdb4"
        clone.ElButton1.PerformClick()
        Assert.Contains(Messages, Function(m) m.StartsWith("Warning!: This database already exists."))
        Assert.Equal(sClone, Path.GetFullPath(modConnectionString._gCN.Replace("\", "/")))
        Assert.Equal("Projects", Value(sClone, "SELECT node_text FROM Categories WHERE parent_id = 0 ORDER BY id DESC"))
        Assert.Equal(New String() {sClone}, Directory.GetFiles(sFolder))
    End Sub

    ' Compact packs the open file behind Form2's progress bar, gives back the space of deleted
    ' rows and shows the new size.
    <Fact>
    Public Sub CompactGivesBackTheSpaceOfDeletedRows()
        Dim sDB As String = UpgradedDatabase()
        RunSql(sDB, "INSERT INTO ExcludedWords (the_word_to_avoid) VALUES (@p0)", New String("x"c, 200))
        RunSql(sDB, "UPDATE ExcludedWords SET the_word_to_avoid = @p0", New String("y"c, 2000000))
        RunSql(sDB, "DELETE FROM ExcludedWords")
        Dim lBefore As Long = New FileInfo(sDB).Length
        Dim f As MainForm = Start(sDB)
        f.CompactDatabaseToolStripMenuItem.PerformClick()
        Dim form2 As Form2 = CType(Member(f, "fForm2"), Form2)
        form2.btnPack.PerformClick()
        Assert.Equal(100, form2.packProgressBar.Value)
        Assert.Null(Member(f, "fForm2"))
        Assert.InRange(New FileInfo(sDB).Length, 1, lBefore \ 2)
        Assert.Equal(ConvertSize(New FileInfo(sDB).Length) & " | ", f.lblDBSize.Text)
        Assert.Equal("~ Unfiled Documents", Folders(f))
    End Sub

    ' Purge deletes the documents, folders and tags, keeps the root folder and packs the file.
    <Fact>
    Public Sub PurgeLeavesOnlyTheRootFolder()
        Dim sDB As String = UpgradedDatabase()
        AddFolder(sDB, "Projects")
        RunSql(sDB, "INSERT INTO Tags (TagName) VALUES ('Alpha')")
        Dim f As MainForm = Start(sDB)
        f.PurgeDatabaseToolStripMenuItem.PerformClick()
        CType(Member(f, "fForm2"), Form2).btnPack.PerformClick()
        Assert.Contains(Messages, Function(m) m.Contains("Are you certain you want to purge this Database?"))
        Assert.Equal("~ Unfiled Documents", Folders(f))
        Assert.Equal("1,0", Value(sDB, "SELECT COUNT(*) FROM Categories") & "," & Value(sDB, "SELECT COUNT(*) FROM Tags"))
        Assert.Null(Member(f, "fForm2"))
    End Sub

    ' Encrypt closes the open database, writes it as .enc with the password and deletes the
    ' plain file when asked.
    <Fact>
    Public Sub EncryptClosesTheDatabaseAndReplacesItWithTheEncFile()
        Dim sDB As String = UpgradedDatabase()
        Dim f As MainForm = Start(sDB)
        f.btnEncryptDB.PerformClick()
        Dim enc As frmEncrypt = CType(Member(f, "fEncrypt"), frmEncrypt)
        enc.tbPass.Text = "password1"
        enc.tbPassAgain.Text = "password1"
        enc.chkDeleteFile.Checked = True
        enc.bEncrypt.PerformClick()
        Assert.Contains("Finished: The encryption completed successfully.", Messages)
        Assert.False(File.Exists(sDB))
        Assert.True(File.Exists(sDB.Replace(".vdb4", ".enc")))
        Assert.Equal(0, f.NlTreeView1.Nodes.Count)
        Assert.False(f.ElModalBox1.IsShowing)
    End Sub

    ' An .enc chosen at start asks for its password: a wrong one is refused and writes nothing;
    ' with the right one the database comes back and opens.
    <Fact>
    Public Sub EncryptedDatabaseChosenAtStartOpensOnlyWithItsPassword()
        Dim sDB As String = UpgradedDatabase(), sEnc As String = sDB.Replace(".vdb4", ".enc")
        AddFolder(sDB, "Secret")
        Dim routines As New EncryptionRoutines
        routines.Initialise(routines.GenerateHash("password1"))
        routines.TransformFile(sDB, sEnc, True)
        File.Delete(sDB)
        Dim f As MainForm = Start(sDB)
        Chosen = sEnc
        For Each sPassword As String In {"password2", "password1"}
            If sPassword = "password1" Then f.btnOpenDatabase.PerformClick()
            CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound).btnClose.PerformClick()
            Dim dec As frmEncrypt = CType(Member(f, "fEncrypt"), frmEncrypt)
            dec.tbPass.Text = sPassword
            dec.bEncrypt.PerformClick()
            Assert.Equal(sPassword = "password1", File.Exists(sDB))
        Next
        Assert.Contains(Messages, Function(m) m.StartsWith("Incorrect Password: "))
        Assert.Equal(sDB, f.lblDatabaseLocation.Text)
        Assert.Equal("Secret,~ Unfiled Documents", Folders(f))
    End Sub

    ' An .enc kept in a folder whose name holds ".enc" comes back beside itself and opens.
    <Fact>
    Public Sub EncryptedDatabaseInAFolderNamedDotEncOpens()
        Dim sDB As String = Path.Combine(Directory.CreateDirectory(Path.Combine(NewDirectory(), "Vault.enc")).FullName, "db.vdb4")
        File.Move(UpgradedDatabase(), sDB)
        AddFolder(sDB, "Secret")
        Dim routines As New EncryptionRoutines
        routines.Initialise(routines.GenerateHash("password1"))
        routines.TransformFile(sDB, Path.ChangeExtension(sDB, ".enc"), True)
        File.Delete(sDB)
        Dim f As MainForm = Start(sDB)
        Chosen = Path.ChangeExtension(sDB, ".enc")
        CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound).btnClose.PerformClick()
        Dim dec As frmEncrypt = CType(Member(f, "fEncrypt"), frmEncrypt)
        dec.tbPass.Text = "password1"
        dec.bEncrypt.PerformClick()
        Assert.Equal(sDB, f.lblDatabaseLocation.Text)
        Assert.Equal("Secret,~ Unfiled Documents", Folders(f))
    End Sub

    ' The settings tab's size rule, PDF size and parse warning, and version control, are kept in
    ' the database and shown again at the next start.
    <Fact>
    Public Sub SettingsAndVersionControlAreKeptInTheDatabase()
        Dim sDB As String = UpgradedDatabase()
        Dim f As MainForm = Start(sDB)
        f.SetMaximumFileSizeToolStripMenuItem.PerformClick()
        f.rbPreventMaxFileSize.PerformClick()
        f.TrackBar1.Value = 20
        f.TrackBarPDFSize.Value = 12
        f.chkWarnOnParsingFailure.Checked = True
        f.btnSaveExitMaxFileSize.PerformClick()
        Assert.Equal("Version Control: Off", f.lblVersionControl.Text)
        f.UseVersionControlToolStripMenuItem.PerformClick()
        f.Close()
        f = Start(sDB)
        Assert.True(f.rbPreventMaxFileSize.Checked)
        Assert.Equal("20,12,True", f.TrackBar1.Value & "," & f.TrackBarPDFSize.Value & "," & f.chkWarnOnParsingFailure.Checked)
        Assert.Equal("Version Control: On", f.lblVersionControl.Text)
    End Sub

    ' A PDF size typed in its box beyond the slider's 100 is kept, and at the next start the
    ' database still opens with its folders.
    <Fact>
    Public Sub APDFSizeAboveTheSlidersRangeIsKeptAndTheDatabaseOpens()
        Dim sDB As String = UpgradedDatabase()
        AddFolder(sDB, "Projects")
        Dim f As MainForm = Start(sDB)
        f.SetMaximumFileSizeToolStripMenuItem.PerformClick()
        f.txtMaxPDFSize.Text = "150"
        f.btnSaveExitMaxFileSize.PerformClick()
        f.Close()
        f = Start(sDB)
        Assert.Equal("150,Projects,~ Unfiled Documents", f.TrackBarPDFSize.Value & "," & Folders(f))
    End Sub

    ' A click on the parse warning's box takes effect at once, before the settings are saved.
    <Fact>
    Public Sub AClickOnTheParseWarningBoxTakesEffectAtOnce()
        Dim f As MainForm = Start(UpgradedDatabase())
        f.SetMaximumFileSizeToolStripMenuItem.PerformClick()
        For i As Integer = 1 To 2
            ClickControl(f.chkWarnOnParsingFailure)
            Assert.Equal(f.chkWarnOnParsingFailure.Checked, modCommon._WarnOnParseFailure)
        Next
    End Sub

    ' Import Tags lists the tags of the database chosen and adds those the open one lacks.
    <Fact>
    Public Sub ImportTagsAddsTheTagsTheOpenDatabaseLacks()
        Dim sDB As String = UpgradedDatabase(), sOther As String = UpgradedDatabase()
        RunSql(sDB, "INSERT INTO Tags (TagName) VALUES ('Alpha')")
        RunSql(sOther, "INSERT INTO Tags (TagName) VALUES ('Alpha')")
        RunSql(sOther, "INSERT INTO Tags (TagName) VALUES ('Beta')")
        Dim f As MainForm = Start(sDB)
        Chosen = sOther
        f.ImportTagsFromAnotherDatabaseToolStripMenuItem.PerformClick()
        Dim import As ImportTags = CType(Member(f, "fImportTags"), ImportTags)
        Assert.True(RunUntil(Function() import.lbTags.Items.Count = 2))
        import.chkSelectAll.Checked = True
        import.btnImport.PerformClick()
        Assert.Equal("Alpha,Beta", String.Join(",", From r In RunSql(sDB, "SELECT TagName FROM Tags ORDER BY TagName").Rows.Cast(Of DataRow)() Select r(0)))
        Assert.Null(Member(f, "fImportTags"))
    End Sub

End Class
