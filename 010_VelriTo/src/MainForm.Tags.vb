' Opens a tag maintenance form for the documents or emails selected in whichever grid tab is
' active, and refreshes the tag displays once that form is closed. The header-button handler
' gathers row keys into _SelectedPKIDS or a local list, keeps the first key as the primary ID, and
' hands both to the form before showing it inside ElModalBox1. The form's CloseClicked event
' closes the box and reloads the tag list box and the current tab's tags. The tagged-files grid
' picks its context menu on right-click and, after a row is entered, fills the detail text boxes
' from a stored-procedure lookup.
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Contains a list of binary file IDs that have been checked for "tags"

    Private Sub lbTags_HeaderButtonClick(ByVal sender As Object, ByVal e As Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs) Handles lbTags.HeaderButtonClick
        If _traceIt Then
            Tracer(Nothing)
        End If
        ' A new TagMaintenance is built on every click; setting TopLevel to False lets it be
        ' hosted inside the modal box as a child control rather than as its own window.
        fTagMainenance = New TagMaintenance
        fTagMainenance.TopLevel = False
        ' id stays 0 when no selected row could be read, and that value is what the check further
        ' down uses to reject the click.
        Dim id As Integer = 0
        Dim arrEmailIDS As New ArrayList

        If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then

            ' On the Files tab the list is reset before reading; column 0 is the key, and the
            ' first collected key becomes id. With nothing selected, indexing the empty list
            ' throws, the Catch swallows it and id stays 0.
            _SelectedPKIDS = New ArrayList
            'Collect the IDs of the selected Binary Files
            Try
                For Each row As DataGridViewRow In GridFiles.SelectedRows
                    _SelectedPKIDS.Add(row.Cells(0).Value)
                Next
                id = _SelectedPKIDS(0)
            Catch ex As Exception
                'We don't care about exception-- this is because a user 
                'may accidentally select a document that is NOT actaully a document
                'and not an error.
            End Try

        ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.Email Then
            'Collect the Email IDs of the selected Files
            Try
                ' Email grids take the key from column 1, not column 0; with no selected rows
                ' SelectedRows(0) throws before the loop, so id stays 0 and arrEmailIDS stays
                ' empty.
                id = GridEmail.SelectedRows(0).Cells(1).Value
                For Each row As DataGridViewRow In GridEmail.SelectedRows
                    arrEmailIDS.Add(row.Cells(1).Value)
                Next

            Catch ex As Exception

            End Try

        ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.AllFiles Then

            Try
                id = GridAllFiles.SelectedRows(0).Cells(0).Value
                ' Here the list is reset only after the first selected row has been read, so an
                ' empty selection leaves _SelectedPKIDS as it was.
                _SelectedPKIDS = New ArrayList
                'Collect the IDs of the selected Binary Files
                For Each row As DataGridViewRow In GridAllFiles.SelectedRows
                    _SelectedPKIDS.Add(row.Cells(0).Value)
                Next
            Catch ex As Exception

            End Try

        ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.AllEmail Then
            'Collect the Email IDs of the selected Files
            Try
                id = GridAllEmail.SelectedRows(0).Cells(1).Value
                For Each row As DataGridViewRow In GridAllEmail.SelectedRows
                    arrEmailIDS.Add(row.Cells(1).Value)
                Next

            Catch ex As Exception

            End Try

        ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.FoundDocuments Then

            ' Inside the search results, ElTab5 page 0 holds file hits and page 1 holds email
            ' hits, both keyed by column 1; any other page leaves id at 0.
            If ElTab5.SelectedTabPageIndex = 0 Then
                Try
                    id = GridSearchFiles.SelectedRows(0).Cells(1).Value
                    _SelectedPKIDS = New ArrayList
                    'Collect the IDs of the selected Binary Files
                    For Each row As DataGridViewRow In GridSearchFiles.SelectedRows
                        _SelectedPKIDS.Add(row.Cells(1).Value)
                    Next
                Catch ex As Exception

                End Try
            ElseIf ElTab5.SelectedTabPageIndex = 1 Then
                'Collect the Email IDs of the selected Files
                Try
                    id = GridSearchEmail.SelectedRows(0).Cells(1).Value
                    For Each row As DataGridViewRow In GridSearchEmail.SelectedRows
                        arrEmailIDS.Add(row.Cells(1).Value)
                    Next

                Catch ex As Exception

                End Try
            End If
        End If


        ' Reached with id 0 whenever no branch read a selected row, including when ElTab1 is on a
        ' tab not handled above.
        If id = 0 Then
            MsgBox("To add a document tag, you must first select a document from the Document Grid", MsgBoxStyle.Information, "No Document Selected")
            Exit Sub
        End If

        ' Each branch sets the ID for the other kind to 0, passes every selected key in
        ' SelectedPKIDs and the first key as the file or email ID.
        If ElTab1.SelectedTabPageIndex = enumTabPages.Files Or ElTab1.SelectedTabPageIndex = enumTabPages.AllFiles Then
            fTagMainenance.SelectedPKIDs = _SelectedPKIDS
            fTagMainenance.BinaryEmailID = 0
            fTagMainenance.BinaryFileID = id
        ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.Email Or ElTab1.SelectedTabPageIndex = enumTabPages.AllEmail Then
            fTagMainenance.SelectedPKIDs = arrEmailIDS
            fTagMainenance.BinaryFileID = 0
            fTagMainenance.BinaryEmailID = id
        ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.FoundDocuments Then
            If ElTab5.SelectedTabPageIndex = 0 Then
                fTagMainenance.SelectedPKIDs = _SelectedPKIDS
                fTagMainenance.BinaryEmailID = 0
                fTagMainenance.BinaryFileID = id
            ElseIf ElTab5.SelectedTabPageIndex = 1 Then
                fTagMainenance.SelectedPKIDs = arrEmailIDS
                fTagMainenance.BinaryFileID = 0
                fTagMainenance.BinaryEmailID = id
            End If


        End If

        ' The form remains in ElModalBox1 until its CloseClicked event is handled by the method
        ' below.
        ElModalBox1.Show(Me, fTagMainenance)

    End Sub

    Private Sub fTagMainenance_CloseClicked() Handles fTagMainenance.CloseClicked
        If _traceIt Then
            Tracer(Nothing)
        End If
        ' The box is closed and the form reference dropped only if it is still showing; the next
        ' header click then builds a fresh form.
        If ElModalBox1.IsShowing Then
            If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then LoadTagsForDocument(GridFiles)
            If ElTab1.SelectedTabPageIndex = enumTabPages.Email Then LoadTagsForEmail(GridEmail)

            ElModalBox1.Close()
            If fTagMainenance IsNot Nothing Then
                fTagMainenance = Nothing
            End If

        End If

        ' These reloads run whether or not the box was showing, so the tag list box is refreshed
        ' after every close.
        LoadTagsListBox()

        If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then LoadTagsForDocument(GridFiles)
        If ElTab1.SelectedTabPageIndex = enumTabPages.Email Then LoadTagsForEmail(GridEmail)

    End Sub

    Private Sub gridTagged_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridTaggedFiles.MouseDown
        If _traceIt Then
            Tracer(Nothing)
        End If
        Dim ht As DataGridView.HitTestInfo = GridTaggedFiles.HitTest(e.X, e.Y)
        Try

            ' A right-click outside the data rows (RowIndex -1, such as the header) clears the
            ' context menu so none appears; a right-click on a row attaches
            ' ContextMenuStrip_gridTagged. Other buttons leave the menu as it is.
            If e.Button = Windows.Forms.MouseButtons.Right And ht.RowIndex = -1 Then
                GridTaggedFiles.ContextMenuStrip = Nothing
            ElseIf e.Button = Windows.Forms.MouseButtons.Right And ht.RowIndex >= 0 Then
                GridTaggedFiles.ContextMenuStrip = ContextMenuStrip_gridTagged
            End If
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("gridTagged_MouseDown()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Private Sub gridTagged_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridTaggedFiles.RowEnter
        If _traceIt Then
            Tracer(Nothing)
        End If
        ' RowEnter fires before the selection moves, so the details are read once it has settled.
        Me.BeginInvoke(New MethodInvoker(AddressOf ShowTaggedRowDetails))
    End Sub

    ''' <summary>
    ''' Runs from the queued call in RowEnter; column 4 of the selected row is compared against
    ''' ".MSG", case-insensitively through UCase, to decide whether the second ElTab2 page is
    ''' visible, and is also passed to ToggleDocumentViewerEnabled.
    ''' </summary>
    Private Sub ShowTaggedRowDetails()
        Dim ext As String
        Try
            ' With no selected row this throws and the outer Catch skips everything; a failure
            ' inside the inner block stops the remaining steps without any message.
            ext = GridTaggedFiles.SelectedRows(0).Cells(4).Value
            Try
                LoadBinaryFileInfoFromTagged()
                LoadTagsForDocument(GridTaggedFiles)
                If UCase(GridTaggedFiles.SelectedRows(0).Cells(4).Value) = ".MSG" Then
                    ' DoEvents lets pending window messages run before the extra tab page is made
                    ' visible.
                    Application.DoEvents()
                    ElTab2.TabPages(1).Visible = True
                Else
                    ElTab2.TabPages(1).Visible = False
                End If

                ToggleDocumentViewerEnabled(ext)

            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' This method is DUPLICATED from LoadBinaryFileInfo() so the this method 
    ''' has to get the row ID from a dataGridView Object
    ''' Inadvertent error did not allow this to work properly from the first release
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub LoadBinaryFileInfoFromTagged()
        If _traceIt Then
            Tracer(Nothing)
        End If

        Dim ds As DataSet

        Try
            ' Fields are cleared first so that a lookup that fails leaves them empty instead of
            ' showing the previous row's details.
            ClearBinaryFileInfo()
            ' A lone row is selected explicitly so that SelectedRows(0) below finds it.
            If GridTaggedFiles.RowCount = 1 Then
                GridTaggedFiles.Rows(0).Selected = True
            End If
            Dim id As Integer = GridTaggedFiles.SelectedRows(0).Cells(0).Value

            ' db and param are declared as Object and late-bound because the helper pair is chosen
            ' at runtime from _SQLEdition; both pairs expose the same members used below, but each
            ' edition has its own connection string and its own parameter type enum.
            Dim db As Object = Nothing
            Dim param As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                db = New VistaDBStoredProcs
                db.ConnectionString = _gCN
                param = New VistaDBStoredProcs.VistadbParams
            Else
                db = New SQLStoredProcedures
                db.ConnectionString = _cnSQLServer
                param = New SQLdbParams

            End If


            db.StoredProcedureName = "sp_s_GetBinaryFileDetails"

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param.ColumnDataType = DbType.Int32
            Else
                param.ColumnDataType = SqlDbType.Int
            End If
            param.Direction = ParameterDirection.Input
            param.ParamName = "@id"
            param.SourceColumn = "id"
            param.ColumnDataValue = id
            db.Add(param)

            ' The helper returns a DataSet here and only its first table is read.
            ds = db.ExecuteNonQuery

            ' Each row overwrites the same text boxes, so if several rows come back the last one
            ' is what stays displayed.
            For Each row As DataRow In ds.Tables(0).Rows

                txtTitle.Text = row.Item("Title").ToString
                txtDescription.Text = row.Item("Description").ToString
                ' Name and extension come from separate columns and are joined, so "report" and
                ' ".pdf" display as "report.pdf".
                txtFileName.Text = row.Item("File_Name").ToString & row.Item("File_Ext").ToString
                txtDateUploaded.Text = row.Item("Date_Uploaded").ToString
                txtFileSize.Text = ConvertSize(row.Item("file_size"))
                txtDateUploaded.Text = row.Item("Date_Uploaded").ToString
                txtVersion.Text = row.Item("version").ToString
                txtFileDate.Text = row.Item("FileCreationDateTime").ToString
                ' Refresh repaints the form so the filled fields appear at once.
                Me.Refresh()
            Next

        Catch ex As Exception

        End Try
    End Sub

End Class
