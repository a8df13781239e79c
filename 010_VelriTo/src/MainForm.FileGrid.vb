' Loads the files of the category chosen in the tree into GridFiles. LoadGrid picks a VistaDB or
' SQL Server back end from _SQLEdition. It then either runs a stored procedure or takes the table
' that GetGridFilesRecords builds from SQL text. After binding, LoadGrid titles the columns by
' position, so both paths must return id, Title, Description, File_Name, File_Ext, Date_Uploaded,
' file_size, version, CategoryID and FileCreationDateTime in that order, plus CheckedOutBy and
' DateCheckedOut for enterprise on SQL Server. It then sets _GridPKID from the first row, calls
' RowChanged and loads tags for the active tab. Shared state includes _SelectedNodePKID,
' _SQLEdition, _EnterpriseVersion, _UserID, _gCN and _cnSQLServer.
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports System.IO
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits Form

#Region " File Ext Data Grid "

#End Region

#Region " File Info Grids "
#End Region

#Region " Tags Data Grid"
#End Region

    ''' <summary>
    ''' Fills GridFiles with the files of the selected category, titles its columns, selects the
    ''' first row and updates the Files tab count. Non-enterprise editions call a stored procedure,
    ''' and the enterprise edition builds its query in GetGridFilesRecords.
    ''' A load that fails is tried once more.
    ''' </summary>
    Friend Sub LoadGrid(Optional ByVal bRetry As Boolean = True)
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try
            Me.GridFiles.SuspendLayout()
            Me.GridFiles.BeginInit()

            ' Zero means no category is chosen. Leaving here still runs the Finally block, so the
            ' grid's BeginInit and SuspendLayout are paired and the Files tab caption is rewritten
            ' from the current row count, but the steps after the Try are not reached.
            If _SelectedNodePKID = 0 Then Exit Sub
            ' While _bLoadingCategoryExplorer is set the grid is left as it is, and only the
            ' Finally block runs.
            If _bLoadingCategoryExplorer = True Then Exit Sub

            ' Declared As Object so either back end's classes can be driven through late binding;
            ' both are used through the same members: ConnectionString, StoredProcedureName, Add
            ' and GetDataTable.
            Dim oStoredProcedures As Object = Nothing
            Dim oParams As Object = Nothing

            ' VistaDB connects with _gCN, and every other edition connects with _cnSQLServer.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oStoredProcedures = New VistaDBStoredProcs
                oStoredProcedures.ConnectionString = _gCN
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParams = New VistaDBStoredProcs.VistadbParams
                Else
                    oParams = New SQLdbParams
                End If

            Else
                oStoredProcedures = New SQLStoredProcedures
                oStoredProcedures.ConnectionString = _cnSQLServer
                oParams = New SQLdbParams
            End If

            Me.GridArchive.DataSource = Nothing

            UpdateFormProgressMessage("Retrieving Data", "Loading Files Grid...", "", "Please wait...", My.Resources.Analyzing)

            ' DoEvents lets the progress message paint before the query holds the UI thread.
            System.Windows.Forms.Application.DoEvents()
            Try
                Dim dt As DataTable = Nothing
                ' Non-enterprise editions pass the category id as @CategoryID; SQL Server editions
                ' also pass @UserID.
                If _EnterpriseVersion = False Then
                    oStoredProcedures.StoredProcedureName = "sp_s_BinaryFileInfoToCategories"
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            oParams.ColumnDataType = System.Data.DbType.Int32
                        Else
                            oParams.ColumnDataType = System.Data.SqlDbType.Int
                        End If
                    Else
                        oParams.ColumnDataType = System.Data.SqlDbType.Int
                    End If
                    oParams.Direction = ParameterDirection.Input
                    oParams.ParamName = "@CategoryID"
                    oParams.SourceColumn = "CategoryID"

                    Dim i As Integer = 1
                    Dim bFound As Boolean = False
                    Dim itmCount As Integer = Me.NlTreeView1.Nodes.Count
                    ' With an empty tree the shared _SelectedNodePKID is overwritten with 1, so
                    ' category 1 is queried; for example, a stale value of 7 becomes 1.
                    If itmCount = 0 Then
                        _SelectedNodePKID = i
                    End If

                    oParams.ColumnDataValue = _SelectedNodePKID
                    Dim pkID As Integer = _SelectedNodePKID
                    ' The parameter is added before oParams is pointed at a new object for
                    ' @UserID, so the procedure receives both parameters.
                    oStoredProcedures.Add(oParams)
                    If _SQLEdition <> SQLDatabaseType.VistaDB Then
                        oParams = New SQLdbParams
                        oParams.ColumnDataType = SqlDbType.Int
                        oParams.Direction = ParameterDirection.Input
                        oParams.ParamName = "@UserID"
                        oParams.SourceColumn = "id"
                        If _EnterpriseVersion = True Then
                            oParams.ColumnDataValue = _UserID
                        End If
                        ' In the pro edition @UserID is sent as 0.
                        If _ProVersion = True Then
                            oParams.ColumnDataValue = 0
                        End If
                        oStoredProcedures.Add(oParams)
                    End If
                    ' GetDataTable runs the named procedure with the parameters added above.
                    dt = oStoredProcedures.GetDataTable
                Else
                    dt = GetGridFilesRecords()
                End If

                ' Unbinding and clearing the columns makes the grid regenerate its columns from
                ' the new table, so the index-based titling below matches it. A failure here shows
                ' a dialog with emailing turned off, hides the progress display and carries on.
                Try
                    Me.GridFiles.DataSource = Nothing
                    Me.GridFiles.Columns.Clear()
                Catch ex As Exception
                    HandledExceptionManager.EmailError = False
                    HandledExceptionManager.ShowDialog("LoadGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
                    HideFormProgress()
                End Try

                Me.GridFiles.Dock = DockStyle.Fill
                Try

                    Dim bDgDsNull As Boolean = False
                    Dim fileCount As Integer = 0

                    ' A Nothing table leaves the grid unbound. The Finally block still sets the
                    ' caption, but DoRefresh and the ready message after the Try are skipped.
                    If dt Is Nothing Then
                        Exit Sub
                    Else
                        Try
                            ' A binding failure is ignored; the column titling below then fails
                            ' inside its own Catch.
                            Me.GridFiles.DataSource = dt
                        Catch ex As Exception
                        End Try
                        Try

                            ' Column 0 (id) and column 8 (CategoryID) are hidden; the others are
                            ' titled in the query's column order.
                            Me.GridFiles.Columns(0).Visible = False
                            Me.GridFiles.Columns(1).HeaderText = "Title"
                            Me.GridFiles.Columns(2).HeaderText = "Description"
                            Me.GridFiles.Columns(3).HeaderText = "File Name"
                            Me.GridFiles.Columns(4).HeaderText = "File Ext"
                            Me.GridFiles.Columns(5).HeaderText = "Date Uploaded"
                            Me.GridFiles.Columns(6).HeaderText = "File Size"
                            Me.GridFiles.Columns(7).HeaderText = "Ver"
                            Me.GridFiles.Columns(8).Visible = False
                            Me.GridFiles.Columns(9).HeaderText = "Creation Date"
                            ' Columns 10 and 11 exist only for enterprise on SQL Server, which is
                            ' when GetGridFilesRecords adds CheckedOutBy and DateCheckedOut.
                            If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                                Me.GridFiles.Columns(10).HeaderText = "Checked Out By"
                                Me.GridFiles.Columns(11).HeaderText = "Date Checked Out"
                            ElseIf _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                                Me.GridFiles.Columns(10).Visible = False
                                Me.GridFiles.Columns(11).Visible = False
                            End If
                            fileCount = dt.Rows.Count
                        Catch ex As Exception
                        End Try
                        With Me.GridFiles
                            .RowsDefaultCellStyle.BackColor = Color.White
                            .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
                            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            .MultiSelect = True
                            .AllowUserToAddRows = False
                            .AllowUserToDeleteRows = False
                            .VirtualMode = False
                        End With

                        Dim bFirstTime As Boolean = False
                        ' The Title column is widened to at least 350 pixels; for example, 120
                        ' becomes 350 and 400 is kept.
                        If Me.GridFiles.Columns(1).Width < 350 Then
                            Me.GridFiles.Columns(1).Width = 350
                        End If
                    End If
                Catch ex As Exception
                    ' The nested call passes False, so at most one extra attempt is made. When it
                    ' returns, this call continues and runs the first-row, tag and Finally steps
                    ' again.
                    If bRetry Then Me.LoadGrid(False)
                End Try

            Catch ex As Exception
                If bRetry Then Me.LoadGrid(False)
            End Try

            If Me.GridFiles.Rows.Count > 0 Then
                Try
                    ' The id of the first row becomes the current document key before RowChanged
                    ' runs, so the detail panes follow the first file. With no row selected,
                    ' RowChanged selects the first row itself.
                    _GridPKID = CInt(Me.GridFiles.Rows.Item(0).Cells(0).Value)
                    If Me.GridFiles.SelectedRows.Count > 0 Then Me.GridFiles.SelectedRows(0).Selected = True
                    Me.RowChanged()
                Catch ex As Exception

                End Try
            End If

            ' Tags follow the active tab: the Files tab reads GridFiles, the Email tab reads
            ' GridEmail, and other tabs load none.
            If Me.ElTab1.SelectedTabPageIndex = enumTabPages.Files Then
                LoadTagsForDocument(Me.GridFiles)
            ElseIf Me.ElTab1.SelectedTabPageIndex = enumTabPages.Email Then
                LoadTagsForEmail(Me.GridEmail)
            End If

        Catch ex As Exception
        Finally
            ' Placed in Finally so the grid ends its BeginInit and SuspendLayout, and the caption
            ' reflects the grid, even after an early exit or a failure, for example "Files (12)".
            Me.GridFiles.EndInit()
            Me.GridFiles.ResumeLayout()
            Me.ElTab1.TabPages.Item(0).Text = "Files (" & GridFiles.RowCount.ToString & ")"
            Me.Refresh()
        End Try

        ' DoRefresh runs only when no early exit left the Try.
        Me.GridFiles.DoRefresh()

        UpdateFormProgressMessage("Retrieving Data", "Files Grid Ready For Use...", "", "Please wait...", My.Resources.ParsingCompleted)
        System.Windows.Forms.Application.DoEvents()

    End Sub

#Region " Files Grid "
    ''' <summary>
    ''' Returns the selected category's files as a DataTable, or Nothing when no tree node is
    ''' selected or its Key is Nothing. For enterprise on SQL Server, it first gets files the user
    ''' added and then appends files the user reaches through BinaryFileInfo_Access.
    ''' </summary>
    Private Function GetGridFilesRecords() As DataTable
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Dim dt As DataTable = Nothing
        Try
            ' A missing SelectedNode throws on reading Key, and the Catch turns that into a
            ' Nothing result, which LoadGrid treats as nothing to show.
            If Me.NlTreeView1.SelectedNode.Key Is Nothing Then
                Exit Function
            End If
        Catch ex As Exception
            Exit Function
        End Try

        Dim oStoredProcedures As Object = Nothing
        Dim oParams As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oStoredProcedures = New VistaDBStoredProcs
            oStoredProcedures.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oParams = New VistaDBStoredProcs.VistadbParams
            Else
                oParams = New SQLdbParams
            End If
        Else
            oStoredProcedures = New SQLStoredProcedures
            oStoredProcedures.ConnectionString = _cnSQLServer
            oParams = New SQLdbParams
        End If

        ' sq is late-bound to VistaDBSQLText or SQLServer; both are called through
        ' GetDataTable(sql) and GetDataSet(sql).
        Dim sq As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            sq = New VistaDBSQLText
            sq.ConnectionString = _gCN
        Else
            sq = New SQLServer
            sq.ConnectionString = _cnSQLServer
        End If

        Dim sql As String = ""

        sql = "SELECT  " & vbCrLf
        sql &= "dbo.BinaryFileInfo.id " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.Title " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.Description " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.File_Name " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.File_Ext " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.Date_Uploaded " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.file_size " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.version " & vbCrLf
        sql &= ", dbo.BinaryFilesToCategories.CategoryID " & vbCrLf
        sql &= ", dbo.BinaryFileInfo.FileCreationDateTime " & vbCrLf
        ' These two extra columns land at positions 10 and 11, which LoadGrid titles "Checked Out
        ' By" and "Date Checked Out".
        If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
            sql &= ", dbo.BinaryFileInfo.CheckedOutBy " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.DateCheckedOut " & vbCrLf
        End If
        sql &= "FROM  " & vbCrLf
        sql &= "dbo.BinaryFilesToCategories  " & vbCrLf
        sql &= "INNER JOIN dbo.BinaryFileInfo ON dbo.BinaryFilesToCategories.binary_file_id = dbo.BinaryFileInfo.id  " & vbCrLf
        sql &= "WHERE  " & vbCrLf
        If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
            ' Rows whose deleted flag is 0 or NULL both count as not deleted.
            sql &= "(dbo.BinaryFileInfo.deleted = 0 OR dbo.BinaryFileInfo.deleted IS NULL) AND " & vbCrLf
        End If
        ' The node's Key text becomes the category id in the SQL text; for example, Key "5" yields
        ' CategoryID = 5.
        sql &= " (dbo.BinaryFilesToCategories.CategoryID = " & Me.NlTreeView1.SelectedNode.Key & ") " & vbCrLf
        If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
            ' Limits the first result to files whose added_by matches _UserID.
            sql &= " AND (dbo.BinaryFileInfo.added_by = " & _UserID & ")  " & vbCrLf
        End If
        sql &= "ORDER BY dbo.BinaryFileInfo.Title " & vbCrLf
        dt = sq.GetDataTable(sql)

        ' The second query finds the category's files that have a BinaryFileInfo_Access row for
        ' _UserID, and these are appended to dt.
        If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
            sql = "SELECT  " & vbCrLf
            sql &= "dbo.BinaryFileInfo.id " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.Title " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.Description " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.File_Name " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.File_Ext " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.Date_Uploaded " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.file_size " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.version " & vbCrLf
            sql &= ", dbo.BinaryFileInfo.FileCreationDateTime " & vbCrLf
            sql &= ", dbo.BinaryFilesToCategories.CategoryID " & vbCrLf
            If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                sql &= ", dbo.BinaryFileInfo.CheckedOutByID " & vbCrLf
                sql &= ", dbo.BinaryFileInfo.CheckedOutBy " & vbCrLf
                sql &= ", dbo.BinaryFileInfo.DateCheckedOut " & vbCrLf
                sql &= ", dbo.BinaryFileInfo_Access.UserID " & vbCrLf
                sql &= ", dbo.BinaryFileInfo_Access.binaryfileinfo_id " & vbCrLf
            End If
            sql &= "FROM  " & vbCrLf
            sql &= "dbo.BinaryFileInfo  " & vbCrLf
            If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                sql &= "INNER JOIN dbo.BinaryFileInfo_Access ON dbo.BinaryFileInfo.id = dbo.BinaryFileInfo_Access.binaryfileinfo_id  " & vbCrLf
            End If
            sql &= "INNER JOIN dbo.BinaryFilesToCategories ON dbo.BinaryFileInfo.id = dbo.BinaryFilesToCategories.binary_file_id " & vbCrLf
            sql &= "WHERE  " & vbCrLf
            If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                sql &= "(dbo.BinaryFileInfo_Access.UserID = " & _UserID & ") AND "
            End If
            sql &= "(dbo.BinaryFilesToCategories.CategoryID = " & Me.NlTreeView1.SelectedNode.Key & ") "
            ' Only the first table of the returned DataSet is read.
            Dim ds As DataSet = sq.GetDataSet(sql)
            For Each dRow As DataRow In ds.Tables(0).Rows
                Dim row As DataRow = Nothing
                ' NewRow takes dt's schema from the first query. Values are copied by name into
                ' positions 0 to 11, so CheckedOutBy goes to 10 and DateCheckedOut to 11.
                ' CheckedOutByID and the access columns are not copied.
                row = dt.NewRow
                row.Item(0) = dRow.Item("id")
                row.Item(1) = dRow.Item("Title")
                row.Item(2) = dRow.Item("Description")
                ' ToString turns a DBNull file name or extension into an empty string.
                row.Item(3) = dRow.Item("File_Name").ToString
                row.Item(4) = dRow.Item("File_Ext").ToString
                row.Item(5) = dRow.Item("Date_Uploaded")
                row.Item(6) = dRow.Item("file_size")
                row.Item(7) = dRow.Item("version")
                row.Item(8) = dRow.Item("CategoryID")
                row.Item(9) = dRow.Item("FileCreationDateTime")
                row.Item(10) = dRow.Item("CheckedOutBy")
                row.Item(11) = dRow.Item("DateCheckedOut")
                dt.Rows.Add(row)
            Next
        End If
        ' Appended rows follow the Title-ordered rows of the first query, in the order the second
        ' query returned them.
        Return dt
    End Function
#End Region

End Class
