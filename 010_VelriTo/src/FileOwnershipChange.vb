' Reassigns the owner stored in the added_by column of the files selected in a host grid, or
' clears it when the public box is ticked. The host must set oGrid before the form is shown. On
' Shown, unless the edition is VistaDB, the form fills the user list from the master database and
' displays the current owner of the first selected row. The change button walks every selected
' row, updates BinaryFileInfo and, when its box is ticked, BinaryFilesArchive, and then raises
' OwnershipChanged. Closing is left to the host through CloseClicked.
Imports System.Windows.Forms

Public Class FileOwnershipChange
    Inherits System.Windows.Forms.Form

    Friend Event CloseClicked()
    Friend Event OwnershipChanged()
    ''' <summary>
    ''' Cell 0 of each selected row is read as the file id in BinaryFileInfo.
    ''' </summary>
    Friend oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Private Sub FileOwnershipChange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label1.Text = "Ownership Of All Selected Files Will Change." & vbCrLf & "Including Archived Files..."
        cboUsers.Enabled = True
        btnChangeOwnership.Enabled = True
    End Sub

    Private Sub btnClose2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose2.Click
        RaiseEvent CloseClicked()
    End Sub

    Private Sub FileOwnershipChange_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' With VistaDB the user list and the current owner name stay unfilled.
        If _SQLEdition <> SQLDatabaseType.VistaDB Then
            Dim conn As Object = Nothing

            ' One late-bound connection object is reused by switching its connection string: users
            ' live under _cnMaster, and file rows live under _cnSQLServer.
            conn = New SQLServer
            conn.ConnectionString = _cnMaster
            Dim sSQL As String = "Select id, last_name + ', ' + first_name as full_name, isAdministrator  FROM Users ORDER By Last_Name, First_Name"
            Dim dTable As DataTable = conn.GetDataTable(sSQL)

            If Not dTable Is Nothing Then
                cboUsers.DataSource = dTable
                ' The id column becomes SelectedKey, which the change click writes into Added_By.
                cboUsers.KeyMember = "id"
                cboUsers.ValueMember = "full_name"
            End If

            ' At least one grid row must be selected, and only the first row's owner is shown.
            Dim lId As Integer = oGrid.SelectedRows(0).Cells(0).Value
            Dim sAddedById As String
            Dim sUserName As String
            conn.ConnectionString = _cnSQLServer
            sAddedById = conn.DBLookUp("added_by", "BinaryFileInfo", "id=" & lId, "")

            conn.ConnectionString = _cnMaster
            sUserName = conn.DBLookUp("last_name + ', ' + first_name", "Users", "id=" & sAddedById, "")
            txtCurrentOwnerName.Text = sUserName

        End If
    End Sub

    Private Sub chkPublic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPublic.CheckedChanged
        If chkPublic.Checked Then
            ' A public file has a NULL owner, so there is no user to pick.
            cboUsers.Enabled = False
        Else
            cboUsers.Enabled = True
        End If
    End Sub

    Private Sub btnChangeOwnership_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeOwnership.Click
        Dim conn As Object = Nothing
        conn = New SQLServer
        conn.ConnectionString = _cnSQLServer
        Dim sSQL As String = ""
        Dim i As Integer

        ' Each row adds one step, so three selected rows fill the bar in three increments.
        ElProgress1.Maximum = oGrid.SelectedRows.Count
        For i = 0 To oGrid.SelectedRows.Count - 1
            If Not chkPublic.Checked Then
                sSQL = "Update BinaryFileInfo SET Added_By = " & CLng(cboUsers.SelectedKey).ToString & " Where id = " & CLng(oGrid.SelectedRows(i).Cells(0).Value)
                conn.ExecuteNonQuery(sSQL)
                sSQL = "Update BinaryFilesArchive SET Added_By = " & CLng(cboUsers.SelectedKey).ToString & " Where binary_file_id = " & CLng(oGrid.SelectedRows(i).Cells(0).Value)
                If chkIncludeArchiveFiles.Checked Then
                    conn.ExecuteNonQuery(sSQL)
                End If
            Else
                sSQL = "Update BinaryFileInfo SET Added_By = NULL Where id = " & CLng(oGrid.SelectedRows(i).Cells(0).Value)
                conn.ExecuteNonQuery(sSQL)
                If chkIncludeArchiveFiles.Checked Then sSQL = "Update BinaryFilesArchive SET Added_By = NULL Where binary_file_id = " & CLng(oGrid.SelectedRows(i).Cells(0).Value)
                conn.ExecuteNonQuery(sSQL)

            End If
            ElProgress1.Value += 1
            ' Pumps messages so the progress bar repaints while the loop runs on the UI thread.
            Application.DoEvents()
            Me.Refresh()
        Next
        RaiseEvent OwnershipChanged()
    End Sub
End Class
