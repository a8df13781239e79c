' Runs a folder-properties form. On load it works out from the folder's Categories row and the
' user's Category_Access row which buttons and tabs to enable, then fills the owner picker and the
' permissions grid. On show it reads the folder's title, description, creation data and image
' index. Edits go straight back as UPDATE statements, and each write raises an event (DataChanged,
' NodeImageSelectionChanged, NodeOwnershipChanged) so the host can refresh. The database object is
' late-bound and picked per call from _SQLEdition, but ownership and permission queries always use
' SQLServer.
Partial Public Class FolderProperties
    Inherits System.Windows.Forms.Form

#Region "Events"


    ''' <summary>
    ''' Runs before Shown. For the VistaDB edition all user and ownership work is skipped. The Pro
    ''' and VistaDB checks at the end run last, so they override the tab visibility set by the owner
    ''' and administrator block.
    ''' </summary>
    Private Sub FolderProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.btnChangeOwnership.Text = "Confirm Change" & vbCrLf & "Of Ownership"
        ' Glass detection is turned off only when _OS is exactly "Windows 7"; any other text turns
        ' it on.
        If _OS = "Windows 7" Then
            KFormManager1.DetectVistaGlass = False
        Else
            KFormManager1.DetectVistaGlass = True
        End If
        Dim sSQL As String
        Dim dt As DataTable
        ' The owner picker starts disabled, and only an administrator or the folder owner gets it
        ' enabled further down.
        cboUsers.Enabled = False


        If _SQLEdition = SQLDatabaseType.VistaDB Then elBoxChangeOwnership.Enabled = False

        If Not _SQLEdition = SQLDatabaseType.VistaDB Then
            LoadCurrentUserPermissions()
            Dim db
            db = Nothing
            db = New SQLServer
            db.ConnectionString = _cnMaster
            ' The user list is read from the master connection. The same object is then pointed at
            ' _cnSQLServer for the folder lookups, so the order of the ConnectionString
            ' assignments decides which database each query reaches.
            sSQL = "Select id, last_name + ', ' + first_name as full_name, isAdministrator " & _
                    " FROM Users ORDER By Last_Name, First_Name"
            dt = db.GetDataTable(sSQL)
            If dt IsNot Nothing Then
                cboUsers.DataSource = dt
                ' KeyMember holds the user id, which is compared with _OwnerID and _UserID below
                ' and later written into Added_By.
                cboUsers.KeyMember = "id"
                cboUsers.ValueMember = "full_name"
            End If
            db.ConnectionString = _cnSQLServer
            Dim TableOwnerID As String
            ' A non-numeric result leaves _OwnerID and bIsFolderOwner as they were, so the user is
            ' then treated as a non-owner unless they are an administrator.
            TableOwnerID = db.DBLookUp("Added_By", "Categories", "id=" & FolderID, "")
            If IsNumeric(TableOwnerID) = True Then
                _OwnerID = TableOwnerID
                If CInt(TableOwnerID) = _UserID Then bIsFolderOwner = True
            End If

            ' Owners and administrators get the ownership, image and save buttons and tabs 1 and
            ' 2. Everyone else loses them, although a canEdit grant checked next can turn save and
            ' image back on.
            If bIsAdministrator Or bIsFolderOwner = True Then
                btnChangeOwnership.Enabled = True
                btnSetImage.Enabled = True
                Me.btnSaveFormProperties.Enabled = True
                Me.ElTab1.TabPages(1).Visible = True
                Me.ElTab1.TabPages(2).Visible = True
            Else
                btnChangeOwnership.Enabled = False
                btnSetImage.Enabled = False
                Me.btnSaveFormProperties.Enabled = False
                Me.ElTab1.TabPages(1).Visible = False
                Me.ElTab1.TabPages(2).Visible = False
            End If
            Dim sCanEdit As String
            sCanEdit = db.DBLookUp("canEdit", "Category_Access", "CategoryId =" & FolderID & " AND userid=" & _UserID, "")

            ' The lookup result is compared as text, so only the exact string "True" enables
            ' editing. A value such as "1" leaves the buttons as set above.
            If sCanEdit = "True" Then
                Me.btnSaveFormProperties.Enabled = True
                Me.btnSetImage.Enabled = True
            End If


            If bIsAdministrator Or bIsFolderOwner = True Then
                cboUsers.Enabled = True
                Dim i As Integer
                Dim iOwnerIndex As Integer
                iOwnerIndex = -1
                ' Preselects the current owner, falling back to the current user. For example, if
                ' owner 7 is not listed and user 3 sits at index 2, index 2 is selected. If
                ' neither is found, nothing is selected and btnChangeOwnership_Click exits early.
                For i = 0 To cboUsers.Items.Count - 1
                    If cboUsers.Items.Item(i).Key = _OwnerID Then
                        iOwnerIndex = i
                        Exit For
                    End If
                Next

                If iOwnerIndex = -1 Then
                    For i = 0 To cboUsers.Items.Count - 1
                        If cboUsers.Items.Item(i).Key = _UserID Then
                            iOwnerIndex = i
                            Exit For
                        End If
                    Next
                End If
                If iOwnerIndex <> -1 Then
                    cboUsers.Items.Item(iOwnerIndex).Selected = True
                End If
            End If
        End If
        ' The Pro version hides tab 2 whatever the user's permissions.
        If _ProVersion = True Then
            ElTab1.TabPages(2).Visible = False
        End If
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            ElTab1.TabPages(1).Visible = False
            ElTab1.TabPages(2).Visible = False
        End If
    End Sub


    ''' <summary>
    ''' The original title is kept in Tag. The boxes are then cleared and refilled from the
    ''' Categories row, so if no row comes back the title box ends up empty while Tag still holds
    ''' FolderTitle.
    ''' </summary>
    Private Sub FolderProperties_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtFolderTitle.Text = FolderTitle
        txtFolderTitle.Tag = FolderTitle
        Dim SQLServer As Object
        SQLServer = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            SQLServer = New VistaDBSQLText
            SQLServer.ConnectionString = _gCN


        Else
            SQLServer = New SQLServer
            SQLServer.ConnectionString = _cnSQLServer
        End If

        Dim sSQL As String
        sSQL = "Select node_text, node_description, Date_Added, Added_By, node_image_index from Categories " & _
               "Where id = " & FolderID
        Dim ds As DataSet
        ds = SQLServer.GetDataSet(sSQL)
        Dim sUserName As String
        Dim iFoundCount As Integer
        Dim dr As DataRow
        Dim sAddedBy As String
        Dim dt As DataTable
        sUserName = ""
        txtFolderTitle.Text = ""
        Me.txtNodeDescription.Text = ""
        Me.txtCreationDate.Text = ""
        Me.txtCreatedBy.Text = ""

        ' The query is keyed on id, so at most one row is expected. If several come back, the last
        ' one's values are kept.
        For Each dr In ds.Tables(0).Rows

            txtFolderTitle.Text = dr.Item("node_text").ToString
            txtNodeDescription.Text = dr.Item("node_description").ToString
            ' The date is copied only when it parses as a date, so a null or blank Date_Added
            ' leaves the box empty.
            If IsDate(dr.Item("Date_Added").ToString) = True Then
                txtCreationDate.Text = dr.Item("Date_Added")
            End If
            sAddedBy = dr.Item("Added_By").ToString
            ' The creator's name is only looked up when _bUseSQLServer is set. The lookup switches
            ' this same object to the master connection.
            If _bUseSQLServer = True Then

                SQLServer.ConnectionString = _cnMaster
                sUserName = SQLServer.DBLookUp("last_name + ', ' + first_name as full_name", "Users", "id=" & sAddedBy, "")

                ' An empty name leaves txtCreatedBy blank. SaveData reads a blank box as "no
                ' creator" and stamps the current user and time. The same happens whenever
                ' _bUseSQLServer is off, because the hidden box then stays empty.
                If sUserName.Length > 0 Then
                    txtCreatedBy.Text = sUserName
                End If
                txtCreatedBy.Visible = True
            Else
                txtCreatedBy.Visible = False
            End If
            ' The stored image index replaces FolderImageKeyID, which is then used as the index
            ' into FolderImageList for the preview.
            If dr.Item("node_image_index") <> FolderImageKeyID Then
                FolderImageKeyID = dr.Item("node_image_index")
            End If
        Next
        PictureBox1.Image = FolderImageList.Images(FolderImageKeyID)
        Me.txtFolderTitle.Focus()
    End Sub



    Private Sub ElButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton2.Click

        CloseForm()
    End Sub


    Private Sub btnClose2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose2.Click, ElButton5.Click

        CloseForm()
    End Sub

    Private Sub btnClose3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose3.Click

        CloseForm()
    End Sub

    ''' <summary>
    ''' All the close buttons end up here. The form does not close itself; the host must handle
    ''' CloseClicked.
    ''' </summary>
    Private Sub CloseForm()

        RaiseEvent CloseClicked()
    End Sub

    Private Sub btnSaveFormProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveFormProperties.Click
        SaveData()
    End Sub

    ''' <summary>
    ''' Which UPDATE is sent depends on whether Shown found a creator name.
    ''' </summary>
    Private Sub SaveData()

        Dim SQLServer As Object
        SQLServer = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            SQLServer = New VistaDBSQLText
            SQLServer.ConnectionString = _gCN
        Else
            SQLServer = New SQLServer
            SQLServer.ConnectionString = _cnSQLServer
        End If

        Dim sSQL As String
        sSQL = ""

        ' With no creator shown, the save also claims the folder: added_by becomes _UserID and
        ' Date_added becomes the current time through SQLDateText. Otherwise only the title and
        ' description change. Single quotes are doubled so a title like it's stays inside the
        ' string literal.
        If txtCreatedBy.Text.Length = 0 Then
            sSQL = "Update Categories SET Node_Text = '" & Replace(Me.txtFolderTitle.Text, "'", "''") &
            "', Node_description = '" & Replace(Me.txtNodeDescription.Text, "'", "''") &
             "', added_by = " &
            _UserID & ", Date_added = '" & SQLDateText(Now) &
            "' Where id = " & FolderID
        Else
            sSQL = "Update Categories SET Node_Text = '" & Replace(Me.txtFolderTitle.Text, "'", "''") &
            "', Node_description = '" & Replace(Me.txtNodeDescription.Text, "'", "''") &
             "' Where id = " & FolderID

        End If
        SQLServer.ExecuteNonQuery(sSQL)

        ' Raised once the statement has run, whatever number of rows it affected.
        RaiseEvent DataChanged()

    End Sub

    ''' <summary>
    ''' Only one image-selection window exists at a time. A second click just brings the open one to
    ''' the front.
    ''' </summary>
    Private Sub btnSetImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetImage.Click
        Try
            If fTreeViewImageSelection Is Nothing Then
                fTreeViewImageSelection = New TreeViewImageSelection
                fTreeViewImageSelection.Image_List = FolderImageList
                fTreeViewImageSelection.Show()
                fTreeViewImageSelection.BringToFront()
            Else
                fTreeViewImageSelection.BringToFront()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ImageKey is read before the window is closed. The choice is saved at once, and the field is
    ''' cleared afterwards so the next click creates a fresh window.
    ''' </summary>
    Private Sub fTreeViewImageSelection_CloseClicked() Handles fTreeViewImageSelection.CloseClicked

        FolderImageKeyID = fTreeViewImageSelection.ImageKey
        PictureBox1.Image = FolderImageList.Images(FolderImageKeyID)
        Dim SQLServer As Object
        SQLServer = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            SQLServer = New VistaDBSQLText
            SQLServer.ConnectionString = _gCN
        Else
            SQLServer = New SQLServer
            SQLServer.ConnectionString = _cnSQLServer
        End If
        Dim sSQL As String
        sSQL = "Update Categories SET node_image_index = " & FolderImageKeyID & _
            " Where id = " & FolderID
        SQLServer.ExecuteNonQuery(sSQL)

        fTreeViewImageSelection.Close()
        RaiseEvent NodeImageSelectionChanged()
        fTreeViewImageSelection = Nothing
    End Sub

    ''' <summary>
    ''' With no user selected nothing happens, and the confirmation box must be answered Yes before
    ''' anything is written.
    ''' </summary>
    Private Sub btnChangeOwnership_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeOwnership.Click
        If cboUsers.SelectedIndex = -1 Then Exit Sub
        If MsgBox("Are you certain you want to change the ownership of this folder to the selected user?", MsgBoxStyle.YesNo, "Warning") = MsgBoxResult.Yes Then

            Dim SQLServer As Object
            SQLServer = Nothing
            SQLServer = New SQLServer
            SQLServer.ConnectionString = _cnSQLServer

            Dim sSQL As String
            ' The folder itself is reassigned first. Subfolders are reassigned, and files are
            ' moved (including this folder's files), only when chkIncludeSubFolders is checked.
            ' With it unchecked, chkFileOwnership has no effect.
            sSQL = "Update Categories SET Added_By = " & cboUsers.SelectedKey.ToString & _
                " Where id = " & FolderID
            SQLServer.ExecuteNonQuery(sSQL)
            If chkIncludeSubFolders.Checked = True Then
                ' RecursiveKeys supplies the keys of the nodes under TreeViewNode, and each one is
                ' used directly as a Categories id.
                Dim aKeys() = TreeViewNode.Nodes.RecursiveKeys()
                If chkFileOwnership.Checked = True Then GiveFilesInFolderToSelectedUser(SQLServer, FolderID)
                Dim key As Object
                For Each key In aKeys
                    Dim obj As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode
                    sSQL = "Update Categories SET Added_By = " & cboUsers.SelectedKey.ToString & _
                   " Where id = " & key
                    SQLServer.ExecuteNonQuery(sSQL)
                    If chkFileOwnership.Checked = True Then GiveFilesInFolderToSelectedUser(SQLServer, key)
                Next
            End If

            ' FolderOwnerID is updated before NodeOwnershipChanged fires, so handlers see the new
            ' owner.
            FolderOwnerID = cboUsers.SelectedKey
            MsgBox("Change of Ownership has been completed", MsgBoxStyle.Information, "Task Complete")
            RaiseEvent NodeOwnershipChanged()
        End If

    End Sub

    ' Every file linked to the folder CategoryID gets the user chosen in cboUsers as its owner.
    Private Sub GiveFilesInFolderToSelectedUser(ByVal SQLServer As Object, ByVal CategoryID As Object)
        ' Sends one UPDATE per linked file. A folder with no links in BinaryFilesToCategories
        ' changes nothing.
        Dim dt As DataSet = SQLServer.GetDataSet("SELECT binary_file_id from BinaryFilesToCategories where CategoryID =" & CategoryID)
        Dim dr As DataRow
        For Each dr In dt.Tables(0).Rows
            SQLServer.ExecuteNonQuery("Update BinaryFileInfo SET Added_By = " & cboUsers.SelectedKey.ToString & _
                                      " Where id = " & dr.Item("binary_file_id").ToString)
        Next
    End Sub

    ''' <summary>
    ''' The child form is embedded, not top-level, inside ElModalBoxAddEditUsers. It receives the
    ''' same FolderID and tree node.
    ''' </summary>
    Private Sub btnAddUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUsers.Click

        fFolderPropertiesAddEditUsers = New FolderPropertiesAddEditUser
        fFolderPropertiesAddEditUsers.FolderID = FolderID
        fFolderPropertiesAddEditUsers.TreeViewNode = TreeViewNode
        fFolderPropertiesAddEditUsers.TopLevel = False
        ElModalBoxAddEditUsers.Show(Me, fFolderPropertiesAddEditUsers)

    End Sub

    ''' <summary>
    ''' Closes the hosting box before the form, then drops the reference so the next click builds a
    ''' new one.
    ''' </summary>
    Private Sub fFolderPropertiesAddEditUsers_CloseClicked() Handles fFolderPropertiesAddEditUsers.CloseClicked
        ElModalBoxAddEditUsers.Close()
        fFolderPropertiesAddEditUsers.Close()
        fFolderPropertiesAddEditUsers = Nothing
    End Sub

    ''' <summary>
    ''' Any change made in the child form reloads the permissions grid.
    ''' </summary>
    Private Sub fFolderPropertiesAddEditUsers_DataChanged() Handles fFolderPropertiesAddEditUsers.DataChanged
        Me.LoadCurrentUserPermissions()

    End Sub
#End Region

#Region "Routines"


    ''' <summary>
    ''' Builds one grid row per Category_Access row whose user still exists. The cells are added in
    ''' the order id, name, read, edit, delete, add subfolders, add files, and this order must match
    ''' the columns of dgvUsers.
    ''' </summary>
    Private Sub LoadCurrentUserPermissions()

        dgvUsers.DataSource = Nothing
        dgvUsers.Rows.Clear()
        Dim ds As DataSet


        Dim sSQL As String
        sSQL = ""
        Dim canReadCell As DataGridViewCheckBoxCell
        Dim canEditCell As DataGridViewCheckBoxCell
        Dim canDeleteCell As DataGridViewCheckBoxCell
        Dim canAddSubFoldersCell As DataGridViewCheckBoxCell
        Dim canAddFilesCell As DataGridViewCheckBoxCell
        Dim UserIDCell As DataGridViewTextBoxCell
        Dim UserNameCell As DataGridViewTextBoxCell
        Dim oDB As Object
        oDB = Nothing
        oDB = New SQLServer
        oDB.ConnectionString = _cnSQLServer
        ds = oDB.GetDataSet("Select id, userid, canRead, canEdit, canDelete, canAddSubFolders, canAddFiles " & _
            "from Category_Access Where categoryid = " & FolderID)
        Dim iUserId As Integer
        Dim iCount As Integer
        Dim sFullName As String



        ' For Each evaluates ds.Tables(0).Rows once, so reassigning ds inside the loop does not
        ' change which access rows are visited.
        For Each drAccess As DataRow In ds.Tables(0).Rows
            UserIDCell = New DataGridViewTextBoxCell
            UserNameCell = New DataGridViewTextBoxCell
            canReadCell = New DataGridViewCheckBoxCell
            canEditCell = New DataGridViewCheckBoxCell
            canDeleteCell = New DataGridViewCheckBoxCell
            canAddSubFoldersCell = New DataGridViewCheckBoxCell
            canAddFilesCell = New DataGridViewCheckBoxCell
            ' Access rows were already fetched from _cnSQLServer, so switching this object to the
            ' master connection only affects the user lookups that follow.
            oDB.ConnectionString = _cnMaster
            ' A user marked deleted returns no row, so the inner loop adds nothing and that access
            ' row never shows in the grid.
            sSQL = "Select id, last_name + ', ' + first_name as full_name from Users Where (Deleted = 0 or Deleted is null) and id=" & drAccess.Item("userid").ToString
            ds = oDB.GetDataSet(sSQL)
            iCount = ds.Tables(0).Rows.Count

            For Each dr As DataRow In ds.Tables(0).Rows
                iUserId = dr.Item("id")
                sFullName = dr.Item("full_name").ToString
                UserIDCell.Value = iUserId
                UserNameCell.Value = sFullName
                Try
                    ' Each flag is set only when true; unset check boxes show unchecked. A DBNull
                    ' flag throws on conversion to Boolean, and the flags after it are then left
                    ' unchecked for that row.
                    If drAccess.Item("canRead") Then
                        canReadCell.Value = True
                    End If
                    If drAccess.Item("canEdit") Then
                        canEditCell.Value = True
                    End If
                    If drAccess.Item("canDelete") Then
                        canDeleteCell.Value = True
                    End If
                    If drAccess.Item("canAddSubFolders") Then
                        canAddSubFoldersCell.Value = True
                    End If
                    If drAccess.Item("canAddFiles") Then
                        canAddFilesCell.Value = True
                    End If

                Catch ex As Exception

                End Try


                Dim dRow As DataGridViewRow
                dRow = New DataGridViewRow
                dRow.Cells.Add(UserIDCell)
                dRow.Cells.Add(UserNameCell)
                dRow.Cells.Add(canReadCell)
                dRow.Cells.Add(canEditCell)
                dRow.Cells.Add(canDeleteCell)
                dRow.Cells.Add(canAddSubFoldersCell)
                dRow.Cells.Add(canAddFilesCell)

                Try
                    dgvUsers.Rows.Add(dRow)
                Catch ex As Exception

                End Try


                ' The first row is reselected after every add, so after loading the selection
                ' rests on the top row.
                If dgvUsers.Rows.Count > 0 Then
                    dgvUsers.Rows(0).Selected = True

                End If


            Next
        Next

    End Sub
#End Region

End Class
