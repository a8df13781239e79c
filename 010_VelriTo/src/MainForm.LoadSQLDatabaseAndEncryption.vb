' Opens the current database into the main form and handles the encrypt and decrypt round trip for
' a local database file. LoadSQLDatabase picks a VistaDB or SQL Server helper by _SQLEdition and
' upgrades the schema when the stored version differs from _gCurrentDBVersion. It then copies the
' DatabaseInfo settings into the form's fields and controls and fills the tree and grids, unless
' the path in _gCN ends in .enc, when it hands off to ShowDecryptionForm. frmEncrypt runs inside
' ElModalBox1 and reports back through three events. CloseDatabase unbinds and disables the views,
' EncryptionCompleted switches _gCN to the .vdb4 file and reloads, and CloseClicked closes the box
' and runs CheckForConnection, which enables the views only for an existing file with the expected
' extension.
Imports System.Data.SqlClient
Imports System.IO
Imports VistaDB
Imports VistaDB.Diagnostic
Imports Bytescout.Document
Imports VistaDB.Provider
Imports System.Data.SqlClient.SqlConnection

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads one database in a fixed order: UI reset, schema check, settings from DatabaseInfo,
    ''' then tree and grids. Every exception inside the Try is swallowed, so a failed connection
    ''' leaves the form empty rather than raising.
    ''' </summary>
    Friend Sub LoadSQLDatabase()
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Dim dblMDFSize As Long = 0
        Dim strDBSize As String = ""
        '
        '   Hide My Diaries Tab by Default.
        '
        Me.ElTab2.TabPages(2).Visible = False

        ' The file properties grid is shown only for the Enterprise or Pro edition flags.
        If _EnterpriseVersion = True Or _ProVersion = True Then
            GridFiles_Properties.Visible = True
        Else
            GridFiles_Properties.Visible = False
        End If
        '
        '       set the global database name from the connection string, this is used by the file uploader / downloader
        '
        _dbName = GetDBNameFromConnectionString(_ServerCN)
        '
        '   setup an entry for the temp directory
        '
        _tempPath = Path.Combine(Path.GetTempPath(), "tempfiles") & Path.DirectorySeparatorChar
        ' Each database gets its own temp folder, e.g. a database name of Docs gives
        ' tempfiles\Docs\ in the system's temp folder.
        _tempPath = _tempPath & _dbName & Path.DirectorySeparatorChar
        If System.IO.Directory.Exists(_tempPath) = False Then
            '
            '   if not create the temp directory
            '
            IO.Directory.CreateDirectory(_tempPath)
        End If

        ' The selection list starts empty on each load, so keys picked in a previously opened
        ' database do not carry over.
        _SelectedPKIDS = New ArrayList
        Try
            If _traceIt = True Then
                Tracer(Nothing)
            End If

            ' The grid is cleared before connecting, so rows from the previous database are not
            ' shown while the new one loads.
            ClearBinaryFileInfo()
            GridFiles.DataSource = Nothing
            GridFiles.DoRefresh()
            ShowFormProgress()
            UpdateFormProgressMessage("Establishing Connection To Database", "Connecting...", _dbName, "Please wait...", My.Resources.Analyzing)
            ' sql is typed Object, so every call on it is late-bound. Both helper classes must
            ' expose ConnectionString, DBLookUp and GetDataSet. Late binding ignores case, so
            ' DBLookup and DBLookUp reach the same member.
            Dim sql As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sql = New VistaDBSQLText
                sql.ConnectionString = _gCN
            Else
                sql = New SQLServer
                sql.ConnectionString = _cnSQLServer
            End If
            Dim sCurrentDBVersion As String = sql.DBLookUp("DBVersion", "DatabaseInfo", "id =1", "")
            ' The version stored in row id 1 is trimmed before it is compared with the version
            ' this build expects.
            If Trim(sCurrentDBVersion) <> _gCurrentDBVersion Then
                If fProgressStatus Is Nothing Then
                    fProgressStatus = New ProgressStatus
                End If
                ShowProgress(0, 0, "")
                fProgressStatus.HeaderText = "Upgrading Database Schema, please wait..."
                Application.DoEvents()
                Me.Refresh()
                ShowFormProgress()
                ' Only SQL Server databases are upgraded here. VistaDB files are upgraded through
                ' UpgradeDB in CheckForConnection.
                If _SQLEdition <> SQLDatabaseType.VistaDB Then
                    UpgradeSQLDB(sCurrentDBVersion, fProgressStatus)
                End If
                HideFormProgress()
                fProgressStatus.HeaderText = ""
                fProgressStatus.CurrentActionText = ""
            End If
            Dim ds As DataSet = sql.GetDataSet("Select * From DatabaseInfo")
            ' Each row overwrites the same fields and controls, so if DatabaseInfo holds several
            ' rows, the last one wins.
            For Each row As DataRow In ds.Tables(0).Rows
                _MaxFileSize = row("MaxFileSize")
                _PreventOrWarnOnMaxFileSize = row("MaxFileSizeSetting")
                ' Maximum must be set before Value, because a TrackBar throws when Value is
                ' outside Minimum..Maximum. A stored size above 500 raises Maximum to that size.
                Me.TrackBar1.Maximum = Math.Max(500, _MaxFileSize)
                Me.TrackBar1.Value = _MaxFileSize
                txtMaxFileSize.Text = _MaxFileSize.ToString
                ' The setting is a one-letter code: W warns, P prevents and A always adds. Any
                ' other value leaves the radio buttons as they were.
                If _PreventOrWarnOnMaxFileSize = "W" Then
                    rbWarnMaxFileSize.Checked = True
                ElseIf _PreventOrWarnOnMaxFileSize = "P" Then
                    rbPreventMaxFileSize.Checked = True
                ElseIf _PreventOrWarnOnMaxFileSize = "A" Then
                    rbAlwaysAdd.Checked = True
                End If
                chkWarnOnParsingFailure.Checked = row("WarnOnParseFailure")
                _WarnOnParseFailure = row("WarnOnParseFailure")
                '
                '   check the database version and update it if any new versions are available
                '
                If (Trim(row("DBVersion")) <> _gCurrentDBVersion) Then
                    ShowProgress("Checking For Database Schema Updates.  Please wait.", "")
                    If _SQLEdition <> SQLDatabaseType.VistaDB Then
                        UpgradeSQLDB(Trim(row("DBVersion")), fProgressStatus)
                    End If
                    fProgressStatus.HeaderText = ""
                    fProgressStatus.CurrentActionText = ""
                    HideFormProgress()
                End If
                _MaxPDFFileSize = row("MaxPDFSize")
                ' Same range rule as above, with the designer Maximum of 100.
                TrackBarPDFSize.Maximum = Math.Max(100, _MaxPDFFileSize)
                TrackBarPDFSize.Value = _MaxPDFFileSize
            Next
            ' With email tabs hidden, ElTab1 tab 4 is renamed, because the tabs beside it are
            ' gone.
            If chkHideEmailTabs.Checked = True Then
                Me.ElTab1.TabPages(1).Visible = False
                Me.ElTab1.TabPages(3).Visible = False
                Me.ElTab1.TabPages(4).Text = "Found Files"
                Me.ElTab5.TabPages(1).Visible = False
                Me.ElTab4.TabPages(1).Visible = False
            End If
            ' An encrypted file cannot be opened, so nothing else is loaded. Loading resumes
            ' through fEncrypt_EncryptionCompleted once the file has been decrypted.
            If FileExtensionOnlyFromFullPath(_gCN) = ".enc" Then
                ShowDecryptionForm()
            Else
                '
                '   init this as a bool var
                '
                _UseVersionControl = False
                ' Only the exact text True turns version control on. Anything else, including an
                ' empty result, counts as off.
                Dim bVersionControlOn As String = sql.DBLookup("VersionControl", "DatabaseInfo", "id=1", "")
                If bVersionControlOn = "True" Then
                    _UseVersionControl = True
                End If
                If bVersionControlOn = "True" Then
                    Me.UseVersionControlToolStripMenuItem.Text = "Turn Version Control Off"
                    lblVersionControl.Text = "Version Control: On"
                    _UseVersionControl = True
                    Me.ElTab2.TabPages(1).Visible = True
                    txtVersion.Visible = True
                Else
                    Me.UseVersionControlToolStripMenuItem.Text = "Turn Version Control On"
                    lblVersionControl.Text = "Version Control: Off"
                    _UseVersionControl = False
                    Me.ElTab2.TabPages(1).Visible = False
                    txtVersion.Visible = False
                End If
                '
                '   Get the Backup Location from the database
                '
                Try
                    ' If the lookup throws, the assignment never happens and the saved backup
                    ' location keeps its previous value.
                    My.Settings.VistaDBBackupLocation = sql.DBLookup("BackupLocation", "DatabaseInfo", "id = 1", "")
                    My.Settings.Save()
                Catch ex As Exception
                End Try
                UpdateFormProgressMessage("Connection To Database Established", "Loading Settings...", _dbName, "Please wait...", My.Resources.Analyzing)
                Application.DoEvents()
                PopulateTreeView(0)
                LoadAllGrids()
                Me.NlTreeView1.DoRefresh()
                Application.DoEvents()
            End If

            HideFormProgress()
            ' VistaDB shows the file path from _gCN, while SQL Server shows only the database name
            ' taken from the connection string.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                lblDatabaseLocation.Text = "Current Database: " & _gCN & " | "
                lblDBSize.Text = strDBSize & " | "
                lblDBSize.Visible = True
            Else
                lblDatabaseLocation.Text = "SQL Server: " & ExtractSqlDbNameFromConnectionString(CStr(_cnSQLServer)) & " | "
                lblDBSize.Visible = False

            End If
            Me.Refresh()


        Catch ex As Exception
        Finally
            ' Runs on success and on a swallowed failure alike, so the progress form never stays
            ' on screen.
            Me.Refresh()
            HideFormProgress()
            Application.DoEvents()
        End Try

    End Sub


    ''' <summary>
    ''' Marks the session as having started from an encrypted file. It then opens frmEncrypt with
    ''' False as its first argument, where btnEncryptDB_Click passes True. Errors while building or
    ''' showing the form are ignored.
    ''' </summary>
    Private Sub ShowDecryptionForm()
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Try
            Dim sExt As String = FileExtensionOnlyFromFullPath(_gCN)
            If sExt = ".enc" Then
                _bWasEncrypted = True
                fEncrypt = New frmEncrypt(False, _gCN)
                fEncrypt.RichTextBox1.Rtf = My.Resources.DecryptionPrompt
                ' A Form must have TopLevel set to False before it can be placed inside another
                ' control.
                fEncrypt.TopLevel = False
                Me.ElModalBox1.Show(Me, fEncrypt)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Counterpart of ShowDecryptionForm for the open database. No encryption prompt text exists.
    ''' </summary>
    Private Sub btnEncryptDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEncryptDB.Click
        If _traceIt Then Tracer(Nothing)
        fEncrypt = New frmEncrypt(True, _gCN)
        ' When frmEncrypt reports isOK as False, the box is not shown and the click does nothing
        ' more.
        If fEncrypt.isOK = False Then Exit Sub
        fEncrypt.TopLevel = False
        Me.ElModalBox1.Show(Me, fEncrypt)
    End Sub

    ''' <summary>
    ''' The open file is about to be encrypted, and maybe deleted: nothing shows or uses it any more.
    ''' </summary>
    Private Sub fEncrypt_CloseDatabase() Handles fEncrypt.CloseDatabase
        If _traceIt Then Tracer(Nothing)
        ' Every grid and the tree are unbound so nothing keeps reading the file while frmEncrypt
        ' works on it.
        GridFiles.DataSource = Nothing
        GridAllFiles.DataSource = Nothing
        GridEmail.DataSource = Nothing
        GridAllEmail.DataSource = Nothing
        NlTreeView1.DataSource = Nothing
        NlTreeView1.Nodes.Clear()
        ClearBinaryFileInfo()
        ' These controls stay disabled until CheckForConnection finds a usable file again.
        Me.NlTreeView1.Enabled = False
        Me.GridFiles.Enabled = False
        Me.ElTab2.Enabled = False
        Me.btnBackupDB.Enabled = False
    End Sub

    Private Sub fEncrypt_EncryptionCompleted() Handles fEncrypt.EncryptionCompleted
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        ' Only the file extension changes, e.g. C:\Docs\Files.enc becomes
        ' C:\Docs\Files.vdb4.
        Dim sDecryptedDBName As String = Path.ChangeExtension(_gCN, ".vdb4")
        ' _gCN switches only when the decrypted file really exists. Otherwise it keeps the .enc
        ' path, and the reload below is skipped.
        If File.Exists(sDecryptedDBName) Then
            _gCN = sDecryptedDBName
            My.Settings.ConnectionString = _gCN
            My.Settings.Save()
        End If
        My.Settings.ConnectionString = _gCN
        My.Settings.Save()

        '
        '   Hide Encryption Control
        '
        fEncrypt_CloseClicked()
        ' fEncrypt_CloseClicked has already run CheckForConnection. The full reload follows only
        ' when the file exists and is no longer marked .enc.
        If FileExtensionOnlyFromFullPath(_gCN) <> ".enc" And File.Exists(_gCN) Then
            LoadDatabase()
        End If
    End Sub

    Private Sub fEncrypt_CloseClicked() Handles fEncrypt.CloseClicked
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Try
            ' The box is closed before the hosted form. Setting the WithEvents field to Nothing
            ' detaches its handlers, so the next prompt builds a new instance.
            If Me.ElModalBox1.IsShowing Then
                Me.ElModalBox1.Close()
            End If
            fEncrypt.Close()
            fEncrypt = Nothing
        Catch ex As Exception

        End Try
        CheckForConnection()
    End Sub

    ''' <summary>
    ''' Returns True only when _gCN names an existing file with the extension for the current mode:
    ''' .vdb4 for local use, .mdf for SQL Server. It enables or disables the tree, grid, tab and
    ''' backup button to match, and upgrades the schema when its version differs.
    ''' </summary>
    Private Function CheckForConnection() As Boolean
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Dim bIsConnected As Boolean = False
        Dim bDBExists As Boolean = False
        Dim s As String = FileExtensionOnlyFromFullPath(_gCN)
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        If _bUseSQLServer = False Then
            Try
                bIsConnected = False
                ' VB's And evaluates both tests, so the extension is read even when the file is
                ' missing.
                If File.Exists(_gCN) And FileExtensionOnlyFromFullPath(_gCN) = ".vdb4" Then
                    Me.NlTreeView1.Enabled = True
                    Me.GridFiles.Enabled = True
                    Me.ElTab2.Enabled = True
                    Me.btnBackupDB.Enabled = True
                    ' If GetDBVersion or UpgradeDB throws, the exception is swallowed and the
                    ' function returns False, though the controls above stay enabled.
                    Dim sDBVersion = GetDBVersion()
                    If sDBVersion <> _gCurrentDBVersion Then
                        UpgradeDB(sDBVersion)
                    End If
                    bIsConnected = True
                Else
                    Me.NlTreeView1.Enabled = False
                    Me.GridFiles.Enabled = False
                    Me.ElTab2.Enabled = False
                    Me.btnBackupDB.Enabled = False
                    Exit Try
                End If
            Catch ex As Exception
            End Try

        Else
            '
            '   using SQL Database
            '
            Try
                If File.Exists(_gCN) Then
                    bDBExists = True
                End If
                bIsConnected = False
                ' For SQL Server files the views are enabled, but the backup button always stays
                ' disabled.
                If bDBExists = True And s = ".mdf" Then
                    Me.NlTreeView1.Enabled = True
                    Me.GridFiles.Enabled = True
                    Me.ElTab2.Enabled = True
                    Me.btnBackupDB.Enabled = False
                    Dim sDBVersion = GetDBVersion()
                    If sDBVersion <> _gCurrentDBVersion Then
                        UpgradeDB(sDBVersion)
                    End If
                    bIsConnected = True
                Else
                    Me.NlTreeView1.Enabled = False
                    Me.GridFiles.Enabled = False
                    Me.ElTab2.Enabled = False
                    Me.btnBackupDB.Enabled = False
                    Exit Try
                End If
            Catch ex As Exception
            End Try
        End If
        ' Any exception in either branch leaves bIsConnected False.
        Return bIsConnected
    End Function
End Class
