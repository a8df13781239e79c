' Shows and reacts to the file grids on the main form: the search results grid, the all-files grid
' and the archive grid. Row changes are deferred with BeginInvoke, after which the selected row's
' extension cell decides whether the second ElTab2 page is shown, the document viewer is toggled,
' and details and tags are loaded. Details and the all-files list come from stored procedures, run
' through late-bound helper objects that target either VistaDB or SQL Server depending on
' _SQLEdition. Right-clicks choose a context menu by whether a row was hit. Closing the copy/move
' dialog either raises GridDropOnTreeViewStarted or restores the tree's selected key, and changing
' the tree node clears the details and progress values.
Imports System.Resources
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Drawing2D
Imports vb = Microsoft.VisualBasic

Imports System.Text.RegularExpressions.Regex
Imports System.Net.Mail
Imports System.Net.Mime

Imports System.Runtime.InteropServices
Imports Windows7.DesktopIntegration

Imports Bytescout.Document
Imports System
Imports System.Runtime.Remoting
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.Security.Permissions

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region "Grids"
#Region "Grid Events"

    ''' <summary>
    ''' Grid Search Row Enter: load then activate Document View EControl
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridSearch_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridSearchFiles.RowEnter

        If _traceIt Then Tracer(Nothing)
        ' RowEnter fires before the selection moves, so the details are read once it has settled.
        Me.BeginInvoke(New MethodInvoker(AddressOf ShowSearchRowDetails))
    End Sub

    ''' <summary>
    ''' Column 4 holds the extension. If no row is selected, SelectedRows(0) throws and the outer
    ''' Catch skips the rest. The inner Try means a failure in loading details or switching the tab
    ''' still lets the viewer and tag steps run.
    ''' </summary>
    Private Sub ShowSearchRowDetails()
        ' if .MSG add to Email Extract Tab
        Try
            Dim s As String = GridSearchFiles.SelectedRows(0).Cells(4).Value
            Try
                LoadBinaryFileInfoFromSearch()
                ' UCase makes the test case-insensitive, so ".msg" and ".Msg" also show the tab.
                If UCase(GridSearchFiles.SelectedRows(0).Cells(4).Value) = ".MSG" Then
                    Application.DoEvents()
                    ElTab2.TabPages(1).Visible = True
                Else
                    ElTab2.TabPages(1).Visible = False
                End If

            Catch ex As Exception
            End Try

            ' Receives the raw cell value, not the uppercased one.
            ToggleDocumentViewerEnabled(s)

            LoadTagsForDocument(GridSearchFiles)

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Fill in form elements with data from selected document
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadBinaryFileInfoFromSearch()

        If _traceIt Then Tracer(Nothing)

        Try

            ' Fields are cleared first, so a failed or empty lookup leaves them blank rather than
            ' showing the previous document.
            ClearBinaryFileInfo()
            ' Column 0 holds the record id. A cell that cannot convert to Integer throws here, and
            ' the Catch leaves the cleared fields as they are.
            Dim _id As Integer = GridSearchFiles.SelectedRows(0).Cells(0).Value
            ' Declared As Object so the same late-bound calls drive either backend. Every property
            ' and method used below must exist on both helper types.
            Dim sp As Object = Nothing

            Dim daP As Object = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sp = New VistaDBStoredProcs()
                sp.ConnectionString = _gCN
                daP = New VistaDBStoredProcs.VistadbParams
            Else
                sp = New SQLStoredProcedures
                sp.ConnectionString = _cnSQLServer

                daP = New SQLdbParams
            End If

            ' The procedure name is the same on both backends. Only the connection string and
            ' parameter types differ.
            sp.StoredProcedureName = "sp_s_GetBinaryFileDetails"

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                ' VistaDB parameters take a DbType, while SQL Server parameters take a SqlDbType.
                daP.ColumnDataType = DbType.Int32
            Else
                daP.ColumnDataType = SqlDbType.Int
            End If

            daP.Direction = ParameterDirection.Input
            daP.ParamName = "@id"
            daP.SourceColumn = "id"
            daP.ColumnDataValue = _id
            sp.Add(daP)

            ' The call returns a DataSet, and the first table holds the detail rows.
            Dim dsBinaryFile As DataSet = sp.ExecuteNonQuery

            ' With several rows the last one wins. With none, the fields stay cleared.
            For Each drFile As DataRow In dsBinaryFile.Tables(0).Rows
                'Heres where we shove the Edit values in the controls
                txtTitle.Text = drFile("Title").ToString
                txtDescription.Text = drFile("Description").ToString
                txtFileName.Text = drFile("File_Name").ToString + drFile("File_Ext").ToString
                txtDateUploaded.Text = drFile("Date_Uploaded").ToString
                ' ConvertSize turns the raw file_size value into the displayed size text.
                txtFileSize.Text = ConvertSize(drFile("file_size"))
                txtDateUploaded.Text = drFile("Date_Uploaded").ToString
                txtVersion.Text = drFile("version").ToString
                txtFileDate.Text = drFile("FileCreationDateTime").ToString

                Me.Refresh()
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts the process of copy or moving the document
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fCopyOrMove_CloseClicked() Handles fCopyOrMove.CloseClicked

        If _traceIt Then Tracer(Nothing)

        ' Exact, case-sensitive match on the dialog's choice. Any other value, including an empty
        ' one, takes the Else branch.
        If fCopyOrMove.f = "Copy" Or fCopyOrMove.f = "Move" Then
            RaiseEvent GridDropOnTreeViewStarted()
        Else
            ' Closed without either: the drop folder is dropped again, and files go to the folder shown.
            _SelectedNodePKID = NlTreeView1.SelectedNode.Key
        End If

        ' The field is cleared after Close, so the closed dialog is not reached through it again.
        HideFormProgress()
        If Not fCopyOrMove Is Nothing Then fCopyOrMove.Close()
        fCopyOrMove = Nothing

    End Sub

    Private Sub GridSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridSearchFiles.MouseDown

        Dim HitInfo As DataGridView.HitTestInfo
        If _traceIt Then Tracer(Nothing)

        ' A click on a column header or the empty area below the last row gives RowIndex -1.
        HitInfo = GridSearchFiles.HitTest(e.X, e.Y)

        '' Determine whether  the area is a data cell.
        Try
            ' A right-click off the rows removes the menu so none pops up, while a right-click on
            ' a row attaches the search menu. Other buttons leave the current menu in place.
            If e.Button = Windows.Forms.MouseButtons.Right And HitInfo.RowIndex = -1 Then
                GridSearchFiles.ContextMenuStrip = Nothing
            ElseIf e.Button = Windows.Forms.MouseButtons.Right And HitInfo.RowIndex >= 0 Then
                GridSearchFiles.ContextMenuStrip = ContextMenuStrip_SearchGrid
            End If

        Catch ex As Exception
            ' Turns off error e-mailing before showing the dialog.
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("GridSearch_MouseDown()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the search grid handler, except that any error is ignored silently.
    ''' </summary>
    Private Sub GridArchive_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridArchive.MouseDown

        Dim HitInfo As DataGridView.HitTestInfo
        If _traceIt Then Tracer(Nothing)

        HitInfo = GridArchive.HitTest(e.X, e.Y)

        '' Determine whether  the area is a data cell.
        Try
            If e.Button = Windows.Forms.MouseButtons.Right And HitInfo.RowIndex = -1 Then
                GridArchive.ContextMenuStrip = Nothing
            ElseIf e.Button = Windows.Forms.MouseButtons.Right And HitInfo.RowIndex >= 0 Then
                GridArchive.ContextMenuStrip = ContextMenuStrip_ArchiveGrid
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadGridAllFiles()

        If _traceIt Then Tracer(Nothing)

        ' Nothing is loaded when no folder key is set, or while the category explorer is still
        ' loading.
        If _SelectedNodePKID = Nothing Then Exit Sub
        If _bLoadingCategoryExplorer Then Exit Sub
        Dim sp As Object = Nothing

        Dim daP As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            sp = New VistaDBStoredProcs()
            sp.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                daP = New VistaDBStoredProcs.VistadbParams
            Else
                daP = New SQLdbParams
            End If
        Else
            sp = New SQLStoredProcedures
            sp.ConnectionString = _cnSQLServer
            daP = New SQLdbParams
        End If

        ' Only the SQL Server call passes @UserID. The VistaDB call runs the procedure with no
        ' parameters.
        If _SQLEdition <> SQLDatabaseType.VistaDB Then
            daP = New SQLdbParams
            daP.ColumnDataType = SqlDbType.Int
            daP.Direction = ParameterDirection.Input
            daP.ParamName = "@UserID"
            daP.SourceColumn = "id"
            daP.ColumnDataValue = _UserID
            sp.Add(daP)
        End If

        Try
            sp.StoredProcedureName = "sp_s_BinaryFilesAndCategories"
            Dim dt1 As DataTable = Nothing

            dt1 = sp.GetDataTable()

            ' Layout and init are suspended during the rebuild. EndInit and ResumeLayout at the
            ' end of the method close this batch.
            GridAllFiles.SuspendLayout()
            GridAllFiles.BeginInit()
            Try
                GridAllFiles.DataSource = Nothing
                GridAllFiles.Columns.Clear()
            Catch ex As Exception

            End Try

            GridAllFiles.Dock = DockStyle.Fill

            Try
                Dim bVisible As Boolean = False
                GridAllFiles.DataSource = dt1
                GridAllFiles.Columns(0).Visible = False

                Dim iRowCount As Integer = dt1.Rows.Count

                'Modular Settings at the top
                With GridAllFiles
                    .RowsDefaultCellStyle.BackColor = Color.White
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .MultiSelect = True
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .VirtualMode = False
                End With

                Dim bDescrExists As Boolean = False

                Dim iCounter As Integer = 0
                ' Headers are set by position and only when rows exist. This expects at least
                ' eight columns in this order, and a shorter table makes Columns(7) throw into the
                ' inner Catch.
                If GridAllFiles.Rows.Count > 0 Then
                    GridAllFiles.Columns(iCounter).HeaderText = "id"
                    GridAllFiles.Columns(iCounter).Visible = False
                    iCounter = iCounter + 1
                    GridAllFiles.Columns(iCounter).HeaderText = "Title"
                    ' A frozen Title stays in view while the grid scrolls sideways.
                    GridAllFiles.Columns(iCounter).Frozen = True
                    GridAllFiles.Columns(iCounter).Name = "Title"
                    GridAllFiles.Columns(0).Visible = False
                    GridAllFiles.Columns(1).HeaderText = "Title"
                    GridAllFiles.Columns(2).HeaderText = "Description"
                    GridAllFiles.Columns(3).HeaderText = "File Name"
                    GridAllFiles.Columns(4).HeaderText = "File Ext"
                    GridAllFiles.Columns(5).HeaderText = "Date Uploaded"
                    GridAllFiles.Columns(6).HeaderText = "File Size"
                    GridAllFiles.Columns(7).HeaderText = "Ver"

                End If

                ' Sets a minimum width of 350 pixels, so a 200 px column becomes 350 and a 400 px
                ' column is kept.
                If GridAllFiles.Columns(1).Width < 350 Then
                    GridAllFiles.Columns(1).Width = 350
                End If
                If dt1.Rows.Count > 0 Then
                    ' Selecting the first row gives SelectedRows(0) a row for the detail handlers.
                    GridAllFiles.Rows(0).Selected = True
                End If

            Catch ex As Exception
                ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("LoadGridAllFiles()", "The file list could not be fully set up.", "Try selecting the folder again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("LoadGridAllFiles()", "The file list could not be loaded.", "Try selecting the folder again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
        GridAllFiles.EndInit()

        GridAllFiles.ResumeLayout()

        ' This runs whether or not loading succeeded, resetting the minor progress and showing
        ' Cancel.
        fProgressStatus.ProgressMinorValue = 0
        fProgressStatus.CancelButtonVisible = True


        ' The tab caption shows the row count, for example 42 rows gives "All Files (42)".
        ElTab1.TabPages(2).Text = "All Files (" & GridAllFiles.RowCount.ToString & ")"
        ElTab1.Refresh()

        Application.DoEvents()

    End Sub


    Private Sub gridAllFiles_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridAllFiles.RowEnter
        If _traceIt Then Tracer(Nothing)
        ' RowEnter fires before the selection moves, so the details are read once it has settled.
        Me.BeginInvoke(New MethodInvoker(AddressOf ShowAllFilesRowDetails))
    End Sub

    ''' <summary>
    ''' Unlike the search version, details and tags are loaded after the outer Try. They run even
    ''' when reading the selected row failed, and their own errors are not caught here.
    ''' </summary>
    Private Sub ShowAllFilesRowDetails()
        Try
            Dim s As String = GridAllFiles.SelectedRows(0).Cells(4).Value
            Try
                If UCase(GridAllFiles.SelectedRows(0).Cells(4).Value) = ".MSG" Then
                    Application.DoEvents()
                    ElTab2.TabPages(1).Visible = True
                Else
                    ElTab2.TabPages(1).Visible = False
                End If
            Catch ex As Exception
            End Try
            ToggleDocumentViewerEnabled(s)
        Catch ex As Exception
        End Try
        LoadBinaryFileInfo(GridAllFiles)
        LoadTagsForDocument(GridAllFiles)

    End Sub

#End Region


#End Region

#Region "Document History"

#End Region

    ''' <summary>
    ''' Runs before the tree selection moves. It hides the sign image on myNode, clears the detail
    ''' fields and zeroes both progress values. A failure while resetting progress is ignored.
    ''' </summary>
    Private Sub NlTreeView1_NodeSelectionChanging(ByVal sender As Object, ByVal e As Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewCancelEventArgs) Handles NlTreeView1.NodeSelectionChanging
        If _traceIt Then Tracer(Nothing)
        myNode.ShowSignImage = False

        ClearBinaryFileInfo()
        Try
            fProgressStatus.ProgressMajorValue = 0
            fProgressStatus.ProgressMinorValue = 0
        Catch ex As Exception

        End Try
    End Sub

End Class
