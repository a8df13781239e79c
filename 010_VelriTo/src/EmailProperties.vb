''' <summary>
''' Shows the properties of one email record, lets its owner edit the subject and description, and
''' hands ownership to another user or to nobody. On SQL Server it also manages per-user read and
''' delete rights held in BinaryEmailInfo_Access. The caller must set oGrid and the text properties
''' before the form loads, because every query takes the record id from Cells(1) of the grid's first
''' selected row. Load reads the owner and decides which controls are usable, Shown fills the text
''' boxes and keeps their original values in Tag for CheckForChangedData, and the form reports back
''' through CloseClicked, DataChanged and OwnershipChanged. The add-user form is hosted in
''' ElModalBox1, and when it raises DataChanged the permission grid is reloaded.
''' </summary>
Public Class EmailProperties
    Friend Event CloseClicked()
    Friend Event DataChanged()
    Friend Event OwnershipChanged()
    ''' <summary>
    ''' Supplied by the caller; SelectedRows(0).Cells(1) is the record id for every query, while
    ''' btnChangeOwnership_Click applies to every selected row.
    ''' </summary>
    Friend oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView

    ''' <summary>
    ''' A new instance is created on each add click and dropped when it raises CloseClicked or
    ''' DataChanged.
    ''' </summary>
    Friend WithEvents fEmailPropertiesAddEditUser As EmailPropertiesAddEditUser

    Friend Property Title As String = ""
    Friend Property Desription As String = ""
    Friend Property FileName As String = ""
    Friend Property FileSize As String = ""
    Friend Property DateUploaded As String = ""
    Friend Property FileDate As String = ""
    Friend Property Version As String = ""

    ''' <summary>
    ''' The record's added_by value as text; it is compared with _UserID to decide whether ownership
    ''' change and saving are allowed.
    ''' </summary>
    Private sFileOwner As String = ""

    Private Sub EmailProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim oData As Object = Nothing
        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            oData = New VistaDBSQLText
            oData.ConnectionString = _gCN
        Else
            oData = New SQLServer
            oData.ConnectionString = _cnSQLServer
        End If
        ' As FileProperties: owners, users and permissions are SQL Server's; VistaDB has no Users table.
        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            ElTab1.TabPages(1).Visible = False
            ElTab1.TabPages(2).Visible = False
            Exit Sub
        End If

        ' The owner comes from the email database, then the same object is pointed at _cnMaster
        ' because the Users table is read there.
        sFileOwner = oData.DBLookUp("added_by", "BinaryEmailInfo", "id=" & oGrid.SelectedRows(0).Cells(1).Value, "")
        oData.ConnectionString = _cnMaster

        Dim sOwnerName As String = oData.DBLookUp("last_name + ', ' + first_name as full_name", "Users", "id=" & sFileOwner, "")
        txtFileOwnerName.Text = sOwnerName


        ' Pro edition: only the owner may change ownership; everyone else gets the box disabled.
        If sFileOwner = _UserID And _ProVersion Then
            elBoxChangeOwnership.Enabled = True
        Else
            elBoxChangeOwnership.Enabled = False
        End If

        ' Enterprise owner: the box is enabled and the permission tabs shown and filled; any other
        ' case hides the tabs but keeps the box state set above, so a Pro owner still gets
        ' ownership change without tabs.
        If sFileOwner = _UserID And _EnterpriseVersion Then
            elBoxChangeOwnership.Enabled = True
            ElTab1.TabPages(1).Visible = True
            ElTab1.TabPages(2).Visible = True
            LoadCurrentUserPermissions()
        Else
            ElTab1.TabPages(1).Visible = False
            ElTab1.TabPages(2).Visible = False
        End If

        ' The user list is filled for every SQL Server user of the form, owner or not.
        LoadUsers()
    End Sub

    Private Sub EmailProperties_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Setting Text before Tag fires TextChanged while Tag is still empty, which can enable
        ' btnSave for the owner; the last line of this handler disables it again.
        txtTitle.Text = Title
        txtTitle.Tag = Title

        txtDescription.Text = Desription
        txtDescription.Tag = Desription

        txtFileName.Text = FileName
        txtFileSize.Text = FileSize
        txtDateUploaded.Text = DateUploaded
        txtFileDate.Text = FileDate
        txtVersion.Text = Version

        btnSave.Enabled = False
    End Sub

    Private Sub LoadCurrentUserPermissions()
        ' The modal box is closed first because this also runs from the child form's DataChanged
        ' handler.
        ElModalBox1.Close()
        dgvUsers.DataSource = Nothing
        dgvUsers.Rows.Clear()

        Dim sSQL As String = ""

        Dim oData As Object = Nothing
        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            oData = New VistaDBSQLText
            oData.ConnectionString = _gCN
        Else
            oData = New SQLServer
            oData.ConnectionString = _cnSQLServer
        End If

        ' Each access row triggers its own Users lookup; a user marked Deleted returns no row, so
        ' that permission is silently left out of the grid.
        Dim dsUsers As DataSet = oData.GetDataSet("Select id, userid, canRead, canDelete from BinaryEmailInfo_Access Where BinaryEmailInfo_id = " & oGrid.SelectedRows(0).Cells(1).Value)
        For Each dr As DataRow In dsUsers.Tables(0).Rows
            Dim cellID As New DataGridViewTextBoxCell
            Dim cellName As New DataGridViewTextBoxCell
            Dim READ As New DataGridViewCheckBoxCell
            Dim DELETE As New DataGridViewCheckBoxCell
            oData.ConnectionString = _cnMaster
            sSQL = "Select id, last_name + ', ' + first_name as full_name from Users Where (Deleted = 0 or Deleted is null) and id=" & dr("userid").ToString
            Dim ds As DataSet = oData.GetDataSet(sSQL)
            Dim nCount As Integer = ds.Tables(0).Rows.Count
            For Each drUser As DataRow In ds.Tables(0).Rows
                Dim nID As Integer = drUser("id")
                Dim sName As String = drUser("full_name").ToString
                cellID.Value = nID
                cellName.Value = sName
                ' A null canRead or canDelete cannot convert to Boolean; the exception is
                ' swallowed and the checkbox stays unset.
                Try
                    If dr("canRead") Then
                        READ.Value = True
                    End If
                    If dr("canDelete") Then
                        DELETE.Value = True
                    End If
                Catch ex As Exception

                End Try


                Dim row As New DataGridViewRow
                row.Cells.Add(cellID)
                row.Cells.Add(cellName)
                row.Cells.Add(READ)
                row.Cells.Add(DELETE)
                Try
                    dgvUsers.Rows.Add(row)
                Catch ex As Exception

                End Try

                ' The first row is reselected after every added row so the grid always has a
                ' selection.
                If dgvUsers.Rows.Count > 0 Then
                    dgvUsers.Rows(0).Selected = True
                End If

            Next

        Next
    End Sub

    Private Sub LoadUsers()
        If Not _SQLEdition = SQLDatabaseType.VistaDB Then
            Dim data As DataTable
            Dim oData As Object = Nothing
            oData = New SQLServer
            oData.ConnectionString = _cnMaster

            Dim strSQL As String

            ' Deleted users are not filtered here; the id column is the key that
            ' btnChangeOwnership_Click reads back as SelectedKey.
            strSQL = "Select id, last_name + ', ' + first_name as full_name, isAdministrator  " &
                     "FROM Users " &
                     "ORDER By Last_Name, First_Name"
            data = oData.GetDataTable(strSQL)

            If Not data Is Nothing Then
                cboUsers.DataSource = data
                cboUsers.KeyMember = "id"
                cboUsers.ValueMember = "full_name"
            End If
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' For each selected grid user the access row id is looked up by record id and user id (cell
    ''' 0); an empty result means no row, so nothing is deleted for that user.
    ''' </summary>
    Private Sub btnDeleteUser_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteUser.Click
        If Not _SQLEdition = SQLDatabaseType.VistaDB Then
            Dim oData As Object = New SQLServer
            oData.ConnectionString = _cnMaster
            Dim strSQL As String = ""
            For n As Integer = 0 To dgvUsers.SelectedRows.Count - 1
                oData.ConnectionString = _cnSQLServer
                Dim sPermissionID As String = oData.DBLookUp("id", "BinaryEmailInfo_Access", "binaryEmailinfo_id=" & oGrid.SelectedRows(0).Cells(1).Value & " AND userid=" & dgvUsers.SelectedRows(n).Cells(0).Value, "")

                If Not sPermissionID = "" Then
                    strSQL = "DELETE FROM BinaryEmailInfo_Access WHERE id = " & sPermissionID
                    oData.ExecuteNonQuery(strSQL)
                End If

            Next

            ' The grid is rebuilt from the database so it matches what remains, and the host is
            ' told data changed.
            dgvUsers.Rows.Clear()
            LoadCurrentUserPermissions()

            RaiseEvent DataChanged()
        End If
    End Sub

    ''' <summary>
    ''' Closing without changes just releases the child form.
    ''' </summary>
    Private Sub fEmailPropertiesAddEditUser_CloseClicked() Handles fEmailPropertiesAddEditUser.CloseClicked
        ElModalBox1.Close()
        fEmailPropertiesAddEditUser = Nothing
    End Sub

    Private Sub fEmailPropertiesAddEditUser_DataChanged() Handles fEmailPropertiesAddEditUser.DataChanged
        ElModalBox1.Close()
        fEmailPropertiesAddEditUser = Nothing
        LoadCurrentUserPermissions()
    End Sub

    Private Sub btnAddUsers_Click(sender As System.Object, e As System.EventArgs) Handles btnAddUsers.Click
        ' TopLevel must be False so the form can be embedded inside the modal box rather than
        ' opened as its own window.
        fEmailPropertiesAddEditUser = New EmailPropertiesAddEditUser
        fEmailPropertiesAddEditUser.oGrid = oGrid
        fEmailPropertiesAddEditUser.TopLevel = False
        ElModalBox1.Show(Me, fEmailPropertiesAddEditUser)
    End Sub

    Private Sub btnClosePermissions_Click(sender As System.Object, e As System.EventArgs) Handles btnClosePermissions.Click
        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' Only existing access rows are updated; no row is inserted. An unset checkbox cell holds
    ''' Nothing and converts to False, so Read ticked and Delete never touched writes canRead = 1,
    ''' canDelete = 0. No event is raised afterwards.
    ''' </summary>
    Private Sub btnSavePermissions_Click(sender As System.Object, e As System.EventArgs) Handles btnSavePermissions.Click
        For n As Integer = 0 To dgvUsers.Rows.Count - 1
            Dim nUserid As Integer = dgvUsers.Rows(n).Cells(0).Value

            Dim bCanRead As Boolean = dgvUsers.Rows(n).Cells(2).Value
            Dim bCanDelete As Boolean = dgvUsers.Rows(n).Cells(3).Value
            Dim oSData As Object = Nothing
            Dim sSQL As String
            oSData = New SQLServer
            oSData.ConnectionString = _ServerCN
            sSQL = "UPDATE BinaryEmailInfo_Access Set canRead = " & IIf(bCanRead, 1, 0) & ",canDelete=" & IIf(bCanDelete, 1, 0) & " Where binaryEmailinfo_id = " & oGrid.SelectedRows(0).Cells(1).Value & " AND userid=" & nUserid.ToString
            oSData.ExecuteNonQuery(sSQL)
        Next
    End Sub

    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        CheckForChangedData()
    End Sub

    Private Sub txtDescription_TextChanged(sender As Object, e As System.EventArgs) Handles txtDescription.TextChanged
        CheckForChangedData()
    End Sub

    ''' <summary>
    ''' Save is enabled only when title or description differs from its Tag and the current user
    ''' owns the record; typing a character and deleting it again disables Save because both texts
    ''' match their Tags once more.
    ''' </summary>
    Private Sub CheckForChangedData()
        Dim bChanged As Boolean = False

        If txtTitle.Text <> txtTitle.Tag Then bChanged = True
        If txtDescription.Text <> txtDescription.Tag Then bChanged = True

        If bChanged Then
            ' A non-owner who edits text leaves btnSave in whatever state it had, which after
            ' Shown is disabled.
            If sFileOwner = _UserID.ToString Then
                btnSave.Enabled = True
            End If
        Else
            btnSave.Enabled = False
        End If
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim strSQL As String = ""
        Dim oData As Object = Nothing
        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            oData = New VistaDBSQLText
            oData.ConnectionString = _gCN
        Else
            oData = New SQLServer
            oData.ConnectionString = _cnSQLServer
        End If
        ' Single quotes are doubled so the text stays inside the SQL literal, so O'Neil is sent as
        ' O''Neil; the title is written to the Subject column.
        strSQL = "Update BinaryEmailInfo Set Subject = '" & Replace(txtTitle.Text, "'", "''") & "', Description = '" & Replace(txtDescription.Text, "'", "''") & "' Where id = " & oGrid.SelectedRows(0).Cells(1).Value
        oData.ExecuteNonQuery(strSQL)

        RaiseEvent DataChanged()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers this one covers every selected grid row and always uses SQL
    ''' Server; ticking Public stores NULL instead of the chosen user.
    ''' </summary>
    Private Sub btnChangeOwnership_Click(sender As System.Object, e As System.EventArgs) Handles btnChangeOwnership.Click
        Dim oData As Object = Nothing
        oData = New SQLServer
        oData.ConnectionString = _cnSQLServer
        Dim strSQL As String = ""
        ElProgress1.Maximum = oGrid.SelectedRows.Count

        For n As Integer = 0 To oGrid.SelectedRows.Count - 1
            If chkPublic.Checked = False Then
                strSQL = "Update BinaryEMailInfo SET Added_By = " & cboUsers.SelectedKey.ToString & " Where id = " & oGrid.SelectedRows(n).Cells(1).Value
                oData.ExecuteNonQuery(strSQL)
            Else
                strSQL = "Update BinaryEMailInfo SET Added_By = NULL Where id = " & oGrid.SelectedRows(n).Cells(1).Value
                oData.ExecuteNonQuery(strSQL)
            End If
            ElProgress1.Value += 1
            ' DoEvents and Refresh let the progress bar repaint while the loop runs on the UI
            ' thread.
            Application.DoEvents()
            Me.Refresh()
        Next n

        RaiseEvent OwnershipChanged()
    End Sub

    ''' <summary>
    ''' The user choice is ignored when Public is ticked, so the combo is disabled to match.
    ''' </summary>
    Private Sub chkPublic_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPublic.CheckedChanged
        If chkPublic.Checked = True Then
            cboUsers.Enabled = False
        Else
            cboUsers.Enabled = True
        End If
    End Sub
End Class
