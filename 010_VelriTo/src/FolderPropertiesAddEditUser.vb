' Lets the current user grant other users read access to a folder, recorded as category_access
' rows. Load fills lbUsers with the undeleted users other than the current one. On SQL Server,
' Save gives each checked user a row for FolderID, then optionally one for every key under
' TreeViewNode, then one for each ancestor up the Categories parent chain. When
' chkAllowAccessToFiles is ticked, each newly granted folder also passes on BinaryFileInfo_Access
' rows for the files the current user can read or added. Callers set FolderID and TreeViewNode
' first and handle CloseClicked and DataChanged.
Imports Draterio.Windows.Forms.v1.EntryLib
Imports VistaDB
Imports VistaDB.DDA
Public Class FolderPropertiesAddEditUser

    ''' <summary>
    ''' Raised by the Close button and after a save that did not throw; closing the form is left to
    ''' whoever handles it.
    ''' </summary>
    Friend Event CloseClicked()
    ''' <summary>
    ''' Raised after the SQL Server save loop, even when no user was checked; never raised on the
    ''' VistaDB edition.
    ''' </summary>
    Friend Event DataChanged()

    ''' <summary>
    ''' Category id of the folder being shared; the default 0 goes into every query as is, so it
    ''' must be set before saving.
    ''' </summary>
    Friend Property FolderID As Integer = 0
    ''' <summary>
    ''' Tree node of that folder; only read when subfolders are included.
    ''' </summary>
    Friend TreeViewNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode


    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        ' Any exception is reported and the dialog stays open. Rows inserted before the failure
        ' stay in place.
        Try
            Dim objData As Object = Nothing

            'Is this a VistaDB Database?
            If _SQLEdition <> SQLDatabaseType.VistaDB Then
                objData = New SQLServer
                objData.ConnectionString = _cnMaster

                Dim sAccessID As String
                Dim sSQL As String = ""

                For i As Integer = 0 To lbUsers.CheckedItems.Count - 1

                    ' Lookups and inserts here use _cnSQLServer, while the helper methods open
                    ' their own connection on _ServerCN.
                    objData.ConnectionString = _cnSQLServer

                    'Check if Folder does not exist for User
                    sAccessID = objData.DBLookUp("id", "category_access", "categoryid=" & FolderID & " AND userid=" & lbUsers.CheckedItems(i).Key.ToString, "")
                    ' A user who already has a row for this folder is skipped entirely, so neither
                    ' subfolders nor ancestors are granted for them.
                    If sAccessID = "" Then

                        'Add Folder to User
                        sSQL = "Insert Into category_access (categoryid, userid, canRead) Values (" & FolderID & "," & lbUsers.CheckedItems(i).Key.ToString & ",1)"
                        objData.ExecuteNonQuery(sSQL)

                        'Set Permissions to All Sub-Nodes
                        If chkIncludeSubFolders.Checked = True Then
                            SetPermissionsToSubNodes(FolderID, lbUsers.CheckedItems(i).Key.ToString)
                        End If

                        'Set Permission to Top Level Node
                        Dim iRet As Integer
                        ' A top-level folder has Parent_id 0 and stops here; an empty lookup
                        ' result still reaches the helper, which ignores it.
                        Dim sParentID As String = objData.DBLookUp("Parent_id", "Categories", "id=" & FolderID, "")
                        If sParentID <> "0" Then
                            ' Key is the user id from the id column bound in Load.
                            iRet = SetPermissionToTopLevelNode(FolderID, lbUsers.CheckedItems(i).Key)
                            sParentID = iRet.ToString
                        End If
                    End If

                Next

                RaiseEvent DataChanged()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' Walks up the parent chain one step per call, granting the user read access to each ancestor
    ''' and stopping at the root or at the first ancestor already granted, so ancestors above that
    ''' one are left alone. Example: folder 12 under 5 under 1 under 0; the call for 12 inserts (5,
    ''' user) and recurses on 5, which inserts (1, user) and recurses on 1, whose parent 0 ends it.
    ''' It always returns 0.
    ''' </summary>
    Private Function SetPermissionToTopLevelNode(iCategoryID As Integer, iUserID As Integer) As Integer
        Dim objData As Object = Nothing
        objData = New SQLServer
        objData.ConnectionString = _ServerCN

        Dim sSQL As String = ""
        Dim sParentID As String
        Dim dsFiles As DataSet
        Dim lngBinaryFileInfoID As Integer
        Dim drRow As DataRow
        Dim sID As String

        sParentID = objData.DBLookUp("Parent_id", "Categories", "id=" & iCategoryID, "")
        ' An empty Parent_id (no Categories row) or 0 (root) ends the recursion.
        If sParentID <> "" And sParentID <> "0" Then
            Dim sCatID As String = objData.DBLookUp("id", "category_access", "categoryid=" & sParentID & " AND userid=" & iUserID, "")
            If sCatID = "" Then
                sSQL = "Insert Into category_access (categoryid, userid, canRead) Values (" & sParentID & "," & iUserID.ToString & ",1)"
                objData.ExecuteNonQuery(sSQL)

                If chkAllowAccessToFiles.Checked = True Then

                    sSQL = "SELECT    " & vbNewLine
                    'Fields
                    sSQL &= "BinaryFileInfo.id  " & vbNewLine

                    'From
                    sSQL &= "FROM            " & vbNewLine
                    sSQL &= "BinaryFileInfo    " & vbNewLine

                    'Joins
                    sSQL &= "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFileInfo.id = .BinaryFileInfo_Access.binaryfileinfo_id   " & vbNewLine
                    ' Only files filed under the ancestor or under the category passed in are
                    ' matched.
                    sSQL &= "INNER JOIN BinaryFilesToCategories ON BinaryFileInfo.id = BinaryFilesToCategories.binary_file_id AND BinaryFilesToCategories.CategoryID IN (" & sParentID & "," & iCategoryID & ")   " & vbNewLine

                    'Where
                    sSQL &= "WHERE  " & vbNewLine
                    sSQL &= "(BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL)  " & vbNewLine

                    ' Files are passed on only if the current user, not the target user, can read
                    ' them or added them.
                    sSQL &= "AND ((BinaryFileInfo_Access.canRead = 1 AND BinaryFileInfo_Access.UserID = " & _UserID & ") OR (BinaryFileInfo.added_by = " & _UserID & ")) " & vbNewLine

                    ' The outer join can return the same id once per matching access row, which
                    ' the duplicate lookup below absorbs.
                    dsFiles = objData.GetDataSet(sSQL)


                    For Each drRow In dsFiles.Tables(0).Rows
                        lngBinaryFileInfoID = drRow("id")

                        'Don't allow duplicates
                        sID = objData.DBLookup("id", "BinaryFileInfo_Access", "binaryfileinfo_id=" & lngBinaryFileInfoID & " and UserID=" & iUserID, "")
                        If sID = "" Then

                            sSQL = "INSERT INTO BinaryFileInfo_Access (UserID, binaryfileinfo_id, canRead) Values (" & iUserID & "," & lngBinaryFileInfoID & ",1)"
                            objData.ExecuteNonQuery(sSQL)

                        End If


                    Next

                End If

                ' The string parent id is converted to Integer for the recursive call, which
                ' happens whether or not files were granted.
                SetPermissionToTopLevelNode(sParentID, iUserID)

            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Grants access to every category key under TreeViewNode, so TreeViewNode must be set before
    ''' saving. Files are granted only for categories that were newly granted, each time with the
    ''' files of iCategoryID itself.
    ''' </summary>
    Private Sub SetPermissionsToSubNodes(iCategoryID As Integer, iUserID As Integer)
        Dim objData As Object = Nothing
        objData = New SQLServer
        objData.ConnectionString = _ServerCN

        Dim sSQL As String = ""
        Dim iNode As Integer
        Dim dsFiles As DataSet
        Dim lngBinaryFileInfoID As Integer
        Dim drRow As DataRow
        Dim sID As String

        ' Each key is used as a category id; keys that already have a row for the user are skipped
        ' together with their files.
        For Each iNode In TreeViewNode.Nodes.RecursiveKeys

            Dim sCatID As String = objData.DBLookUp("id", "category_access", "categoryid=" & iNode & " AND userid=" & iUserID, "")
            If sCatID = "" Then

                sSQL = "Insert Into category_access (categoryid, userid, canRead) Values (" & iNode & "," & iUserID.ToString & ",1)"
                objData.ExecuteNonQuery(sSQL)

                'SetPermissionsToFiles

                If chkAllowAccessToFiles.Checked = True Then

                    sSQL = "SELECT    " & vbNewLine
                    'Fields
                    sSQL &= "BinaryFileInfo.id  " & vbNewLine

                    'From
                    sSQL &= "FROM            " & vbNewLine
                    sSQL &= "BinaryFileInfo    " & vbNewLine

                    'Joins
                    sSQL &= "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFileInfo.id = .BinaryFileInfo_Access.binaryfileinfo_id   " & vbNewLine
                    sSQL &= "INNER JOIN BinaryFilesToCategories ON BinaryFileInfo.id = BinaryFilesToCategories.binary_file_id AND BinaryFilesToCategories.CategoryID IN (" & iNode & "," & iCategoryID & ")   " & vbNewLine

                    'Where
                    sSQL &= "WHERE  " & vbNewLine
                    sSQL &= "(BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL)  " & vbNewLine

                    ' Same rule as the ancestor walk: only files the current user can read or
                    ' added are passed on.
                    sSQL &= "AND ((BinaryFileInfo_Access.canRead = 1 AND BinaryFileInfo_Access.UserID = " & _UserID & ") OR (BinaryFileInfo.added_by = " & _UserID & ")) " & vbNewLine

                    dsFiles = objData.GetDataSet(sSQL)


                    For Each drRow In dsFiles.Tables(0).Rows
                        lngBinaryFileInfoID = drRow("id")

                        'Don't allow duplicates
                        sID = objData.DBLookup("id", "BinaryFileInfo_Access", "binaryfileinfo_id=" & lngBinaryFileInfoID & " and UserID=" & iUserID, "")
                        If sID = "" Then

                            sSQL = "INSERT INTO BinaryFileInfo_Access (UserID, binaryfileinfo_id, canRead) Values (" & iUserID & "," & lngBinaryFileInfoID & ",1)"
                            objData.ExecuteNonQuery(sSQL)

                        End If


                    Next

                End If

            End If

        Next

    End Sub

    Private Sub FolderPropertiesAddEditUser_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        Dim objData As Object = Nothing

        ' Unlike saving, loading works on both editions, each with its own connection string.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            objData = New VistaDBSQLText

            objData.ConnectionString = _gCN


        Else
            objData = New SQLServer

            objData.ConnectionString = _cnMaster
        End If

        ' Lists undeleted users other than the current one, sorted by last and then first name,
        ' shown as "Last, First".
        Dim sSQL As String = "Select id, last_name + ', ' + first_name as full_name from Users Where (Deleted = 0 or Deleted is null) AND (id <> " & _UserID & ") Order by last_name, first_name"
        Dim dtUsers As DataTable = objData.GetDataTable(sSQL)

        ' Cleared first, so a Nothing result leaves the list empty rather than showing stale rows.
        lbUsers.DataSource = Nothing

        If Not dtUsers Is Nothing Then
            'LIST
            lbUsers.DataSource = dtUsers
            ' Key carries the user id that Save reads back as CheckedItems(i).Key.
            lbUsers.KeyMember = "id"
            lbUsers.ValueMember = "full_name"
        End If

    End Sub

    ''' <summary>
    ''' Only relabels the file checkbox to show that subfolder files are included too; saving reads
    ''' both boxes separately.
    ''' </summary>
    Private Sub chkIncludeSubFolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSubFolders.CheckedChanged
        Dim sText As String = "Allow Access To All Files In Folder"

        If chkIncludeSubFolders.Checked = True Then
            chkAllowAccessToFiles.Text = sText & " && Sub-Folders"
        Else
            chkAllowAccessToFiles.Text = sText
        End If
    End Sub
End Class
