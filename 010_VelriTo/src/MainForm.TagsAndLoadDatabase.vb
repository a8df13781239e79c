' Partial MainForm code that loads the open database into the form and fills the tag list and
' file-detail fields for the selected grid row. Each loader picks VistaDB or SQL Server classes by
' the edition setting and drives them through late-bound Object variables, so both classes must
' expose the same member names. The tag and detail loaders read an ID from the selected row, pass
' it as one integer input parameter to a stored procedure, and copy the result into controls.
' LoadDatabase prepares the temp folder and toolbar buttons, upgrades an outdated schema by
' calling itself again, applies the DatabaseInfo settings, and then fills the tree and grids.
Imports vb = Microsoft.VisualBasic
Imports vdb = System.Data
Imports System
Imports System.Windows.Forms
Imports System.IO
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports Bytescout.Document
Imports aspNetMHT
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills lbTags with the tags of the document whose ID is in the first cell of the grid's first
    ''' selected row.
    ''' </summary>
    Private Sub LoadTagsForDocument(ByVal oGrid As LLRichDataGridView)
        If _traceIt = True Then : Tracer(Nothing) : End If

        ' Clearing has its own Try, so an error here does not stop the query below from running.
        Try

            lbTags.DataSource = Nothing
            lbTags.Items.Clear()

        Catch ex As Exception

        End Try


        Try

            ' SelectedRows(0) throws when no row is selected; the empty Catch then leaves lbTags
            ' empty.
            Dim iRowIndex As Integer = oGrid.SelectedRows(0).Cells(0).Value

            Dim oStoredProcedure As Object = Nothing
            Dim oParameter As Object = Nothing
            ' VistaDB uses the _gCN connection and DbType values; SQL Server uses _cnSQLServer and
            ' SqlDbType values.
            If _SQLEdition = SQLDatabaseType.VistaDB Then

                oStoredProcedure = New VistaDBStoredProcs()
                oStoredProcedure.ConnectionString = _gCN

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParameter = New VistaDBStoredProcs.VistadbParams()
                Else
                    oParameter = New SQLdbParams()
                End If

            Else

                oStoredProcedure = New SQLStoredProcedures
                oStoredProcedure.ConnectionString = _cnSQLServer

                oParameter = New SQLdbParams()

            End If

            oStoredProcedure.StoredProcedureName = "sp_s_TagsForDocument"
            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParameter.ColumnDataType = vdb.DbType.Int32
                Else
                    oParameter.ColumnDataType = vdb.SqlDbType.Int
                End If
            Else
                oParameter.ColumnDataType = vdb.SqlDbType.Int
            End If
            oParameter.Direction = vdb.ParameterDirection.Input
            oParameter.ParamName = "@BinaryFileID"
            oParameter.SourceColumn = "BinaryFileID"
            oParameter.ColumnDataValue = iRowIndex

            ' A single input parameter carries the ID.
            oStoredProcedure.Add(oParameter)

            Dim oData As DataTable = Nothing
            lbTags.DataSource = oData
            ' The returned table must have "id" and "TagName" columns, because those names are
            ' bound as KeyMember and ValueMember below.
            oData = oStoredProcedure.GetDataTable

            lbTags.DataSource = oData
            lbTags.KeyMember = "id"
            lbTags.ValueMember = "TagName"
        Catch ex As Exception

        End Try


    End Sub


    Private Sub LoadTagsForEmail(ByVal oGrid As LLRichDataGridView)
        If _traceIt = True Then : Tracer(Nothing) : End If
        Try

            lbTags.DataSource = Nothing
            lbTags.Items.Clear()

        Catch ex As Exception

        End Try


        Try

            ' Any error, including no selected row or a value that cannot convert to Integer, is
            ' swallowed by the empty Catch and leaves lbTags empty.
            Dim iRowIndex As Integer = oGrid.SelectedRows(0).Cells(1).Value

            Dim oStoredProcedure As Object = Nothing
            Dim oParameter As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then

                oStoredProcedure = New VistaDBStoredProcs()
                oStoredProcedure.ConnectionString = _gCN

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParameter = New VistaDBStoredProcs.VistadbParams()
                Else
                    oParameter = New SQLdbParams()
                End If

            Else

                oStoredProcedure = New SQLStoredProcedures
                oStoredProcedure.ConnectionString = _cnSQLServer

                oParameter = New SQLdbParams()

            End If

            oStoredProcedure.StoredProcedureName = "sp_s_TagsForEmail"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParameter.ColumnDataType = vdb.DbType.Int32
                Else
                    oParameter.ColumnDataType = vdb.SqlDbType.Int
                End If
            Else
                oParameter.ColumnDataType = vdb.SqlDbType.Int
            End If
            oParameter.Direction = vdb.ParameterDirection.Input
            oParameter.ParamName = "@BinaryEmailID"
            oParameter.SourceColumn = "BinaryEmailID"
            oParameter.ColumnDataValue = iRowIndex

            oStoredProcedure.Add(oParameter)

            Dim oData As DataTable = Nothing


            oData = oStoredProcedure.GetDataTable

            lbTags.DataSource = oData
            lbTags.KeyMember = "id"
            lbTags.ValueMember = "TagName"

        Catch ex As Exception

        End Try


    End Sub




    ''' <summary>
    ''' Shows title, description, file name, size, dates and version of the file whose ID is in the
    ''' first cell of the selected row.
    ''' </summary>
    Friend Sub LoadBinaryFileInfo(oGrid As LLRichDataGridView)
        ' to find the document id, get row at index 0, column 0
        If _traceIt = True Then : Tracer(Nothing) : End If

        Dim iRowIndex As Integer

        ' With no selected row this exits before ClearBinaryFileInfo runs, so the details of the
        ' previous file stay on screen.
        Try
            iRowIndex = oGrid.SelectedRows(0).Cells(0).Value
        Catch ex As Exception
            Exit Sub
        End Try


        Try

            ClearBinaryFileInfo()

            iRowIndex = oGrid.SelectedRows(0).Cells(0).Value

            Dim oStoredProcedure As Object = Nothing
            Dim oParameter As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then

                oStoredProcedure = New VistaDBStoredProcs()
                oStoredProcedure.ConnectionString = _gCN

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParameter = New VistaDBStoredProcs.VistadbParams()
                Else
                    oParameter = New SQLdbParams()
                End If

            Else

                oStoredProcedure = New SQLStoredProcedures
                oStoredProcedure.ConnectionString = _cnSQLServer

                oParameter = New SQLdbParams()

            End If

            ' The procedure is given the ID as @id; the call below returns a DataSet whose first
            ' table is read.
            oStoredProcedure.StoredProcedureName = "sp_s_GetBinaryFileDetails"
            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParameter.ColumnDataType = vdb.DbType.Int32
                Else
                    oParameter.ColumnDataType = vdb.SqlDbType.Int
                End If
            Else
                oParameter.ColumnDataType = vdb.SqlDbType.Int
            End If
            oParameter.Direction = vdb.ParameterDirection.Input
            oParameter.ParamName = "@id"
            oParameter.SourceColumn = "id"
            oParameter.ColumnDataValue = iRowIndex

            oStoredProcedure.Add(oParameter)

            Dim dt As DataSet = Nothing

            dt = oStoredProcedure.ExecuteNonQuery

            ' Each row overwrites the same text boxes, so the last row wins; with no rows the
            ' fields stay cleared.
            For Each odr As DataRow In dt.Tables(0).Rows

                txtTitle.Text = odr("Title").ToString
                txtDescription.Text = odr("Description").ToString
                ' Name and extension are joined with nothing between them, so the extension
                ' column's own form decides whether a dot appears.
                txtFileName.Text = odr("File_Name").ToString + odr("File_Ext").ToString
                txtDateUploaded.Text = odr("Date_Uploaded").ToString

                ' The cast to Int64 throws on a null size; the silent Catch then leaves only the
                ' fields already filled above.
                txtFileSize.Text = ConvertSize(CType(odr("file_size"), Int64))
                txtDateUploaded.Text = odr("Date_Uploaded").ToString

                txtVersion.Text = odr("version").ToString

                txtFileDate.Text = odr("FileCreationDateTime").ToString

                Me.Refresh()
            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens the current database into the form: sets the temp folder, button visibility, schema
    ''' upgrade, size limits, version control and grids.
    ''' </summary>
    Friend Sub LoadDatabase()

        If _traceIt = True Then : Tracer(Nothing) : End If

        Dim lFileSize As Int64 = 0
        Dim sFileSizeDisplay As String = ""
        Dim sTempDBNameForTempFolder As String

        ' Tab page 2 is hidden on every load.
        ElTab2.TabPages(2).Visible = False

        sTempDBNameForTempFolder = ""
        TrackBar1.Maximum = 100

        ' The branch here follows _bUseSQLServer, while later steps follow _SQLEdition. For
        ' VistaDB, _gCN is used as a file path.
        If _bUseSQLServer = False Then
            TrackBar1.Maximum = 100
            sTempDBNameForTempFolder = (FileNameOnlyFromFullPath(_gCN))
            ' Replace removes every occurrence of the extension text. For example, "Archive.vdb"
            ' with extension ".vdb" gives the folder tempfiles\Archive\ in the system's temp folder.
            sTempDBNameForTempFolder = Replace(sTempDBNameForTempFolder, FileExtensionOnlyFromFullPath(sTempDBNameForTempFolder), "")

            ' The check-out and undo buttons on all four grids are hidden for VistaDB.
            GridFiles_CheckOutSelected.Visible = False
            GridFiles_UndoCheckOut.Visible = False

            GridAllFiles_CheckOutSelected.Visible = False
            GridAllFiles_UnDoCheckout.Visible = False

            GridSearch_CheckOutSelected.Visible = False
            GridSearch_UndoCheckOut.Visible = False

            GridTagged_CheckOutSelected.Visible = False
            GridTagged_UndoCheckOut.Visible = False


        Else
            sTempDBNameForTempFolder = GetDBNameFromConnectionString(_cnSQLServer)

            ' On SQL Server the buttons are hidden when _ProVersion is True and shown when it is
            ' False.
            If _ProVersion = True Then
                GridFiles_CheckOutSelected.Visible = False
                GridFiles_UndoCheckOut.Visible = False
                GridAllFiles_CheckOutSelected.Visible = False
                GridAllFiles_UnDoCheckout.Visible = False
                GridSearch_CheckOutSelected.Visible = False
                GridSearch_UndoCheckOut.Visible = False
                GridTagged_CheckOutSelected.Visible = False
                GridTagged_UndoCheckOut.Visible = False
            Else
                GridFiles_CheckOutSelected.Visible = True
                GridFiles_UndoCheckOut.Visible = True
                GridAllFiles_CheckOutSelected.Visible = True
                GridAllFiles_UnDoCheckout.Visible = True
                GridSearch_CheckOutSelected.Visible = True
                GridSearch_UndoCheckOut.Visible = True
                GridTagged_CheckOutSelected.Visible = True
                GridTagged_UndoCheckOut.Visible = True
            End If

        End If

        ' The path ends with a separator so file names can be appended directly; with a SQL Server
        ' database named Archive it becomes tempfiles\Archive\ under the system temp folder.
        _tempPath = Path.Combine(Path.GetTempPath(), "tempfiles") & Path.DirectorySeparatorChar
        _tempPath = _tempPath & sTempDBNameForTempFolder & Path.DirectorySeparatorChar
        If Directory.Exists(_tempPath) = False Then
            Directory.CreateDirectory(_tempPath)
        End If

        ' The selected-ID list is replaced on every load, so selections from a previous database
        ' are dropped.
        _SelectedPKIDS = New ArrayList

        Try

            If _traceIt = True Then : Tracer(Nothing) : End If

            ClearBinaryFileInfo()

            GridFiles.DataSource = Nothing
            GridFiles.DoRefresh()


            Dim oStoredProcedure As Object = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oStoredProcedure = New VistaDBSQLText
                oStoredProcedure.ConnectionString = _gCN
            Else
                oStoredProcedure = New SQLServer
                oStoredProcedure.ConnectionString = _cnSQLServer
            End If

            ' The version comes from the DatabaseInfo row with id 1. An empty result ends the
            ' load, but Exit Sub inside Try still runs the Finally block.
            Dim sDBVersion As String = oStoredProcedure.DBLookUp("DBVersion", "DatabaseInfo", "id =1", "")
            If sDBVersion = "" Then
                Exit Sub
            End If

            ' Trim ignores surrounding spaces, so a stored " 5 " matches a current version of "5".
            If Not Trim(sDBVersion) = _gCurrentDBVersion Then
                ' The progress form is created only on first use and then reused.
                If Me.fProgressStatus Is Nothing Then : fProgressStatus = New ProgressStatus() : End If

                Me.ShowProgress(0, 0, "")

                fProgressStatus.HeaderText = "Upgrading Database Schema, please wait..."

                ' DoEvents lets the progress header paint before the upgrade blocks the UI thread.
                Application.DoEvents()
                Me.Refresh()

                UpgradeDB(sDBVersion)

                ' The nested call reloads with the upgraded schema; it recurses again only if the
                ' stored version still differs. When it returns, this call carries on with the
                ' steps below.
                LoadDatabase()
                Me.HideFormProgress()

                fProgressStatus.HeaderText = ""
            End If
            Dim dt As DataSet = oStoredProcedure.GetDataSet("Select * From DatabaseInfo")

            For Each odr As DataRow In dt.Tables(0).Rows
                ' These values come from the DatabaseInfo rows and drive both the size controls
                ' and the module-level limits used elsewhere.
                _MaxFileSize = odr("MaxFileSize")
                _PreventOrWarnOnMaxFileSize = odr("MaxFileSizeSetting")

                ' TrackBar.Value throws ArgumentOutOfRangeException when the stored size falls
                ' outside Minimum..Maximum, so a stored size above 100 raises Maximum to that size.
                TrackBar1.Maximum = Math.Max(100, _MaxFileSize)
                TrackBar1.Value = _MaxFileSize
                txtMaxFileSize.Text = _MaxFileSize.ToString

                ' "W", "P" and "A" select warn, prevent or always add; any other value leaves all
                ' three radio buttons as they were.
                If _PreventOrWarnOnMaxFileSize = "W" Then
                    rbWarnMaxFileSize.Checked = True
                Else
                    If _PreventOrWarnOnMaxFileSize = "P" Then
                        rbPreventMaxFileSize.Checked = True
                    Else
                        If _PreventOrWarnOnMaxFileSize = "A" Then
                            rbAlwaysAdd.Checked = True
                        End If
                    End If
                End If

                ' The column value is assigned both to the check box and to the flag, so it must
                ' convert to Boolean.
                chkWarnOnParsingFailure.Checked = odr("WarnOnParseFailure")
                _WarnOnParseFailure = odr("WarnOnParseFailure")
                _MaxPDFFileSize = odr("MaxPDFSize")
                ' The same range rule applies to TrackBarPDFSize, whose designer Maximum is 100.
                TrackBarPDFSize.Maximum = Math.Max(100, _MaxPDFFileSize)
                TrackBarPDFSize.Value = _MaxPDFFileSize
            Next


            ' check if the db is encrypted and shows decryption control on screen

            If FileExtensionOnlyFromFullPath(_gCN) = ".enc" Then
                ' An .enc database gets only the decryption form; version control, the backup
                ' setting, the tree and the grids are skipped until it is decrypted.
                ShowDecryptionForm()
            Else
                _UseVersionControl = False


                ' The comparison is exact and case-sensitive, so only the text "True" turns
                ' version control on; any other value, including empty, turns it off.
                Dim sTemp As String = oStoredProcedure.DBLookup("VersionControl", "DatabaseInfo", "id=1", "")
                If sTemp = "True" Then
                    _UseVersionControl = True
                End If
                If sTemp = "True" Then
                    Me.UseVersionControlToolStripMenuItem.Text = "Turn Version Control Off"
                    Me.lblVersionControl.Text = "Version Control: On"
                    _UseVersionControl = True
                    ' Tab page 1 and the version box are visible only while version control is on.
                    ElTab2.TabPages(1).Visible = True
                    txtVersion.Visible = True
                Else
                    Me.UseVersionControlToolStripMenuItem.Text = "Turn Version Control On"
                    Me.lblVersionControl.Text = "Version Control: Off"
                    _UseVersionControl = False
                    ElTab2.TabPages(1).Visible = False
                    txtVersion.Visible = False
                End If


                Try
                    ' The backup location is copied into the user settings and saved; a failure
                    ' shows a message, but loading continues.
                    My.Settings.VistaDBBackupLocation = oStoredProcedure.DBLookup("BackupLocation", "DatabaseInfo", "id = 1", "")


                    My.Settings.Save()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                ' The size is read from the _gCN path on every load, but it is displayed only for
                ' VistaDB below.
                lFileSize = GetFileSize(_gCN)
                sFileSizeDisplay = ConvertSize(lFileSize)

                System.Windows.Forms.Application.DoEvents()

                ' The tree is built before the grids are loaded.
                PopulateTreeView(0)
                LoadAllGrids()
                Application.DoEvents()

            End If
            ' The connection check runs for encrypted and plain databases alike.
            CheckForConnection()

            If _SQLEdition = SQLDatabaseType.VistaDB Then

                Me.lblDatabaseLocation.Text = "Current Database: " & _gCN & " | "
                lblDBSize.Text = sFileSizeDisplay & " | "
                lblDBSize.Visible = True
            Else
                ' SQL Server shows the database name from the connection string and hides the size
                ' label.
                Me.lblDatabaseLocation.Text = "SQL Server: " & ExtractSqlDbNameFromConnectionString(_cnSQLServer) & " | "
                lblDBSize.Visible = False
            End If

            Application.DoEvents()
            Me.Refresh()


        Catch ex As Exception
            ' Any error in the load is reported in a message box rather than passed to the caller.
            MsgBox(ex.Message)
        Finally

            ' Finally runs after every path, including the early exit above, so the label always
            ' ends showing _gCN and replaces the text set earlier.
            Me.lblDatabaseLocation.Text = _gCN
            StatusStrip1.Refresh()

            Me.Refresh()
            Application.DoEvents()

        End Try

    End Sub


End Class
