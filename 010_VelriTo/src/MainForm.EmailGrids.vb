' Fills two email grids on the main form from stored procedures: one limited to the tree node's
' category and one listing all email files. Each loader picks VistaDB or SQL Server provider
' objects from _SQLEdition, adds parameters, fetches a DataTable, rebuilds the grid with a leading
' image column, labels the columns by position, records the first row's key and writes the row
' count into a tab caption. The image column is filled through virtual mode, where CellValueNeeded
' reads a hidden column of the same row. Both loaders return at once while _SelectedNodePKID is 0
' or the category explorer is loading.
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports Draterio.Windows.Forms.v1.EntryLib
Imports System.Security.Permissions
Imports System.IO
Imports winForms = System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Loads the email files linked to the selected tree node's category into GridEmail. Failures
    ''' inside are shown in a dialog, and the outer empty Catch keeps any other error from reaching
    ''' the caller.
    ''' </summary>
    Friend Sub LoadEmailGrid()

        If _traceIt = True Then Tracer(Nothing)

        Try

            If _traceIt = True Then Tracer(Nothing)

            ' Without a selected node there is no category to query, so the grid keeps whatever it
            ' showed before.
            If _SelectedNodePKID = 0 Then Return

            If _bLoadingCategoryExplorer = True Then Return

            ' Declared as Object so the same late-bound calls below work on either the VistaDB or
            ' the SQL Server provider type.
            Dim ep As Object = Nothing
            Dim p As Object = Nothing

            ' VistaDB connects through _gCN and SQL Server through _cnSQLServer.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                ep = New VistaDBStoredProcs()
                ep.ConnectionString = _gCN
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    p = New VistaDBStoredProcs.VistadbParams()
                Else
                    p = New SQLdbParams()
                End If
            Else
                ep = New SQLStoredProcedures()
                ep.ConnectionString = _cnSQLServer
                p = New SQLdbParams()
            End If


            ' Binary file details are cleared only when the Email tab is the visible page.
            If ElTab1.SelectedTabPageIndex = enumTabPages.Email Then
                ClearBinaryFileInfo()
            End If

            ' Lets pending paint and input messages run before the query blocks the UI thread.
            Application.DoEvents()
            Dim dt As DataTable = Nothing
            Try
                ' Unbinding first means a failed query leaves an empty grid rather than the
                ' previous category's rows.
                GridEmail.DataSource = Nothing

                Try
                    ep.StoredProcedureName = "sp_s_EmailFilesToCategories"
                    ep.Clear()

                    If _SQLEdition = SQLDatabaseType.VistaDB Then

                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            ' VistaDB parameters take a DbType, while SQL Server parameters take a
                            ' SqlDbType.
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = Data.SqlDbType.Int
                        End If

                    Else
                        p.ColumnDataType = Data.SqlDbType.Int
                    End If

                        p.Direction = ParameterDirection.Input
                        p.ParamName = "@CategoryID"
                        p.SourceColumn = "CategoryID"
                        ' The category value comes from the selected tree node's Key;
                        ' _SelectedNodePKID is used only by the guard above.
                        p.ColumnDataValue = NlTreeView1.SelectedNode.Key
                        ep.Add(p)

                        ' Only SQL Server also filters by user. A new parameter object is created
                        ' so the @CategoryID object already added is not overwritten.
                        If Not _SQLEdition = SQLDatabaseType.VistaDB Then
                            p = New SQLdbParams()
                            p.Direction = ParameterDirection.Input
                            p.ParamName = "@UserID"
                            p.SourceColumn = "Added_By"
                            p.ColumnDataValue = _UserID
                            ep.Add(p)
                        End If

                    ' If the query fails, the error is reported and dt stays Nothing. The grid is
                    ' then left without data.
                    dt = CType(ep.GetDataTable, DataTable)
                Catch ex As Exception
                    ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
                    HandledExceptionManager.ShowDialog("LoadEmailGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
                End Try

                ' Layout and initialisation are suspended while columns are rebuilt. EndInit and
                ' ResumeLayout further down still run when an inner block fails, because every
                ' inner failure is caught before them.
                GridEmail.SuspendLayout()
                GridEmail.BeginInit()
                Try
                    With GridEmail
                        .Dock = DockStyle.Fill
                        .DataSource = Nothing
                        .Columns.Clear()

                        ' Virtual mode makes the grid raise CellValueNeeded for the unbound image
                        ' column, which is how the attachment icon is supplied.
                        .VirtualMode = True

                        Dim imgCE As New DataGridViewImageColumn()
                        .Columns.Add(imgCE)

                        .RowsDefaultCellStyle.BackColor = Color.White
                        .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        .MultiSelect = True
                        .AllowUserToAddRows = False
                        .AllowUserToDeleteRows = False
                    End With
                Catch ex As Exception

                End Try

                ' Style errors in the block above are ignored, so binding is still attempted.
                Try
                    Dim bNoRows As Boolean = False
                    Dim i As Integer = 0

                    If Not dt Is Nothing Then
                        GridEmail.DataSource = dt

                        ' Fixed indexes assume the procedure returns at least eleven columns (grid
                        ' indexes 1 to 11 after the image column). Fewer columns raise an
                        ' exception, which the Catch below reports.
                        GridEmail.Columns(0).Width = 18
                        GridEmail.Columns(1).Visible = False
                        GridEmail.Columns(2).Visible = False
                        GridEmail.Columns(3).HeaderText = "From"
                        GridEmail.Columns(3).Width = 100
                        GridEmail.Columns(4).HeaderText = "Subject"
                        GridEmail.Columns(4).Width = 200
                        GridEmail.Columns(5).HeaderText = "Recipient(s)"
                        GridEmail.Columns(5).Width = 140
                        GridEmail.Columns(6).HeaderText = "Sent/Received"
                        GridEmail.Columns(6).Width = 100
                        GridEmail.Columns(7).HeaderText = "File Name"
                        GridEmail.Columns(8).HeaderText = "File Ext"
                        GridEmail.Columns(9).HeaderText = "Date Uploaded"
                        GridEmail.Columns(10).HeaderText = "File Size"
                        GridEmail.Columns(11).Visible = False


                        i = dt.Rows.Count

                    End If

                    Application.DoEvents()

                    If Not dt Is Nothing Then
                        If dt.Rows.Count > 0 Then

                            GridEmail.DataSource = dt
                            ' Stores the first table row's first column as the current email key.
                            ' An empty result leaves the previous value in place.
                            _EmailGridPKID = dt.Rows(0)(0)

                            If GridEmail.Columns(2).Width < 350 Then
                                GridEmail.Columns(1).Width = 350
                            End If

                            ' SelectedRows(0) throws when no row is selected; the empty Catch
                            ' ignores that.
                            Try
                                GridEmail.SelectedRows(0).Selected = True
                            Catch ex As Exception

                            End Try

                        End If
                    End If
                Catch ex As Exception
                    ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
                    HandledExceptionManager.ShowDialog("LoadEmailGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
                End Try
            Catch ex As Exception
                ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("LoadEmailGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try
            GridEmail.EndInit()
            GridEmail.ResumeLayout()
            ' RowCount is 0 when dt stayed Nothing, so a failed query shows "Email (0)"; 12 rows
            ' give "Email (12)".
            ElTab1.TabPages(1).Text = "Email (" & GridEmail.RowCount.ToString & ")"

        Catch ex As Exception

        End Try
        ' Repaints the form and flushes messages so the new grid and caption appear at once.
        Refresh()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Supplies the image for column 0. The value in grid column 2 (hidden) is compared as a string
    ''' with CStr(True), which is "True". A Boolean True gives "True" and the clip icon, while False
    ''' or DBNull (whose ToString is empty) gives the transparent icon.
    ''' </summary>
    Private Sub gridEmail_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles GridEmail.CellValueNeeded
        If _traceIt = True Then Tracer(Nothing)

        Dim val As String = ""
        ' For any other column or the header row, val stays empty and the transparent image is
        ' returned.
        If (e.RowIndex >= 0) AndAlso (e.ColumnIndex = 0) Then
            val = GridEmail.Rows(e.RowIndex).Cells(2).Value.ToString()
        End If
        If val = CStr(True) Then
            e.Value = My.Resources.Clip
        Else
            e.Value = My.Resources.transparent16
        End If

    End Sub


    ''' <summary>
    ''' Loads every email file into GridAllEmail in the same way as LoadEmailGrid, but through
    ''' sp_s_AllEmailFiles, with no category parameter, and with the count shown on tab page 3.
    ''' </summary>
    Friend Sub LoadEmailAllGrid()
        If _traceIt = True Then Tracer(Nothing)

        If _SelectedNodePKID = 0 Then
            Exit Sub
        End If

        If _bLoadingCategoryExplorer = True Then Return

        Dim ep As Object = Nothing
        Dim p As Object = Nothing

        ' Provider choice and connection strings match LoadEmailGrid.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            ep = New VistaDBStoredProcs()
            ep.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                p = New VistaDBStoredProcs.VistadbParams()
            Else
                p = New SQLdbParams()
            End If
        Else
            ep = New SQLStoredProcedures()
            ep.ConnectionString = _cnSQLServer
            p = New SQLdbParams()
        End If
        Application.DoEvents()
        Try
            Me.GridAllEmail.DataSource = Nothing
            ep.StoredProcedureName = "sp_s_AllEmailFiles"
            ep.Clear()

            ' The procedure gets no parameters under VistaDB and only @UserID under SQL Server.
            If Not _SQLEdition = SQLDatabaseType.VistaDB Then
                p = New SQLdbParams()
                p.Direction = ParameterDirection.Input
                p.ParamName = "@UserID"
                p.SourceColumn = "Added_By"
                p.ColumnDataValue = _UserID
                ep.Add(p)
            End If
            Dim dt As DataTable = Nothing
            ' The query is inside the outer Try here, so a failure skips the whole grid rebuild
            ' and goes straight to the outer Catch. EndInit and ResumeLayout still run after it.
            dt = CType(ep.GetDataTable, DataTable)

            GridAllEmail.SuspendLayout()
            GridAllEmail.BeginInit()
            Try
                With GridAllEmail
                    .Dock = DockStyle.Fill
                    .DataSource = Nothing
                    .Columns.Clear()

                    ' Virtual mode and the leading image column rely on CellValueNeeded, but that
                    ' handler is attached only to GridEmail.
                    .VirtualMode = True

                    Dim imgCE As New DataGridViewImageColumn()
                    .Columns.Add(imgCE)

                    .RowsDefaultCellStyle.BackColor = Color.White
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .MultiSelect = True
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                End With
            Catch ex As Exception
                ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("LoadEmailAllGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try

            Try
                Dim bNoRows As Boolean = False
                Dim i As Integer = 0

                ' Binding a Nothing table simply leaves the grid empty.
                Me.GridAllEmail.DataSource = dt

                If Not dt Is Nothing Then
                    ' Same column layout as GridEmail, so both procedures must return columns in
                    ' the same order.
                    GridAllEmail.Columns(0).Width = 18
                    GridAllEmail.Columns(1).Visible = False
                    GridAllEmail.Columns(2).Visible = False
                    GridAllEmail.Columns(3).HeaderText = "From"
                    GridAllEmail.Columns(3).Width = 100
                    GridAllEmail.Columns(4).HeaderText = "Subject"
                    GridAllEmail.Columns(4).Width = 200
                    GridAllEmail.Columns(5).HeaderText = "Recipient(s)"
                    GridAllEmail.Columns(5).Width = 140
                    GridAllEmail.Columns(6).HeaderText = "Sent/Received"
                    GridAllEmail.Columns(6).Width = 100
                    GridAllEmail.Columns(7).HeaderText = "File Name"
                    GridAllEmail.Columns(8).HeaderText = "File Ext"
                    GridAllEmail.Columns(9).HeaderText = "Date Uploaded"
                    GridAllEmail.Columns(10).HeaderText = "File Size"
                    GridAllEmail.Columns(11).Visible = False


                    i = dt.Rows.Count

                End If

                Application.DoEvents()

                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then

                        GridAllEmail.DataSource = dt
                        ' Holds the key of the first row for the all-email grid, kept apart from
                        ' _EmailGridPKID.
                        _AllEmailGridPKID = dt.Rows(0)(0)


                        Try
                            GridAllEmail.SelectedRows(0).Selected = True
                        Catch

                        End Try

                    End If
                End If
            Catch ex As Exception
                ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("LoadEmailGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("LoadEmailGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
        GridAllEmail.EndInit()
        GridAllEmail.ResumeLayout()

        ' The caption on the fourth tab page shows the bound row count, for example "All Email
        ' (40)".
        ElTab1.TabPages(3).Text = "All Email (" & GridAllEmail.RowCount.ToString & ")"

        Refresh()


        Application.DoEvents()


    End Sub




    ''' <summary>
    ''' Selects every row of GridEmail one by one; this relies on MultiSelect having been set by
    ''' LoadEmailGrid, otherwise only the last row would stay selected.
    ''' </summary>
    Private Sub ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click
        If GridEmail.Rows.Count < 0 Then Exit Sub

        For i As Integer = 0 To GridEmail.RowCount - 1
            GridEmail.Rows(i).Selected = True
        Next
    End Sub

End Class
