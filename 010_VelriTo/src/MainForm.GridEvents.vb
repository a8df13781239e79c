' Handles mouse and row-selection events on the form's file and email grids. It keeps the form's
' shared selection state (_SelectedGrid, _SelectedRow, _GridPKID, _SelectedPKIDS(0), _DbFileName)
' on the row the user is on, so later loaders and buttons act on that row. The row-enter and
' tab-change handlers read the bound row's "id" column, then refresh the viewer toggle, the tag
' list and, only while the second detail tab is showing, the file-info panel. The double-click
' handlers skip header rows and either write a tagged file's blob to the temp folder and open it,
' or pass the grid to a shared open routine. The "what's changed" box saves through a database
' object chosen by modCommon._SQLEdition, and its save button is enabled only while the text
' differs from the box's Tag.
Imports Microsoft.Win32
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Properties"
#End Region

#Region "Get the objects for the drag and drop "
    ''' <summary>
    ''' For each selected row, takes the id from cell 0, looks up that file's name, writes the
    ''' stored blob into the temp directory under that name and hands the path, the current folder
    ''' id and the row id to clsProcessWaitForExit.
    ''' </summary>
    Private Sub gridTagged_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridTaggedFiles.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        If modCommon._traceIt = True Then modCommon.Tracer(Nothing)
        Try
            Dim DBLookupID As Integer
            Dim RowID As Integer
            Dim FileName As String

            ' Both database objects are built for whichever engine _SQLEdition selects and get
            ' that engine's connection string, so the lookups and the blob read go to the same
            ' database.
            Dim dbSql = Nothing
            If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
                dbSql = New VistaDBSQLText
                dbSql.ConnectionString = modConnectionString._gCN
            Else
                dbSql = New SQLServer
                dbSql.ConnectionString = modConnectionString._cnSQLServer
            End If
            Dim dbBinary = Nothing
            If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
                dbBinary = New VistaDBBinary(16384)
                dbBinary.ConnectionString = modConnectionString._gCN
            Else
                dbBinary = New SQLServerDBBinary
                dbBinary.ConnectionString = modConnectionString._cnSQLServer
            End If
            _DownloadDirectory = modCommon._tempPath
            ' An empty temp path ends the handler before any row is processed, so the later Length
            ' check always holds inside the loop.
            If _DownloadDirectory = "" Then Exit Sub

            For Each firstRow As DataGridViewRow In GridTaggedFiles.SelectedRows
                RowID = CInt(firstRow.Cells(0).Value)
                DBLookupID = dbSql.DBLookup("CategoryID", _
                                             "BinaryFilesToCategories", _
                                             "binary_file_id=" & RowID.ToString, _
                                             "")

                ' File_Name and File_Ext are joined in SQL and appended directly to the directory,
                ' so _tempPath must already end in a path separator. For example, name "report"
                ' and extension ".pdf" give "<temp>report.pdf".
                FileName = dbSql.DBLookup("File_Name + File_Ext", _
                                          "BinaryFileInfo", _
                                          "id=" & RowID.ToString, _
                                          "")

                If _DownloadDirectory.Length > 0 Then
                    dbBinary.RetrieveBLOBFromDB(RowID, _DownloadDirectory + FileName)
                    ' Errors while launching the file are swallowed, so the loop goes on to the
                    ' remaining selected rows.
                    Try
                        'to be able to notice when user finished work with document user also clicked on 
                        Dim cls As New clsProcessWaitForExit(_DownloadDirectory + FileName)
                        cls.FolderID = _SelectedNodePKID
                        cls.PKID = RowID
                        cls.FileName = _DownloadDirectory + FileName
                        cls.ShellAndWait()
                    Catch ex As Exception
                    End Try

                End If
            Next
        Catch ex As Exception
            ' An error from a lookup or the blob write stops the loop at that row and is shown in
            ' a dialog with e-mailing turned off.
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("gridTagged_CellMouseDoubleClick()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Header clicks (RowIndex -1) are ignored, and the work is left to the shared email opener for
    ''' this grid.
    ''' </summary>
    Private Sub gridTaggedEmails_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridTaggedEmails.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        OpenEMailOnDoubleClick(Me.GridTaggedEmails)
    End Sub

    Private Sub GridArchive_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridArchive.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        OpenFileOnDoubleClick(Me.GridArchive, True)
    End Sub

#End Region

#Region "Get ID of selected row"

    ''' <summary>
    ''' On each row change, the save-details button is turned off and the row index, the file name
    ''' from cell 1 and the bound row's id are recorded. The file type from cell 4 is passed to the
    ''' viewer toggle. Any failure is swallowed, so an error part way through leaves the shared
    ''' state only partly updated.
    ''' </summary>
    Private Sub GridEmailSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridSearchEmail.RowEnter
        If modCommon._traceIt = True Then modCommon.Tracer(Nothing)
        btnSaveFileDetails.Enabled = False
        Try
            Dim strFileType As String
            strFileType = GridSearchEmail.Rows(e.RowIndex).Cells(4).Value
            _SelectedRow = e.RowIndex
            _DbFileName = GridSearchEmail.Rows(_SelectedRow).Cells(1).Value

            Dim row As DataRowView = CType(GridSearchEmail.Rows(_SelectedRow).DataBoundItem, DataRowView)

            GridSearchEmail.Rows(_SelectedRow).Selected = True

            _GridPKID = CInt(row.Item("id"))
            ' The inner Try lets the viewer and tag refresh still run when _SelectedPKIDS has no
            ' slot 0.
            Try
                _SelectedPKIDS(0) = _GridPKID
            Catch ex As Exception
            End Try

            ToggleDocumentViewerEnabled(strFileType)

            ' File info loads only while page 1 of ElTab5 is showing, while tags are reloaded on
            ' every row change.
            If ElTab5.SelectedTabPageIndex = 1 Then LoadBinaryEmailFileInfo(GridSearchEmail)
            LoadTagsForEmail(GridSearchEmail)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Search"
    ''' <summary>
    ''' Page 0 shows the Archived tab only when version control is on and selects the first file
    ''' row. Any other page hides the Archived tab and selects the first email row, then repeats the
    ''' row-enter bookkeeping itself, because setting Selected does not move the current row.
    ''' </summary>
    Private Sub ElTab5_SelectedTabPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElTab5.SelectedTabPageChanged
        ClearBinaryFileInfo()
        If ElTab5.SelectedTabPageIndex = 0 Then
            Try
                If modCommon._UseVersionControl = True Then
                    ElTab2.TabPages.Item(1).Visible = True '--Archived
                Else
                    ElTab2.TabPages.Item(1).Visible = False
                End If

                ' When there are no file rows, Rows(0) throws and the outer Try swallows it, so
                ' the file info and tags stay cleared.
                GridSearchFiles.Rows(0).Selected = True
                Try
                    _SelectedGrid = GridSearchFiles
                    Try
                        LoadBinaryFileInfoFromSearch()
                    Catch ex As Exception
                    End Try
                    LoadTagsForDocument(GridSearchFiles)
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        Else
            Try
                ElTab2.TabPages.Item(1).Visible = False

            Catch ex As Exception
            End Try
            ' The RowCount check stops an empty email grid from being indexed at row 0.
            If Me.GridSearchEmail.RowCount > 0 Then


                Me.GridSearchEmail.Rows(0).Selected = True
                _SelectedRow = 0
                Try
                    _SelectedGrid = Me.GridSearchEmail
                    _DbFileName = GridSearchEmail.Rows(_SelectedRow).Cells(1).Value

                    Dim row As DataRowView = CType(GridSearchEmail.Rows(_SelectedRow).DataBoundItem, DataRowView)

                    GridSearchEmail.Rows(_SelectedRow).Selected = True

                    _GridPKID = CInt(row.Item("id"))


                    If ElTab5.SelectedTabPageIndex = 1 Then LoadBinaryEmailFileInfo(GridSearchEmail)
                    LoadTagsForEmail(GridSearchEmail)
                Catch ex As Exception
                End Try
            End If
        End If

    End Sub

#End Region

#Region "gridTaggemailsv608 - Get ID of selected row"
    ''' <summary>
    ''' Works like the email search row enter, but also sets _SelectedGrid and passes the fixed type
    ''' ".MSG" instead of reading a cell. The file-info load depends on ElTab4 instead of ElTab5.
    ''' </summary>
    Private Sub gridTaggedEmails_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridTaggedEmails.RowEnter
        If modCommon._traceIt = True Then modCommon.Tracer(Nothing)
        btnSaveFileDetails.Enabled = False
        Try
            _SelectedGrid = Me.GridTaggedEmails
            _SelectedRow = e.RowIndex

            Dim row As DataRowView = CType(GridTaggedEmails.Rows(_SelectedRow).DataBoundItem, DataRowView)

            GridTaggedEmails.Rows(_SelectedRow).Selected = True

            _GridPKID = CInt(row.Item("id"))
            Try
                _SelectedPKIDS(0) = _GridPKID
            Catch ex As Exception
            End Try

            ToggleDocumentViewerEnabled(".MSG")

            If ElTab4.SelectedTabPageIndex = 1 Then LoadBinaryEmailFileInfo(GridTaggedEmails)
            LoadTagsForEmail(GridTaggedEmails)
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The second press of a double-click returns before the hit test, so no drag starts and the
    ''' CellMouseDoubleClick handling goes ahead. A right-click outside the rows removes the context
    ''' menu, and a right-click on a row attaches it.
    ''' </summary>
    Private Sub GridFiles_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridFiles.MouseDown
        If modCommon._traceIt = True Then modCommon.Tracer(Nothing)
        _SelectedGrid = Me.GridFiles
        If e.Clicks = 2 Then
            Exit Sub
        End If
        Dim ht As DataGridView.HitTestInfo = Me.GridFiles.HitTest(e.X, e.Y)
        Try
            If e.Button = MouseButtons.Right And ht.RowIndex = -1 Then
                Me.GridFiles.ContextMenuStrip = Nothing
            ElseIf e.Button = MouseButtons.Right And ht.RowIndex >= 0 Then
                Me.GridFiles.ContextMenuStrip = Me.GridContextMenuStrip
            Else
                ' Any other button pressed on a data row starts a copy drag that carries the row's
                ' DataRowView. While it runs the grid takes no drop (GridFiles_DragEnter): under Mono
                ' a press ends the drag on the grid itself with the files of the last outside drop.
                If ht.RowIndex >= 0 Then
                    Dim row As DataRowView = CType(Me.GridFiles.Rows(ht.RowIndex).DataBoundItem, DataRowView)
                    Try
                        If Not row Is Nothing Then
                            _DropType = DropDataTypes.GridRow
                            ' DoDragDrop blocks until the drag ends, so _DropType stays GridRow
                            ' for the whole drag. The Finally block then sets it back to None,
                            ' even when the drag fails.
                            Me.GridFiles.DoDragDrop(row, DragDropEffects.Copy)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GridFiles_MouseDown()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        Finally
            _DropType = DropDataTypes.None
        End Try
    End Sub

    ''' <summary>
    ''' Writes the box text into whatschanged of the BinaryFileInfo row _GridPKID. Single quotes are
    ''' doubled, so it's is stored through it''s. The button is disabled only when db.Errors is
    ''' empty, so a failed save can be tried again.
    ''' </summary>
    Private Sub btnSaveWhatsNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveWhatsNew.Click

        Dim db = Nothing
        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            db = New VistaDBSQLText
            db.ConnectionString = modConnectionString._gCN
        Else
            db = New SQLServer
            db.ConnectionString = modConnectionString._cnSQLServer
        End If

        Dim sql As String = "Update BinaryFileInfo set whatschanged = '" & Replace(rtbWhatsChanged.Text, "'", "''") & "' " & _
        "Where id = " & _GridPKID

        db.ExecuteNonQuery(sql)
        If db.Errors.Count = 0 Then
            btnSaveWhatsNew.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The button is disabled first and is re-enabled only when the trimmed text differs from the
    ''' trimmed Tag, ignoring case. For example, Tag "Draft" and text "draft " count as the same, so
    ''' the button stays disabled.
    ''' </summary>
    Private Sub rtbWhatsChanged_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbWhatsChanged.TextChanged
        btnSaveWhatsNew.Enabled = False
        If StrComp(Trim(CStr(rtbWhatsChanged.Tag)), Trim(rtbWhatsChanged.Text), CompareMethod.Text) = 0 Then
            'same
        Else
            btnSaveWhatsNew.Enabled = True
        End If
    End Sub

End Class
