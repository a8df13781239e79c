' Manages the permissions and property-editing side of a folder dialog. It removes selected users'
' access to a folder and its nested subfolders, saves per-user permission flags from the users
' grid, grants read access up the parent chain, and enables the save button when the title or
' description differs from its original value. The users grid is the shared state: column 0 holds
' the user ID and columns 2 to 6 hold the read, edit, delete, add-subfolder and add-file flags.
' Database work goes through a late-bound SQLServer object whose connection string is set before
' each query.
Partial Public Class FolderProperties
    Inherits System.Windows.Forms.Form

    Public Delegate Sub CloseClickedEventHandler()
    Public Delegate Sub DataChangedEventHandler()
    Public Delegate Sub NodeImageSelectionChangedEventHandler()
    Public Delegate Sub NodeOwnershipChangedEventHandler()

    ''' <summary>
    ''' Deletion runs in two phases. The first removes file-level access rows in every nested
    ''' subfolder for each selected user. The second runs only for users who have a category_access
    ''' row on this folder itself, and removes their subfolder, folder and folder-file access. Local
    ''' VistaDB editions do nothing here.
    ''' </summary>
    Private Sub btnDeleteUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteUser.Click
        ' Delete permissions for selected user on this folder and all nested subfolders
        If modCommon._SQLEdition <> SQLDatabaseType.VistaDB Then
            Dim obj As Object = Nothing
            Dim strSQL As String
            Dim objKey As Object
            Dim lResult As DataSet
            Dim iDocID As Integer
            Dim lResultRow As DataRow
            Dim lResult2 As DataSet
            Dim iCategoryID As Integer
            Dim iDocID2 As Integer
            Dim lResultRow2 As DataRow

            ' Delete users permissions for all nested subfolders of the folder
            obj = New SQLServer
            obj.ConnectionString = modConnectionString._cnMaster
            strSQL = ""
            ' If the grid has rows but none is selected, the first row is selected, so the button
            ' always acts on at least one user.
            If dgvUsers.RowCount > 0 And dgvUsers.SelectedRows.Count = 0 Then dgvUsers.Rows(0).Selected = True
            ' RecursiveKeys yields the category IDs of all nodes beneath this folder's tree node.
            ' The folder's own ID is handled separately in the second phase.
            For Each objKey In Me.TreeViewNode.Nodes.RecursiveKeys
                For iRow As Integer = 0 To dgvUsers.SelectedRows.Count - 1
                    strSQL = "SELECT " & vbNewLine
                    strSQL = strSQL & "dbo.BinaryFileInfo_Access.id " & vbNewLine
                    strSQL = strSQL & ", dbo.BinaryFilesToCategories.binary_file_id " & vbNewLine
                    strSQL = strSQL & ", dbo.BinaryFilesToCategories.CategoryID " & vbNewLine
                    strSQL = strSQL & ", dbo.BinaryFileInfo_Access.UserID " & vbNewLine
                    strSQL = strSQL & "FROM " & vbNewLine
                    strSQL = strSQL & "dbo.BinaryFilesToCategories  " & vbNewLine
                    strSQL = strSQL & "INNER JOIN dbo.BinaryFileInfo_Access ON dbo.BinaryFilesToCategories.binary_file_id = dbo.BinaryFileInfo_Access.binaryfileinfo_id " & vbNewLine
                    strSQL = strSQL & "WHERE BinaryFilesToCategories.CategoryID = " & objKey & " AND BinaryFileInfo_Access.UserID = " & dgvUsers.SelectedRows(iRow).Cells(0).Value
                    ' Reset before each query, because the object was created with the master
                    ' connection string.
                    obj.ConnectionString = modConnectionString._cnSQLServer
                    lResult = obj.GetDataSet(strSQL)
                    ' Rows are deleted one by one by their access id, using the ids gathered from
                    ' the join.
                    For Each lResultRow In lResult.Tables(0).Rows
                        iDocID = lResultRow("id")
                        strSQL = "DELETE FROM BinaryFileInfo_Access WHERE id = " & iDocID
                        obj.ExecuteNonQuery(strSQL)
                    Next    ' Binary file info accesses
                Next
            Next    ' Categories.id

            For iRow As Integer = 0 To dgvUsers.SelectedRows.Count - 1
                obj.ConnectionString = modConnectionString._cnSQLServer
                ' An empty lookup result means the user has no access row on this folder, so the
                ' second phase is skipped for that user. Their subfolder file access was still
                ' removed in the first phase.
                Dim category_access As String = obj.DBLookUp("id", "category_access", "categoryid=" & Me.FolderID & " AND userid=" & dgvUsers.SelectedRows(iRow).Cells(0).Value, "")
                If category_access <> "" Then
                    ' Delete current user's permissions
                    For Each iCategoryID In Me.TreeViewNode.Nodes.RecursiveKeys
                        ' Delete users permissions for all files in every relevant category
                        strSQL = "SELECT " & vbNewLine
                        strSQL = strSQL & "dbo.BinaryFileInfo_Access.id " & vbNewLine
                        strSQL = strSQL & ", dbo.BinaryFilesToCategories.binary_file_id " & vbNewLine
                        strSQL = strSQL & ", dbo.BinaryFilesToCategories.CategoryID " & vbNewLine
                        strSQL = strSQL & ", dbo.BinaryFileInfo_Access.UserID " & vbNewLine
                        strSQL = strSQL & "FROM " & vbNewLine
                        strSQL = strSQL & "dbo.BinaryFilesToCategories  " & vbNewLine
                        strSQL = strSQL & "INNER JOIN dbo.BinaryFileInfo_Access ON dbo.BinaryFilesToCategories.binary_file_id = dbo.BinaryFileInfo_Access.binaryfileinfo_id " & vbNewLine
                        strSQL = strSQL & "WHERE BinaryFilesToCategories.CategoryID = " & Me.FolderID & " AND BinaryFileInfo_Access.UserID = " & dgvUsers.SelectedRows(iRow).Cells(0).Value
                        obj.ConnectionString = modConnectionString._cnSQLServer
                        lResult2 = obj.GetDataSet(strSQL)
                        For Each lResultRow2 In lResult2.Tables(0).Rows
                            iDocID2 = lResultRow2("id")
                            strSQL = "DELETE FROM BinaryFileInfo_Access WHERE id = " & iDocID2
                            obj.ExecuteNonQuery(strSQL)
                        Next    ' Binary file info accesses

                        ' Delete users access for category hierarchy
                        strSQL = "DELETE FROM category_access WHERE categoryid = " & iCategoryID & " AND userid=" & dgvUsers.SelectedRows(iRow).Cells(0).Value
                        obj.ExecuteNonQuery(strSQL)
                    Next

                    ' Delete user's access for this folder and related categories to documents
                    strSQL = "DELETE FROM category_access WHERE categoryid = " & Me.FolderID & " AND userid=" & dgvUsers.SelectedRows(iRow).Cells(0).Value
                    obj.ExecuteNonQuery(strSQL)

                    ' Clears file access rows recorded directly against this folder's category ID,
                    ' in addition to the join-based deletions above.
                    strSQL = "DELETE FROM BinaryFileInfo_Access WHERE categoryid = " & Me.FolderID & " AND userid=" & dgvUsers.SelectedRows(iRow).Cells(0).Value
                    obj.ExecuteNonQuery(strSQL)
                End If

            Next
            ' Refresh permissions information
            dgvUsers.Rows.Clear()
            LoadCurrentUserPermissions()

            RaiseEvent DataChanged()
        End If
    End Sub

    ''' <summary>
    ''' Walks up the category tree recursively, giving the user a read-only access row on each
    ''' ancestor that lacks one. For example, with category 7 under 3 and 3 at the top (parent 0),
    ''' it inserts a row for 3, recurses with 3, finds parent "0" and stops. The walk also stops at
    ''' the first ancestor that already has a row for the user.
    ''' </summary>
    Private Function SetPermissionToTopLevelNode(ByVal iCategoryID As Integer, ByVal iUserID As Integer) As Integer
        Dim obj As Object = Nothing
        obj = New SQLServer
        obj.ConnectionString = modConnectionString._ServerCN
        Dim strSQL As String = ""
        ' The parent ID is kept as a string from the lookup. An empty string (no such category) or
        ' "0" (top level) ends the walk.
        Dim ParentID As String = obj.DBLookUp("Parent_id", "Categories", "id=" & iCategoryID, "")
        If ParentID <> "" And ParentID <> "0" Then
            Dim AccessID As String = obj.DBLookUp("id", "category_access", "categoryid=" & ParentID & " AND userid=" & iUserID, "")
            If AccessID = "" Then
                strSQL = "Insert Into category_access (categoryid, userid, canRead) Values (" & ParentID & "," & iUserID.ToString & ",1)"
                obj.ExecuteNonQuery(strSQL)
                ' ParentID is converted implicitly to Integer for the recursive call.
                SetPermissionToTopLevelNode(ParentID, iUserID)
            End If
        End If
    End Function

    Private Sub btnSavePermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePermissions.Click
        ' Every grid row is written, not just changed ones. Each row issues its own UPDATE through
        ' a new SQLServer object.
        For iRow As Integer = 0 To dgvUsers.Rows.Count - 1
            Dim iUserID As Integer = dgvUsers.Rows(iRow).Cells(0).Value
            ' Grid cells are converted implicitly to Boolean, so these columns must hold check-box
            ' values.
            Dim bCanRead As Boolean = dgvUsers.Rows(iRow).Cells(2).Value
            Dim bCanEdit As Boolean = dgvUsers.Rows(iRow).Cells(3).Value
            Dim bCanDelete As Boolean = dgvUsers.Rows(iRow).Cells(4).Value
            Dim bCanAddSubFolders As Boolean = dgvUsers.Rows(iRow).Cells(5).Value
            Dim bCanAddFiles As Boolean = dgvUsers.Rows(iRow).Cells(6).Value

            Dim objSQL As Object = Nothing
            objSQL = New SQLServer
            objSQL.ConnectionString = modConnectionString._ServerCN

            ' Only updates an existing category_access row for this folder and user. A user
            ' without a row is left unchanged, because UPDATE matches zero rows. IIf maps each
            ' flag to 1 or 0.
            Dim strSQL As String = "UPDATE Category_Access Set " & _
                "canRead = " & IIf(bCanRead = True, 1, 0) & ",canEdit=" & IIf(bCanEdit = True, 1, 0) & ",canDelete=" & IIf(bCanDelete = True, 1, 0) & _
                ",canAddSubFolders=" & IIf(bCanAddSubFolders = True, 1, 0) & ",canAddFiles=" & IIf(bCanAddFiles = True, 1, 0) & _
                " Where categoryid = " & Me.FolderID & " AND userid=" & iUserID.ToString
            objSQL.ExecuteNonQuery(strSQL)
        Next
    End Sub

    Private Sub txtFolderTitle_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFolderTitle.KeyUp
        ' Key value 13 is Enter, so pressing Enter in the title box saves immediately.
        If e.KeyValue = 13 Then
            SaveData()
        End If
    End Sub

    Private Sub txtNodeDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeDescription.TextChanged
        CheckForChangedData()
    End Sub

    Private Sub txtFolderTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolderTitle.TextChanged
        CheckForChangedData()
    End Sub

    ''' <summary>
    ''' Each text box's Tag holds its originally loaded text. A difference in either box counts as a
    ''' change.
    ''' </summary>
    Private Sub CheckForChangedData()
        Dim bHasChanged As Boolean = False
        If txtFolderTitle.Text <> txtFolderTitle.Tag Then bHasChanged = True
        If txtNodeDescription.Text <> txtNodeDescription.Tag Then bHasChanged = True
        If bHasChanged = True Then
            If modCommon._SQLEdition <> SQLDatabaseType.VistaDB Then
                ' Owner IDs are compared as strings so the comparison does not depend on the
                ' numeric types of the two values.
                If _OwnerID.ToString = modCommon._UserID.ToString Then
                    btnSaveFormProperties.Enabled = True
                Else
                    ' Do not allow current user to edit properties if the current user does not own Me node, even
                    '  if the user has permissions to edit documents within the node.  Editing node properties
                    '  itself IS an administrative action.
                End If
            Else
                btnSaveFormProperties.Enabled = True
                ' Me is the local database scenario
            End If
        Else
            ' Editing the text back to its original values disables saving again.
            btnSaveFormProperties.Enabled = False
        End If

    End Sub

End Class
