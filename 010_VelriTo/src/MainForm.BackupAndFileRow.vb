' Backs up the database file, stores the backup folder, tracks which file rows are selected in the
' files grid, turns version control on and off, saves a file's title and description, and opens
' the about, help and search dialogs. Child forms such as the progress, about and search forms get
' TopLevel set to False and are hosted in ElModalBox1, and their close handlers dismiss that box.
' Row selection is shared with other code through _SelectedRow, _GridPKID and _SelectedPKIDS,
' whose first slot is the id that the save and detail-loading code act on. Settings that must
' persist are written both to My.Settings and to the DatabaseInfo table.
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region " Backup menu options "
    ''' <summary>
    ''' Opens a folder picker seeded with the stored path. The dialog result is not checked, so
    ''' cancelling leaves SelectedPath at the seeded value, and that value is saved again if it is
    ''' not empty.
    ''' </summary>
    Private Sub ChooseBackupLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseBackupLocationToolStripMenuItem.Click
        Dim dialog As New Windows.Forms.FolderBrowserDialog

        dialog.SelectedPath = My.Settings.VistaDBBackupLocation
        dialog.ShowDialog()


        If dialog.SelectedPath.Length > 0 Then
            'update the settings file with the backup location
            My.Settings.VistaDBBackupLocation = dialog.SelectedPath
            My.Settings.Save()

            ' Declared As Object so the VistaDB and SQL Server helper classes can be called
            ' through the same late-bound members.
            Dim oSQL As Object = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQL = New VistaDBSQLText
                oSQL.ConnectionString = _gCN
            Else
                'SQL Server
                oSQL = New SQLServer
                oSQL.ConnectionString = _cnSQLServer
            End If
            ' Single quotes are doubled so the path can sit inside a SQL string literal, e.g.
            ' C:\Bob's becomes 'C:\Bob''s'.
            oSQL.ExecuteNonQuery("Update DatabaseInfo Set BackupLocation = '" & Replace(dialog.SelectedPath, "'", "''") & "'")
        End If
    End Sub

    ''' <summary>
    ''' Makes sure a backup folder exists, asks for confirmation, shows progress in the modal box,
    ''' then copies the database file to a timestamped name in that folder.
    ''' </summary>
    Private Sub BackupDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupDatabaseToolStripMenuItem.Click
        Dim strBackupFileName As String
        Dim intID As Integer
        Dim strTimeString As String

        ' If the stored folder is blank or missing, the location chooser runs first, reusing this
        ' event's arguments.
        If (My.Settings.VistaDBBackupLocation.Length = 0) Or Not Directory.Exists(My.Settings.VistaDBBackupLocation) Then
            ChooseBackupLocationToolStripMenuItem_Click(sender, e)
        End If

        Try
            ' Checked again because the chooser can still leave the location empty.
            If My.Settings.VistaDBBackupLocation.Length > 0 Then
                If MsgBox("Make a backup copy of the database?" & vbNewLine & "Backup Location: " & My.Settings.VistaDBBackupLocation, MsgBoxStyle.YesNo, "Database Backup") = MsgBoxResult.Yes Then

                    ' The progress form is created once and reused. TopLevel False lets it be
                    ' embedded in ElModalBox1.
                    If fProgressStatus Is Nothing Then fProgressStatus = New ProgressStatus
                    If Not ElModalBox1.IsShowing Then
                        'Initialize the Progress Status Dialog
                        fProgressStatus.ProgressMinorValue = 0
                        fProgressStatus.HeaderText = "Document Database Backup In Progress..."
                        fProgressStatus.FooterText = "..."
                        fProgressStatus.CurrentActionText = "Please wait while your document database is backed up..."
                        fProgressStatus.TopLevel = False

                        'Display the Progress Status Dialog on an El Modal Box
                        ElModalBox1.Show(Me, fProgressStatus)
                    End If
                    ' Lets the modal box paint before File.Copy blocks the UI thread.
                    Application.DoEvents() 'must include to update and refresh the form

                    strBackupFileName = GetFileName(_gCN)
                    ' _gCN is used as the source path of the copy, so in this method it has to
                    ' hold the database file path.
                    Dim strDBFileName As String = _gCN

                    'Replace dashes (-) and colons (:) with nothing (remove them)
                    'to remain consistent with backup file naming conventions.
                    strTimeString = ""
                    Try
                        ' TimeString gives HH:mm:ss; removing the colons turns 14:05:09 into
                        ' 140509. If this fails the string stays empty.
                        strTimeString = strTimeString & TimeString.ToString
                        strTimeString = Replace(strTimeString, ":", "")
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    intID = 0
                    Try
                        ' If the date conversion throws, the id stays 0 and the backup still goes
                        ' ahead.
                        intID = CreateDateAsNumeric(Now)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    strBackupFileName = Replace(strBackupFileName, ".vdb4", "")
                    ' With Docs.vdb4, an id of N and 14:05:09 this builds
                    ' <location>\Docs_N_140509.vdb4.
                    Dim strBackupCopy As String = My.Settings.VistaDBBackupLocation & "\" & strBackupFileName & "_" & intID.ToString & "_" & strTimeString & ".vdb4"

                    fProgressStatus.AnimationOn()
                    ' Overwrite is True, so two backups started in the same second replace each
                    ' other instead of raising an error.
                    File.Copy(strDBFileName, strBackupCopy, True)
                    fProgressStatus.ProgressMajorValue = 0 'update the UI
                    fProgressStatus.AnimationOff()

                    ' _CancelUpload is set by btnCancelUpload_Click. It is only read here, after
                    ' the copy has finished, and it is reset whichever message is shown.
                    If _CancelUpload Then
                        NlAlert1.Items(1).AnimationType = AlertAnimationTypes.HardSlide
                        NlAlert1.Items(1).TitleText = "Backup Cancelled By User"
                        NlAlert1.Items(1).DescriptionText = "The backup of the current database has been cancelled and the backup database deleted."
                        NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(51)
                        NlAlert1.Show(NlAlert1.Items(1))
                        _CancelUpload = False
                    Else
                        NlAlert1.Items(1).AnimationType = AlertAnimationTypes.HardSlide
                        NlAlert1.Items(1).TitleText = "Backup Completed"
                        NlAlert1.Items(1).DescriptionText = "The current database has been backed up to: " & strBackupCopy
                        NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(51)
                        NlAlert1.Show(NlAlert1.Items(1))
                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Runs after the Try block so the modal box is closed and the progress state reset on both
        ' the success and the error path.
        If ElModalBox1.IsShowing Then
            ElModalBox1.Close()
            fProgressStatus.ProgressMinorValue = 0
            fProgressStatus.AnimationOff()
        End If

        'Update status
        _CancelUpload = False

    End Sub
#End Region

    ''' <summary>
    ''' Raises the cancel flag read by the backup routine and zeroes the file-processing counters.
    ''' </summary>
    Private Sub btnCancelUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _traceIt Then Tracer(Nothing)

        Try
            'Update status
            _CancelUpload = True

            intFilesProcessed = 0
            intFilesToBeProcessed = 0
            _intTotalFilesInFolders = 0
            _intTotalFilesProcessed = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses two lookups on one SQL Server helper. It first reads added_by for the row from
    ''' BinaryFileInfo, then points the helper at _cnMaster and builds "last, first" from users. The
    ''' SQL Server path is taken whatever the edition.
    ''' </summary>
    Private Function GetOwnerNameForFile(ByVal id As Integer) As String
        If _traceIt Then Tracer(Nothing)
        Dim usersid As String

        Dim oSQL As Object = Nothing

        'look up the user name (full name from master database) by using the user id stored in the binaryfileinfo table
        oSQL = New SQLServer
        oSQL.ConnectionString = _cnSQLServer
        usersid = oSQL.DBLookup("added_by", "BinaryFileInfo", "id=" & id, "")

        oSQL.ConnectionString = _cnMaster
        Return oSQL.DBLookUp("last_name + ', ' + first_name as fullname", "users", "id=" & usersid, "")


    End Function


    ''' <summary>
    ''' Resets the what's-changed notes, records the grid and row, puts the row's id in slot 0 of
    ''' _SelectedPKIDS, sets up the viewer and menus for the edition, then loads file details if the
    ''' Files tab is showing.
    ''' </summary>
    Private Sub GridFiles_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridFiles.RowEnter
        If _traceIt Then Tracer(Nothing)
        Dim filename As String

        btnSaveFileDetails.Enabled = False

        Try
            'Reset Whats Changed Notes
            rtbWhatsChanged.Tag = ""
            rtbWhatsChanged.Text = ""
            btnSaveWhatsNew.Enabled = False

            _SelectedGrid = GridFiles
            _SelectedRow = e.RowIndex

            Dim drvSource As DataRowView = GridFiles.Rows(_SelectedRow).DataBoundItem

            GridFiles.Rows(_SelectedRow).Selected = True

            _GridPKID = drvSource("id")

            If _SelectedPKIDS Is Nothing Then
                _SelectedPKIDS = New ArrayList
            End If

            ' Assigning index 0 of an empty ArrayList throws, so the catch adds the first element.
            ' After this, slot 0 always exists.
            Try
                _SelectedPKIDS(0) = 0
            Catch ex As Exception
                _SelectedPKIDS.Add(0)
            End Try


            _SelectedPKIDS(0) = _GridPKID

            'Set the Document Viewer enabled/disabled status
            filename = GridFiles.Rows(_SelectedRow).Cells(4).Value
            ToggleDocumentViewerEnabled(filename)

            'Update the UI prior to event processing
            Me.Refresh()

            ' Professional is tested before Enterprise, so if both flags are set the Professional
            ' menus win. If the edition is not VistaDB and neither flag is set, the menus are left
            ' unchanged.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                'VistaDB (Personal Edition)
                SetMenuOptionsForPersonalEdition()
            ElseIf Not _SQLEdition = SQLDatabaseType.VistaDB And _ProVersion Then
                'SQL Server (Pro version)
                SetMenuOptionsForProfessionalEdition(_GridPKID)
            ElseIf Not _SQLEdition = SQLDatabaseType.VistaDB And _EnterpriseVersion Then
                'SQL Server Express (Enterprise Edition - 4GB Limit)
                SetMenuOptionsForEnterpriseEdition(_GridPKID)
            End If

            Application.DoEvents()

            Try
                'GridFiles_RowEnter event is able to fire before grids loaded when program starts this
                'causes an error. This is a safe method of determining if the required control is loaded that also
                'eliminates errors.
                If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then
                    LoadBinaryFileInfo()

                    ' The archive grid is reloaded only when version control is on and the second
                    ' page of ElTab2 is selected.
                    If _UseVersionControl And ElTab2.SelectedTabPageIndex = 1 Then
                        LoadArchiveGrid()
                    End If
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' WriteTo writes the whole buffer of the stream whatever its Position. File.Create replaces
    ''' any existing file. The catch rethrows with the original stack.
    ''' </summary>
    Public Shared Sub SaveMemoryStream(ByVal ms As MemoryStream, ByVal FileName As String)
        If _traceIt Then Tracer(Nothing)
        Try
            Using fs As FileStream = File.Create(FileName)
                ms.WriteTo(fs)
                fs.Flush()
                fs.Close()
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds _SelectedPKIDS from the grid selection and then reloads file details. Errors are
    ''' swallowed.
    ''' </summary>
    Private Sub RowChanged()
        If _traceIt Then Tracer(Nothing)
        Try
            _SelectedPKIDS.Clear()
            ' _SelectedBYTES only accumulates when several rows are selected, so it stays 0 for a
            ' single row or for none.
            _SelectedBYTES = 0

            'For that fast ahead fast backward foreward foreward stuff - users really get into that!
            If GridFiles.SelectedRows.Count = 1 Then
                ' Reads the row at _SelectedRow instead of the selected row itself, so it relies
                ' on RowEnter having set that index.
                Dim drvSource As DataRowView = GridFiles.Rows(_SelectedRow).DataBoundItem
                _GridPKID = drvSource("id")
                _SelectedPKIDS.Add(_GridPKID)

            ElseIf GridFiles.SelectedRows.Count > 1 Then
                Dim intRowCount As Integer = 0
                For Each dgRow As DataGridViewRow In GridFiles.SelectedRows
                    ' With several rows, ids come from column 0 and sizes from column 7. For
                    ' example, rows of 100 and 250 give 350.
                    _SelectedPKIDS.Add(dgRow.Cells(0).Value)
                    _SelectedBYTES = _SelectedBYTES + CLng(dgRow.Cells(7).Value)
                    intRowCount = intRowCount + 1
                Next
            ElseIf GridFiles.SelectedRows.Count = 0 Then
                ' If nothing is selected, the first row is selected and its id is used. An empty
                ' grid leaves the list empty.
                If GridFiles.RowCount > 0 Then
                    GridFiles.Rows(0).Selected = True
                    _GridPKID = GridFiles.Rows(0).Cells(0).Value
                    _SelectedPKIDS.Add(_GridPKID)
                End If
            End If

            LoadBinaryFileInfo()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        If _traceIt Then Tracer(Nothing)
        ' A new About form is made on each click and hosted in the modal box until
        ' fAbout_CloseClicked runs.
        fAbout = New AboutBox1
        fAbout.TopLevel = False

        ElModalBox1.Show(Me, fAbout)
    End Sub

    Private Sub fAbout_CloseClicked() Handles fAbout.CloseClicked
        If _traceIt Then Tracer(Nothing)
        ElModalBox1.Close()
        ' The modal box is closed before the hosted form, and the reference is cleared so the next
        ' click builds a fresh form.
        fAbout.Close()
        fAbout = Nothing
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        If _traceIt Then Tracer(Nothing)
        Dim WebBrowser1 As New Process
        WebBrowser1.StartInfo.UseShellExecute = True
        Dim strFilePath As String
        strFilePath = Application.StartupPath & "\Help.chm"
        ' Opens Help.chm from the program's folder. StartInfo is replaced by what ShellStartInfo
        ' returns.
        WebBrowser1.StartInfo = ShellStartInfo(strFilePath)
        WebBrowser1.Start()
    End Sub

    Private Sub UseVersionControlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseVersionControlToolStripMenuItem.Click
        If _traceIt Then Tracer(Nothing)
        SetVersionControl()
    End Sub


    ''' <summary>
    ''' The menu text is the on/off state. It picks which way to toggle the menu label, status
    ''' label, tab pages 1 and 2, the version box and the VersionControl column.
    ''' </summary>
    Private Sub SetVersionControl()
        Dim oSQL As Object = Nothing

        If _traceIt Then Tracer(Nothing)

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSQL = New VistaDBSQLText
            oSQL.ConnectionString = _gCN
        Else
            oSQL = New SQLServer
            oSQL.ConnectionString = _cnSQLServer
        End If

        If UseVersionControlToolStripMenuItem.Text = "Turn Version Control On" Then
            UseVersionControlToolStripMenuItem.Text = "Turn Version Control Off"
            lblVersionControl.Text = "Version Control: On"
            _UseVersionControl = True
            ' Tab visibility errors are swallowed so the flag and database update still run.
            Try
                ElTab2.TabPages(1).Visible = True
                ElTab2.TabPages(2).Visible = True
            Catch ex As Exception

            End Try
            txtVersion.Visible = True
            oSQL.ExecuteNonQuery("Update DatabaseInfo Set VersionControl = 1")
        Else
            UseVersionControlToolStripMenuItem.Text = "Turn Version Control On"
            lblVersionControl.Text = "Version Control: Off"
            _UseVersionControl = False
            Try
                ElTab2.TabPages(1).Visible = False
                ElTab2.TabPages(2).Visible = False
            Catch ex As Exception

            End Try
            txtVersion.Visible = False
            oSQL.ExecuteNonQuery("Update DatabaseInfo Set VersionControl = 0")
        End If


    End Sub

    ''' <summary>
    ''' Saves the title and description for the id in slot 0 of _SelectedPKIDS, doubling quotes,
    ''' then reloads the grid.
    ''' </summary>
    Private Sub btnSaveFileDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveFileDetails.Click
        If _traceIt Then Tracer(Nothing)
        Dim intID As Integer
        Dim strSQL As String
        Try
            intID = _SelectedPKIDS(0)
            Dim oSQL As Object = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQL = New VistaDBSQLText
                oSQL.ConnectionString = _gCN
            Else
                oSQL = New SQLServer
                oSQL.ConnectionString = _cnSQLServer
            End If

            strSQL = ""
            strSQL = "Update BinaryFileInfo Set Title = '" & Replace(txtTitle.Text, "'", "''") & "', Description = '" & Replace(txtDescription.Text, "'", "''") & "' Where id = " & intID
            oSQL.ExecuteNonQuery(strSQL)

            ' Disabled again until another edit enables it.
            btnSaveFileDetails.Enabled = False

            LoadGrid()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub GridArchive_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridArchive.CellClick
        If _traceIt Then Tracer(Nothing)
        If GridArchive.RowCount > 0 Then
            Try
                ' Stores the archive row's id from column 0. A header click has RowIndex -1, which
                ' throws here and is swallowed.
                _ArchiveGridPKID = GridArchive.Rows(e.RowIndex).Cells(0).Value

            Catch ex As Exception

            End Try
        End If
    End Sub

#Region " Search Documents "
    ''' <summary>
    ''' A new search form is made on each click and embedded in the modal box.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If _traceIt Then Tracer(Nothing)
        'Initialize the Search Criterion Dialog
        fSearchCriterion = New SearchCriterion

        fSearchCriterion.TopLevel = False

        'Display the Search Criterion Dialog on an El Modal Box
        ElModalBox1.Show(Me, fSearchCriterion)
    End Sub

    Private Sub fSearchCriterion_CloseClicked() Handles fSearchCriterion.CloseClicked
        If ElModalBox1.IsShowing Then
            'Close the El ModalBox
            ElModalBox1.Close()
        End If
        ' Hides the form and drops the reference so the next search starts from a fresh dialog.
        If Not fSearchCriterion Is Nothing Then
            fSearchCriterion.Hide()
            fSearchCriterion = Nothing
        End If
    End Sub

#End Region

End Class
