' Fills two grids with the files and emails linked to the tags checked in lbTagList, and handles a
' few related menu, dialog, option and mouse events. Each grid loader picks a VistaDB or SQL
' Server data object from _SQLEdition and builds a SELECT whose WHERE clause ORs one TagID test
' per checked item. It then fetches a DataTable and rebinds its grid with fresh column settings.
' lbTagList_CheckedItemsChanged runs both loaders and then loads detail for whichever ElTab4 page
' is showing. Both loaders do nothing when _SelectedNodePKID is 0 or _bLoadingCategoryExplorer is
' set.
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds GridTaggedFiles from the files tagged with any checked tag, and writes the row
    ''' count into the caption of ElTab4 page 0.
    ''' </summary>
    Private Sub LoadGridTaggedFiles()
        If _traceIt Then Tracer(Nothing)
        'DEBUG TO TEST TAGLIST BOX CHANGE INDEX PROBLEMS
        '# Created   : 3/22/2009
        '# Modified  : 3/22/2009
        If _SelectedNodePKID = 0 Then
        Else
            ' This exit comes before any data object is built, so no query runs while the flag is
            ' set.
            If _bLoadingCategoryExplorer Then Exit Sub 'this prevents a double call to the database when loading the category explorer
            Dim sp As Object = Nothing
            Dim Add As Object = Nothing
            ' Here sp is the object that later runs sp_s_ColumnWidths; VistaDB uses the _gCN
            ' connection and the other editions use _cnSQLServer.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sp = New VistaDBStoredProcs
                sp.ConnectionString = _gCN
                Add = New VistaDBStoredProcs.VistadbParams
            Else
                sp = New SQLStoredProcedures
                sp.ConnectionString = _cnSQLServer
                Add = New SQLdbParams
            End If

            'CHECK EM.. DISPLAY CORRESPONDING FILES
            Dim oSQLText As Object = Nothing
            ' The query text itself goes through oSQLText, which follows the same edition split as
            ' sp.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQLText = New VistaDBSQLText
                oSQLText.ConnectionString = _gCN
            Else
                oSQLText = New SQLServer
                oSQLText.ConnectionString = _cnSQLServer
            End If

            'GET THE FILE NAME CORRESPONDING TO THE FOLDER
            Dim sSQL As String = ""
            Try
                'LOAD IT UP
                sSQL = "SELECT  " & CrLf
                sSQL += "BinaryFileInfo.id " & CrLf
                sSQL += ", BinaryFileInfo.Title " & CrLf
                sSQL += ", BinaryFileInfo.Description " & CrLf
                sSQL += ", BinaryFileInfo.File_Name " & CrLf
                sSQL += ", BinaryFileInfo.File_Ext " & CrLf
                sSQL += ", BinaryFileInfo.Date_Uploaded " & CrLf
                sSQL += ", BinaryFileInfo.file_size " & CrLf
                sSQL += ", BinaryFileInfo.version " & CrLf
                sSQL += ", TagsToBinaryFiles.TagID " & CrLf

                sSQL += "FROM             " & CrLf
                sSQL += "BinaryFileInfo  " & CrLf
                ' The inner join yields one row per matching tag link, so a file tagged with two
                ' checked tags is listed twice.
                sSQL += "INNER JOIN TagsToBinaryFiles ON BinaryFileInfo.id = TagsToBinaryFiles.BinaryFileID  " & CrLf

                'INCLUDE THE EXTRA TABLE JOIN
                If _SQLEdition <> SQLDatabaseType.VistaDB Then
                    If _EnterpriseVersion = True Then
                        sSQL += "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFileInfo.id = BinaryFileInfo_Access.binaryfileinfo_id " & CrLf
                    End If
                End If

                sSQL += "WHERE (         " & CrLf
                Dim k As Integer
                k = 0
                ' k counts the items and also indexes CheckedItems, so the loop variable itself is
                ' not read; checked keys 3 and 7 give "TagID = 3 OR TagID = 7 ".
                For Each item As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem In lbTagList.CheckedItems
                    If k = 0 Then
                        sSQL += "TagID = " & lbTagList.CheckedItems(k).Key & " "
                    Else
                        sSQL += "OR TagID = " & lbTagList.CheckedItems(k).Key & " "
                    End If
                    k += 1
                Next
                ' With nothing checked the clause becomes "WHERE ( 1 = 0 )", which keeps the SQL
                ' valid, returns no rows and still binds the full column set.
                If k = 0 Then sSQL += "1 = 0 "
                sSQL += ") " & CrLf

                If _SQLEdition <> SQLDatabaseType.VistaDB Then
                    If _EnterpriseVersion = True Then
                        sSQL += "AND (BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL)  " & CrLf
                        ' AND binds tighter than OR, so a row passes when its access row grants
                        ' read to _UserID, or when _UserID added the file.
                        sSQL += "AND ((BinaryFileInfo_Access.canRead = 1) AND (BinaryFileInfo_Access.UserID = " & _UserID & ") OR (BinaryFileInfo.added_by = " & _UserID & ")) " & vbCrLf
                    End If
                End If

                'ADDED 05/10/2012
                sSQL += "ORDER BY BinaryFileInfo.Title " & CrLf

                Dim dt As DataTable = Nothing

                ' Repaints the form before the query blocks the UI thread.
                Me.Refresh()
                dt = oSQLText.GetDataTable(sSQL)

                'SET THE PROPERTIES FOR THE GRID
                GridTaggedFiles.SuspendLayout()
                ' EndInit and ResumeLayout sit after the outer Try, so they run whether the query
                ' and binding succeed or fail.
                GridTaggedFiles.BeginInit()
                Try
                    ' Clearing DataSource before Columns.Clear lets the grid generate its columns
                    ' again from the new table.
                    GridTaggedFiles.DataSource = Nothing
                    GridTaggedFiles.Columns.Clear()
                Catch ex As Exception
                End Try

                GridTaggedFiles.Dock = DockStyle.Fill

                Try
                    Dim bRowIsSelected As Boolean = False
                    GridTaggedFiles.DataSource = dt
                    ' Column indexes follow the SELECT order: 0 id, 1 Title, 2 Description and so
                    ' on up to 8 TagID.
                    GridTaggedFiles.Columns(0).Visible = False 'ALWAYS HIDE THE ID
                    Dim rowscount As Integer = dt.Rows.Count

                    With GridTaggedFiles
                        .RowsDefaultCellStyle.BackColor = Color.White
                        .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue

                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        .MultiSelect = True
                        .AllowUserToAddRows = False 'do it after the bind
                        .AllowUserToDeleteRows = False 'do it after the bind
                        .VirtualMode = False
                    End With

                    Dim bFound As Boolean = False
                    Dim i As Integer
                    i = 0

                    ' This runs only when rows exist, so with an empty result Title stays unfrozen
                    ' and TagID stays visible.
                    If GridTaggedFiles.Rows.Count > 0 Then
                        GridTaggedFiles.Columns(i).HeaderText = "id"
                        GridTaggedFiles.Columns(i).Visible = False

                        i += 1
                        GridTaggedFiles.Columns(i).HeaderText = "Title"
                        ' Freezing Title keeps it on screen while the other columns scroll
                        ' sideways.
                        GridTaggedFiles.Columns(i).Frozen = True
                        GridTaggedFiles.Columns(i).Name = "Title"


                        ' Column 8 is TagID, which is needed only for the filter.
                        GridTaggedFiles.Columns(8).Visible = False
                    End If

                    ' Each row from sp_s_ColumnWidths is applied in order from column 1, so row n
                    ' sets column n's header and width and replaces the "Title" header set above.
                    ' A table with more rows than the grid has columns raises an index error that
                    ' ends this block in the empty Catch.
                    sp.ClearParams()
                    sp.StoredProcedureName = "sp_s_ColumnWidths"
                    Dim dsWidths As DataSet = sp.ExecuteNonQuery
                    i = 1
                    For Each dr As DataRow In dsWidths.Tables(0).Rows
                        GridTaggedFiles.Columns(i).MinimumWidth = 20
                        GridTaggedFiles.Columns(i).HeaderText = dr("HeaderText")
                        GridTaggedFiles.Columns(i).Width = dr("ColumnWidth")
                        i += 1
                    Next
                    If dt.Rows.Count > 0 Then
                        GridTaggedFiles.SelectedRows(0).Selected = True
                    End If
                Catch ex As Exception
                End Try

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            GridTaggedFiles.EndInit()
            GridTaggedFiles.ResumeLayout()

            ' The caption shows the count, for example "File(s) 12", or plain "File(s)" when
            ' empty.
            If GridTaggedFiles.Rows.Count > 0 Then
                ElTab4.TabPages(0).Text = "File(s) " & GridTaggedFiles.RowCount.ToString
            Else
                ElTab4.TabPages(0).Text = "File(s)"
            End If
            ' Shows the cancel button on fProgressStatus, and DoEvents lets queued UI messages run
            ' before returning.
            fProgressStatus.CancelButtonVisible = True
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Binds lbTagList to the rows of sp_sa_Tags. _bLoadingTagListBox is True only while this runs
    ''' and is left True if GetDataTable throws.
    ''' </summary>
    Private Sub LoadTagsListBox()
        'PURPOSE: LOAD THE TAGS LB
        If _traceIt Then Tracer(Nothing)
        _bLoadingTagListBox = True

        Dim sp As Object = Nothing
        Dim s As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            sp = New VistaDBStoredProcs
            sp.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                s = New VistaDBStoredProcs.VistadbParams
            Else
                s = New SQLdbParams
            End If
        Else
            sp = New SQLStoredProcedures
            sp.ConnectionString = _cnSQLServer
            s = New SQLdbParams
        End If


        'NOW POPULATE THE TAGS
        sp.StoredProcedureName = "sp_sa_Tags"
        Dim dt As DataTable = sp.GetDataTable
        lbTagList.DataSource = dt
        ' The Key that both grid loaders splice into their TagID tests comes from this id column.
        lbTagList.KeyMember = "id"
        lbTagList.ValueMember = "TagName"
        If lbTagList.Items.Count > 0 Then
            ' Selects the first tag when the list is not empty.
            lbTagList.SelectedIndex = 0
        End If
        'ADDED 3/22/2009 b3039
        _bLoadingTagListBox = False
    End Sub


    ''' <summary>
    ''' Clears both grid sources first, then reloads both, so a grid whose loader exits early is
    ''' left unbound rather than showing stale rows.
    ''' </summary>
    Private Sub lbTagList_CheckedItemsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbTagList.CheckedItemsChanged
        If _traceIt Then Tracer(Nothing)

        Me.GridTaggedFiles.DataSource = Nothing
        Me.GridTaggedEmails.DataSource = Nothing

        LoadGridTaggedFiles()
        LoadGridTaggedEmailFiles()
        ' Only the visible tab's grid feeds the detail loader. On the files tab, ElTab2 pages 1
        ' and 2 follow _UseVersionControl, and the Try swallows an index error if those pages are
        ' missing.
        If ElTab4.SelectedTabPageIndex = 0 Then
            LoadBinaryFileInfo(GridTaggedFiles)
            Try
                If _UseVersionControl Then
                    ElTab2.TabPages(1).Visible = True
                    ElTab2.TabPages(2).Visible = True
                Else
                    ElTab2.TabPages(1).Visible = False
                    ElTab2.TabPages(2).Visible = False
                End If
            Catch ex As Exception
            End Try
        ElseIf ElTab4.SelectedTabPageIndex = 1 Then
            ' The email tab always hides ElTab2 page 1.
            LoadBinaryEmailFileInfo(GridTaggedEmails)
            ElTab2.TabPages(1).Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Same pattern as LoadGridTaggedFiles over BinaryEmailInfo, except that the access join is
    ''' always added while its filters, like the ORDER BY, apply only to a non-VistaDB enterprise
    ''' setup.
    ''' </summary>
    Private Sub LoadGridTaggedEmailFiles()
        If _traceIt Then Tracer(Nothing)
        'DEBUG TO TEST TAGLIST BOX CHANGE INDEX PROBLEMS
        '# Created   : 3/22/2009
        '# Modified  : 3/22/2009
        If _SelectedNodePKID = 0 Then
        Else
            If _bLoadingCategoryExplorer Then Exit Sub 'this prevents a double call to the database when loading the category explorer

            'CHECK EM.. DISPLAY CORRESPONDING FILES
            Dim oSQLText As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQLText = New VistaDBSQLText
                oSQLText.ConnectionString = _gCN
            Else
                oSQLText = New SQLServer
                oSQLText.ConnectionString = _cnSQLServer
            End If

            'GET THE FILE NAME CORRESPONDING TO THE FOLDER
            Dim sSQL As String = ""
            Try
                ' These fragments carry no line breaks, so each depends on its leading comma or
                ' trailing space to keep tokens apart.
                sSQL = "SELECT "
                sSQL += "BinaryEmailInfo.id "
                sSQL += ", BinaryEmailInfo.hasAttachments"
                sSQL += ", BinaryEmailInfo.FromEmail"
                sSQL += ", BinaryEmailInfo.Subject"
                sSQL += ", BinaryEmailInfo.Recipients"
                sSQL += ", BinaryEmailInfo.ReceivedOrSentDate "
                sSQL += ", BinaryEmailInfo.file_name "
                sSQL += ", BinaryEmailInfo.file_ext"
                sSQL += ", BinaryEmailInfo.date_uploaded"
                sSQL += ", BinaryEmailInfo.file_size "
                sSQL += ", BinaryEmailInfo.version"
                sSQL += ", TagsToBinaryEmails.TagID "

                sSQL += "FROM "
                sSQL += "BinaryEmailInfo "
                sSQL += "INNER JOIN TagsToBinaryEmails ON BinaryEmailInfo.id = TagsToBinaryEmails.BinaryEmailID "
                sSQL += "LEFT OUTER JOIN BinaryEmailInfo_Access ON BinaryEmailInfo.id = BinaryEmailInfo_Access.binaryEmailinfo_id "

                sSQL += "WHERE ("
                Dim k As Integer
                k = 0
                For Each item As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem In lbTagList.CheckedItems
                    If k = 0 Then
                        sSQL += "TagID = " & lbTagList.CheckedItems(k).Key & " "
                    Else
                        sSQL += "OR TagID = " & lbTagList.CheckedItems(k).Key & " "
                    End If
                    k += 1
                Next
                If k = 0 Then sSQL += "1 = 0 "
                sSQL += ") "

                If _SQLEdition <> SQLDatabaseType.VistaDB Then
                    If _EnterpriseVersion = True Then
                        sSQL += "AND (BinaryEmailInfo.deleted = 0 OR BinaryEmailInfo.deleted IS NULL)  " & CrLf
                        sSQL += "AND ((BinaryEmailInfo_Access.canRead = 1) AND (BinaryEmailInfo_Access.UserID = " & _UserID & ") OR (BinaryEmailInfo.added_by = " & _UserID & "))  " & vbCrLf

                        'ADDED 05/10/2012
                        sSQL += "ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC  " & CrLf
                    End If
                End If

                Dim dt As DataTable = Nothing

                Me.Refresh()
                dt = oSQLText.GetDataTable(sSQL)

                'SET THE PROPERTIES FOR THE GRID
                GridTaggedEmails.SuspendLayout()
                GridTaggedEmails.BeginInit()
                Try
                    GridTaggedEmails.DataSource = Nothing
                    GridTaggedEmails.Columns.Clear()
                Catch ex As Exception
                End Try

                GridTaggedEmails.Dock = DockStyle.Fill

                Try
                    Dim bRowIsSelected As Boolean = False
                    With GridTaggedEmails
                        ' Unlike the file grid, this grid runs in VirtualMode.
                        .VirtualMode = True
                        ' Added before binding, this unbound image column becomes column 0 and
                        ' shifts every bound column up by one.
                        Dim HasAttachmentsColumn As DataGridViewImageColumn = New DataGridViewImageColumn

                        .Columns.Add(HasAttachmentsColumn)
                        .Columns(0).HeaderText = "A"
                        .Columns(0).Width = 20

                        .RowsDefaultCellStyle.BackColor = Color.White
                        .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        .MultiSelect = True
                        .AllowUserToAddRows = False 'do it after the bind
                        .AllowUserToDeleteRows = False 'do it after the bind
                    End With
                    GridTaggedEmails.DataSource = dt
                    ' With that shift, id is 1, hasAttachments 2, FromEmail 3, ReceivedOrSentDate
                    ' 6, file_size 10, version 11 and TagID 12. This line and the ones below hide
                    ' 1, 2, 11 and 12 and label the rest.
                    GridTaggedEmails.Columns(1).Visible = False

                    GridTaggedEmails.Columns(2).Width = 18
                    GridTaggedEmails.Columns(2).HeaderText = ""
                    GridTaggedEmails.Columns(2).Visible = False

                    GridTaggedEmails.Columns(3).HeaderText = "From"
                    GridTaggedEmails.Columns(4).HeaderText = "Subject"
                    GridTaggedEmails.Columns(5).HeaderText = "Recipient(s)"
                    GridTaggedEmails.Columns(6).HeaderText = "Sent\Received"
                    GridTaggedEmails.Columns(7).HeaderText = "File Name"
                    GridTaggedEmails.Columns(8).HeaderText = "File Ext"
                    GridTaggedEmails.Columns(9).HeaderText = "Date Uploaded"
                    GridTaggedEmails.Columns(10).HeaderText = "File Size"
                    GridTaggedEmails.Columns(11).Visible = False
                    GridTaggedEmails.Columns(12).Visible = False

                    Dim RowsCount As Integer = dt.Rows.Count
                    Dim bFound As Boolean = False
                    Dim i As Integer = 0
                    If dt.Rows.Count > 0 Then
                        GridTaggedEmails.SelectedRows(0).Selected = True
                    End If
                Catch ex As Exception
                End Try

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            GridTaggedEmails.EndInit()
            GridTaggedEmails.ResumeLayout()
            ' The caption shows the count, for example "Email(s) 4".
            If GridTaggedEmails.Rows.Count > 0 Then
                ElTab4.TabPages(1).Text = "Email(s) " & GridTaggedEmails.RowCount.ToString
            Else
                ElTab4.TabPages(1).Text = "Email(s)"
            End If
            fProgressStatus.CancelButtonVisible = True
            Application.DoEvents()

            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' TopLevel False is required before a Form can be hosted inside another control, which is how
    ''' ElModalBox1 shows it.
    ''' </summary>
    Private Sub ImportTagsFromAnotherDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportTagsFromAnotherDatabaseToolStripMenuItem.Click
        If _traceIt Then Tracer(Nothing)
        fImportTags = New ImportTags
        fImportTags.TopLevel = False
        ElModalBox1.Show(Me, fImportTags)
    End Sub

    ''' <summary>
    ''' Shows alert item 1 only when the dialog reports an import, then closes the modal box and
    ''' drops the form reference.
    ''' </summary>
    Private Sub fImportTags_CloseClicked() Handles fImportTags.CloseClicked
        If _traceIt Then Tracer(Nothing)
        If fImportTags._TagsWereImported Then
            NlAlert1.Items(1).TitleText = "Document Tag Import Completed"
            NlAlert1.Items(1).DescriptionText = "The selected Document Tag(s) have been imported into this database." & vbCrLf & "Tags having the same title as an existing tab (if any) were skipped to avoid duplication"
            NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(1)
            NlAlert1.Show(Me.NlAlert1.Items(1))
        End If
        ElModalBox1.Close()
        If Not fImportTags Is Nothing Then fImportTags = Nothing
    End Sub

    ''' <summary>
    ''' Reloads only the file grid; the email grid keeps its current rows.
    ''' </summary>
    Private Sub chkExactMatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _traceIt Then Tracer(Nothing)
        LoadGridTaggedFiles()
    End Sub


    ''' <summary>
    ''' Only sets _CancelUpload to True; nothing in this file resets it.
    ''' </summary>
    Private Sub fProcessStatus_CancelClicked() Handles fProgressStatus.CancelClicked
        If _traceIt Then Tracer(Nothing)
        _CancelUpload = True
    End Sub

    ''' <summary>
    ''' Stores the option code "A" together with the label text that explains it.
    ''' </summary>
    Private Sub rbAlwaysAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAlwaysAdd.Click
        If _traceIt Then Tracer(Nothing)
        _PreventOrWarnOnMaxFileSize = "A"
        Me.lblMaxSizeMessage.Text = "If the file exceeds the indicated size it will still be imported."
    End Sub

    ''' <summary>
    ''' Any button press records GridAllFiles as _SelectedGrid. A right click on a header or empty
    ''' area (RowIndex -1) detaches the context menu so it will not open, while a right click on a
    ''' row attaches AllFilesContextMenuStrip. Other buttons leave the menu as it was last set.
    ''' </summary>
    Private Sub gridAllFiles_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridAllFiles.MouseDown
        If _traceIt Then Tracer(Nothing)
        _SelectedGrid = GridAllFiles

        'MAKE SURE SOME DATA HAVE BEEN SELECTED
        Dim hti As DataGridView.HitTestInfo = GridAllFiles.HitTest(e.X, e.Y)
        If e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex = -1 Then
            'DON'T LET IT BE VISIBLE
            GridAllFiles.ContextMenuStrip = Nothing
        ElseIf e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex >= 0 Then
            'LET IT BE VISIBLE
            GridAllFiles.ContextMenuStrip = AllFilesContextMenuStrip
        End If
    End Sub

End Class
