' Context-menu actions for the form's file and email grids. Each click handler passes its own grid
' to one shared routine, which does the work on that grid's rows. The routines export the selected
' file blobs to a folder the user picks, select every row and record the keys, show a properties
' box, open selected emails with their shell handler, and delete selected emails. Database helpers
' are late-bound: `_SQLEdition` picks VistaDB with `_gCN` or SQL Server with `_cnSQLServer`. File
' grids carry the record id in cell 0 and email grids in cell 1. Export and open both overwrite
' the shared `_DownloadDirectory`.
Imports System.IO
Imports Bytescout.Document
Imports Microsoft.Win32
Imports System.Diagnostics
Imports VistaDB
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Class Level Variables "

#End Region

#Region " Grid Control Events "

#Region " Files Grid Context Menu "

#Region " Export Selected "

    ''' <summary>
    ''' Asks for a target folder, then for each selected row reads the id from cell 0 and looks up
    ''' the stored name and size in BinaryFileInfo. It writes that row's blob into the folder and
    ''' updates the progress form before and after each file.
    ''' </summary>
    Private Sub ExtractSelectedFiles(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If _traceIt Then Tracer()
        Try
            Dim oBinary As Object = Nothing
            ' The helpers are declared As Object, so calls such as DBLookup and RetrieveBLOBFromDB
            ' bind at run time against whichever class was created here.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBinary = New VistaDBSQLText
                oBinary.ConnectionString = _gCN
            Else
                oBinary = New SQLServer
                oBinary.ConnectionString = _cnSQLServer
            End If

            Dim oBlob As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBlob = New VistaDBBinary(16384)
                oBlob.ConnectionString = _gCN
            Else
                ' The SQL Server branch fills the form-level oSQLServerBinary field, not the local
                ' oBlob, so oBlob stays Nothing whenever the edition is not VistaDB.
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            Dim fDialog As New FolderBrowserDialog
            ' The dialog result is not checked. A new dialog starts with an empty SelectedPath, so
            ' cancelling leaves it empty and the next line exits before the progress form is
            ' shown.
            fDialog.ShowDialog()
            _DownloadDirectory = fDialog.SelectedPath
            If _DownloadDirectory = "" Then Exit Sub
            ShowFormProgress()

            Dim iID As Integer
            Dim sFileName As String
            Dim sFileSize As String

            For i As Integer = 0 To oGrid.SelectedRows.Count - 1
                iID = oGrid.SelectedRows(i).Cells(0).Value
                ' The name comes from the SQL expression File_Name + File_Ext. GetFileName then
                ' drops any directory part, so a stored "C:\docs\report" with ".pdf" is written as
                ' "report.pdf" directly in the chosen folder.
                sFileName = oBinary.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & iID, "")
                sFileName = Path.GetFileName(sFileName)
                sFileSize = oBinary.DBLookup("file_size", "BinaryFileInfo", "id=" & iID, "")
                ' Only a numeric size is passed to ConvertSize. Anything else, including an empty
                ' lookup result, is shown in the progress text as returned.
                If IsNumeric(sFileSize) Then sFileSize = modCommon.ConvertSize(sFileSize)

                UpdateFormProgressMessage("Working...", "Extracting File", _DownloadDirectory & sFileName, _
                                          "File Size: " & sFileSize, My.Resources.ExportingFile)
                If _DownloadDirectory.Length > 0 Then
                    ' The helper used here is chosen by `_bUseSQLServer`, while the helper created
                    ' above was chosen by `_SQLEdition`. The two settings must agree, or the call
                    ' lands on a helper that was never created.
                    If Not _bUseSQLServer Then
                        oBlob.RetrieveBLOBFromDB(iID, _DownloadDirectory & "\" & sFileName)
                    Else
                        ' The SQL Server helper takes the key column, table and blob column by
                        ' name, while the VistaDB helper takes only the id and the target path.
                        oSQLServerBinary.RetrieveBLOBFromDB(iID, _DownloadDirectory & "\" & sFileName, "id", "BinaryFileInfo", "document_blob")
                    End If
                End If
                UpdateFormProgressMessage("Finalizing File Extraction", "Extracting Completed", _DownloadDirectory & sFileName, _
                                          "File Size: " & sFileSize, My.Resources.Refreshing)
            Next

            HideFormProgress()
        Catch ex As Exception
            ' An exception on any row ends the loop there. Files already written stay on disk, and
            ' the progress form is hidden first so the error dialog is not left behind it.
            HideFormProgress()
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ExtractSelectedFiles()", "txtHowUserAffected.Text" _
                                               , "txtWhatUserCanDo.Text" _
                                               , ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Each grid's Export Selected item calls the same routine with its own grid, so all four grids
    ''' export identically from cell 0.
    ''' </summary>
    Private Sub GridFiles_ExportSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridFiles_ExportSelected.Click
        If _traceIt Then Tracer()

        ExtractSelectedFiles(GridFiles)
    End Sub

    Private Sub GridAllFiles_ExportSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridAllFiles_ExportSelected.Click
        If _traceIt Then Tracer()

        ExtractSelectedFiles(GridAllFiles)
    End Sub

    Private Sub GridSearch_ExportSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridSearch_ExportSelected.Click
        If _traceIt Then Tracer()

        ExtractSelectedFiles(GridSearchFiles)
    End Sub

    Private Sub GridTagged_ExportSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridTagged_ExportSelected.Click
        If _traceIt Then Tracer()

        ExtractSelectedFiles(GridTaggedFiles)
    End Sub

#End Region

#Region " Select All "

    ''' <summary>
    ''' Marks every row as selected and rebuilds `_SelectedPKIDS` from cell 0 of each row. The list
    ''' is cleared first, so it holds only this grid's keys with no leftovers from an earlier
    ''' selection.
    ''' </summary>
    Private Sub SelectAllRowsInGrid(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If oGrid.Rows.Count >= 0 Then
            _SelectedPKIDS.Clear()
            For i As Integer = 0 To oGrid.RowCount - 1
                oGrid.Rows(i).Selected = True
                _SelectedPKIDS.Add(oGrid.Rows(i).Cells(0).Value)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The Select All items for the four file grids; the email grids reach the same routine through
    ''' the menu items near the end of the region.
    ''' </summary>
    Private Sub GridFiles_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridFiles_SelectAll.Click
        SelectAllRowsInGrid(GridFiles)
    End Sub

    Private Sub GridAllFiles_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridAllFiles_SelectAll.Click
        SelectAllRowsInGrid(GridAllFiles)
    End Sub

    Private Sub GridSearch_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridSearch_SelectAll.Click
        SelectAllRowsInGrid(GridSearchFiles)
    End Sub

    Private Sub GridTagged_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridTagged_SelectAll.Click
        SelectAllRowsInGrid(GridTaggedFiles)
    End Sub

#End Region

#Region " File Properties "

    ''' <summary>
    ''' Builds a properties form whose values come from the main form's detail text boxes, not from
    ''' the grid row. It therefore shows whatever those boxes currently hold; the grid is handed
    ''' over for the form's own use.
    ''' </summary>
    Private Sub ShowFileProperties(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        fFileProperties = New FileProperties
        ' A form with TopLevel set to True cannot be placed inside another control, so this must
        ' be False before it is handed to ElModalBox1.
        fFileProperties.TopLevel = False

        fFileProperties.oGrid = oGrid
        fFileProperties.Title = txtTitle.Text
        fFileProperties.Desription = txtDescription.Text
        fFileProperties.FileName = txtFileName.Text
        fFileProperties.FileSize = txtFileSize.Text
        fFileProperties.DateUploaded = txtDateUploaded.Text
        fFileProperties.FileDate = txtFileDate.Text
        fFileProperties.Version = txtVersion.Text

        ElModalBox1.Show(Me, fFileProperties)
    End Sub

    ''' <summary>
    ''' Properties handlers for the four file grids, each forwarding its own grid.
    ''' </summary>
    Private Sub GridFiles_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridFiles_Properties.Click
        ShowFileProperties(GridFiles)
    End Sub

    Private Sub GridAllFiles_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridAllFiles_Properties.Click
        ShowFileProperties(GridAllFiles)
    End Sub

    Private Sub GridSearch_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridSearch_Properties.Click
        ShowFileProperties(GridSearchFiles)
    End Sub

    Private Sub GridTagged_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridTagged_Properties.Click
        ShowFileProperties(GridTaggedFiles)
    End Sub

#End Region

#End Region

#Region " Open File on Double Click "

    ''' <summary>
    ''' For each selected email row, reads the id from cell 1 and looks up the stored name in
    ''' BinaryEmailInfo. It writes the blob into `_tempPath` and starts the file through
    ''' ShellStartInfo so its associated application opens it.
    ''' </summary>
    Private Sub OpenEMailOnDoubleClick(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If _traceIt Then Tracer()
        Try
            Dim oBinary As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBinary = New VistaDBSQLText
                oBinary.ConnectionString = _gCN
            Else
                oBinary = New SQLServer
                oBinary.ConnectionString = _cnSQLServer
            End If

            Dim oBlob As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBlob = New VistaDBBinary(16384)
                oBlob.ConnectionString = _gCN
            Else
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            ' The file name is appended to this path with no separator, so `_tempPath` must end in
            ' a directory separator for the file to land inside that folder.
            _DownloadDirectory = _tempPath

            If _DownloadDirectory = "" Then Exit Sub

            For i As Integer = 0 To oGrid.SelectedRows.Count - 1

                Dim sFileName As String = oBinary.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & CInt(oGrid.SelectedRows(i).Cells(1).Value), "")
                sFileName = Path.GetFileName(sFileName)
                Dim sTempFileName As String = System.IO.Path.GetRandomFileName
                sTempFileName = System.IO.Path.GetFileNameWithoutExtension(sTempFileName) & ".msg"

                If _DownloadDirectory.Length > 0 Then
                    ' Unlike the export routine, the retrieve branch here uses the same
                    ' `_SQLEdition` test that created the helpers, so the called helper always
                    ' exists.
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        oBlob.RetrieveEmailBLOBFromDB(oGrid.SelectedRows(i).Cells(1).Value, _DownloadDirectory & sFileName)
                    Else
                        oSQLServerBinary.RetrieveBLOBFromDB(oGrid.SelectedRows(i).Cells(1).Value, _DownloadDirectory & sFileName, "id", "BinaryEmailInfo", "document_blob")
                    End If
                    ' This inner handler covers only the launch. A failure to start one email is
                    ' reported and the loop moves on, while a lookup or retrieve failure falls to
                    ' the outer handler and stops the remaining rows.
                    Try

                        ' The form field is replaced on every pass, so after several rows it holds
                        ' the folder, id and path of the last email opened.
                        oProcessWaitForExit = New clsProcessWaitForExit(_DownloadDirectory & sFileName)

                        oProcessWaitForExit.FolderID = _SelectedNodePKID
                        oProcessWaitForExit.PKID = oGrid.SelectedRows(i).Cells(1).Value
                        oProcessWaitForExit.FileName = _DownloadDirectory & sFileName

                        ' The Using block disposes the Process component right after Start. That
                        ' releases the component's handle but does not close the application that
                        ' was launched.
                        Using oProcess As New Process
                            oProcess.EnableRaisingEvents = True
                            oProcess.StartInfo = ShellStartInfo(_DownloadDirectory & sFileName)
                            oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                            oProcess.Start()
                        End Using
                    Catch ex As Exception
                        HandledExceptionManager.EmailError = False
                        HandledExceptionManager.ShowDialog("OpenFileOnDoubleClick()", "txtHowUserAffected.Text" _
                                                           , "txtWhatUserCanDo.Text" _
                                                           , ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                End If
            Next

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("OpenFileOnDoubleClick()", "txtHowUserAffected.Text" _
                                               , "txtWhatUserCanDo.Text" _
                                               , ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#Region " Email Context Menu "


    ''' <summary>
    ''' The Open Selected items of the four email grids all use the cell-1 id path above.
    ''' </summary>
    Private Sub GridEmail_OpenSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridEmail_OpenSelected.Click
        OpenEMailOnDoubleClick(GridEmail)
    End Sub

    Private Sub GridAllEmail_OpenSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridAllEmail_OpenSelected.Click
        OpenEMailOnDoubleClick(GridAllEmail)
    End Sub

    Private Sub GridEmailSearch_OpenSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridEmailSearch_OpenSelected.Click
        OpenEMailOnDoubleClick(GridSearchEmail)
    End Sub

    Private Sub gridTaggedEmails_OpenSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles gridTaggedEmails_OpenSelected.Click
        OpenEMailOnDoubleClick(GridTaggedEmails)
    End Sub

#End Region

#End Region

#Region " Delete Email File From Database "

    ''' <summary>
    ''' After a Yes confirmation, deletes each selected email's BinaryEmailInfo row and its
    ''' EmailFilesToCategories links, using the id in cell 1. It then reloads the email grids and
    ''' drops the deleted rows from the grid's bound data.
    ''' </summary>
    Private Sub DeleteSelectedEmailFiles(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If _traceIt Then Tracer()
        Try

            If MsgBox("Warning!  You are about to delete one or more email files from the Document Database." & Chr(13) & Chr(10) & _
            "Are you sure you want to delete the file(s)?", MsgBoxStyle.YesNo, "Warning") = MsgBoxResult.Yes Then

                ClearBinaryFileInfo()

                Dim oSql As Object = Nothing
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSql = New VistaDBSQLText
                    oSql.ConnectionString = _gCN
                Else
                    oSql = New SQLServer
                    oSql.ConnectionString = _cnSQLServer
                End If

                Dim sSQL As String = ""
                Dim iCount As Integer = oGrid.SelectedRows.Count
                ' Deleted rows are collected and removed only after the loop. Deleting them from
                ' the bound data inside the loop would change SelectedRows while it is being
                ' indexed.
                Dim deleted As New List(Of DataRowView)
                For i As Integer = 0 To oGrid.SelectedRows.Count - 1
                    ' There are three cases. The Enterprise edition on SQL Server deletes only
                    ' rows the user added or is granted canDelete on. The Pro edition on SQL
                    ' Server and every VistaDB setup delete every selected row; the Pro branch
                    ' looks up added_by but does not use it.
                    If _EnterpriseVersion And Not (_SQLEdition = SQLDatabaseType.VistaDB) Then
                        Dim sUserID As String = oSql.DBLookUp("added_by", "BinaryEmailInfo", "id=" & CInt(oGrid.SelectedRows(i).Cells(1).Value), "")
                        Dim sCanDelete As String = oSql.DBLookUp("canDelete", "BinaryEmailInfo_Access", "BinaryEmailInfo_id=" & CInt(oGrid.SelectedRows(i).Cells(1).Value) & " And UserID = " & _UserID, "")
                        ' A missing access row returns an empty string, which becomes "False". So
                        ' a row added by another user, with no grant, is skipped silently and
                        ' stays in the grid.
                        If sCanDelete <> "True" Then sCanDelete = "False"
                        If sUserID = _UserID Or sCanDelete = "True" Then
                            ' The id is passed through CInt before being joined into the SQL text,
                            ' so only an integer reaches the statement.
                            sSQL = "Delete From BinaryEmailInfo WHERE id = " & CInt(oGrid.SelectedRows(i).Cells(1).Value)
                            oSql.ExecuteNonQuery(sSQL)
                            ' DataBoundItem is stored as a DataRowView, so the grid must be bound
                            ' through a DataView. Any other item type raises an exception after
                            ' this row's database delete has already run.
                            deleted.Add(oGrid.SelectedRows(i).DataBoundItem)
                            'Remove File Category Links
                            sSQL = "Delete From EmailFilesToCategories Where email_file_id = " & CInt(oGrid.SelectedRows(i).Cells(1).Value)
                            oSql.ExecuteNonQuery(sSQL)
                        End If
                    ElseIf _ProVersion And Not (_SQLEdition = SQLDatabaseType.VistaDB) Then
                        Dim sUserID As String = oSql.DBLookUp("added_by", "BinaryEmailInfo", "id=" & CInt(oGrid.SelectedRows(i).Cells(1).Value), "")
                        sSQL = "Delete From BinaryEmailInfo WHERE id = " & CInt(oGrid.SelectedRows(i).Cells(1).Value)
                        oSql.ExecuteNonQuery(sSQL)
                        deleted.Add(oGrid.SelectedRows(i).DataBoundItem)
                        'Remove File Category Links
                        sSQL = "Delete From EmailFilesToCategories Where email_file_id = " & CInt(oGrid.SelectedRows(i).Cells(1).Value)
                        oSql.ExecuteNonQuery(sSQL)
                    Else
                        sSQL = "Delete From BinaryEmailInfo WHERE id = " & CInt(oGrid.SelectedRows(i).Cells(1).Value)
                        oSql.ExecuteNonQuery(sSQL)
                        deleted.Add(oGrid.SelectedRows(i).DataBoundItem)
                        'Remove File Category Links
                        sSQL = "Delete From EmailFilesToCategories Where email_file_id = " & CInt(oGrid.SelectedRows(i).Cells(1).Value)
                        oSql.ExecuteNonQuery(sSQL)
                    End If
                Next
                ' The folder's and the all e-mail grids are reloaded; the grid deleted from, also
                ' the search or tagged e-mail grid, drops the deleted records.
                LoadEmailGrid()
                LoadBinaryFileInfo(GridEmail)
                LoadEmailAllGrid()
                ' DataRowView.Delete only marks the row deleted in its DataTable, which hides it
                ' from bound views; the database rows were removed above.
                For Each r As DataRowView In deleted
                    r.Delete()
                Next
            End If

        Catch ex As Exception
            ' Rows deleted before an exception stay deleted, but the grids are not reloaded and
            ' the collected rows are not removed from view.
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("DeleteSelectedEmailFiles()", "txtHowUserAffected.Text" _
                                               , "txtWhatUserCanDo.Text" _
                                               , ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally

        End Try
    End Sub

#Region " Email Context Menu "

    ''' <summary>
    ''' Delete handlers for the search, tagged, folder and all-email grids, each forwarding its own
    ''' grid.
    ''' </summary>
    Private Sub FoundEmailDeleteSelectedItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles FoundEmailDeleteSelectedItems.Click
        DeleteSelectedEmailFiles(GridSearchEmail)
    End Sub

    Private Sub gridTaggedEmailDeleteSelectedEmails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles gridTaggedEmailDeleteSelectedEmails.Click
        DeleteSelectedEmailFiles(GridTaggedEmails)
    End Sub

    Private Sub GridEmailDeleteSelectedFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles GridEmailDeleteSelectedFiles.Click
        If _traceIt Then Tracer(Nothing)
        DeleteSelectedEmailFiles(GridEmail)
    End Sub

    Private Sub AllEmailDeleteSelectedFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles AllEmailDeleteSelectedFiles.Click
        If _traceIt Then Tracer(Nothing)
        DeleteSelectedEmailFiles(GridAllEmail)
    End Sub

    ''' <summary>
    ''' Select All for the all-email grid. SelectAllRowsInGrid records cell 0 into `_SelectedPKIDS`
    ''' even though the email routines read their ids from cell 1.
    ''' </summary>
    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ToolStripMenuItem19.Click
        If _traceIt Then Tracer(Nothing)
        SelectAllRowsInGrid(GridAllEmail)
    End Sub

    Private Sub ToolStripMenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ToolStripMenuItem23.Click
        If _traceIt Then Tracer(Nothing)
        SelectAllRowsInGrid(GridSearchEmail)
    End Sub

    Private Sub SelectAllToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles SelectAllToolStripMenuItem4.Click
        If _traceIt Then Tracer(Nothing)
        SelectAllRowsInGrid(GridTaggedEmails)
    End Sub

#End Region

#End Region

#End Region

End Class
