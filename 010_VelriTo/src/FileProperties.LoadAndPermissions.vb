Imports Draterio.Windows.Forms.v1.EntryLib
Imports System.Windows.Forms
Partial Public Class FileProperties
    Inherits System.Windows.Forms.Form

#Region "Events"

    ''' <summary>
    ''' Delegate types with no arguments, one for each notification the form raises: CloseClicked,
    ''' DataChanged and OwnershipChanged.
    ''' </summary>
    Public Delegate Sub CloseClickedEventHandler()
    Public Delegate Sub DataChangedEventHandler()
    Public Delegate Sub OwnershipChangedEventHandler()

#End Region
#Region "Fields"

    ''' <summary>
    ''' The caller fills these before showing the form, and FileProperties_Shown copies them into
    ''' the text boxes. They default to "" so an unset value shows as an empty box.
    ''' </summary>
    Friend Property Title As String = ""
    Friend Property Desription As String = ""
    Friend Property FileName As String = ""
    Friend Property FileSize As String = ""
    Friend Property DateUploaded As String = ""
    Friend Property FileDate As String = ""
    Friend Property Version As String = ""

#End Region

    ''' <summary>
    ''' Sets up the tabs and the ownership controls from the database edition and the licence flags.
    ''' For VistaDB, the two permission tabs and the owner name are hidden and nothing else is
    ''' loaded.
    ''' </summary>
    Private Sub FileProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            ElTab1.TabPages(1).Visible = False
            ElTab1.TabPages(2).Visible = False
            txtFileOwnerName.Visible = False
        End If
        ' Declared as Object and late bound, so VistaDBSQLText and SQLServer are used through the
        ' same member names (ConnectionString, DBLookUp, GetDataSet, ExecuteNonQuery) without a
        ' shared type.
        Dim dbSQLText As Object = Nothing
        Dim strSQL As String
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            dbSQLText = New VistaDBSQLText
            dbSQLText.ConnectionString = _gCN
        Else
            dbSQLText = New SQLServer
            dbSQLText.ConnectionString = _cnSQLServer
        End If
        If _SQLEdition <> SQLDatabaseType.VistaDB Then
            ' The owner id comes from added_by on the first selected grid row, read over the file
            ' database connection. The same value later gates the Save button in
            ' CheckForChangedData.
            sFileOwner = dbSQLText.DBLookUp("added_by", "BinaryFileInfo", "id=" & Me.oGrid.SelectedRows(0).Cells(0).Value, "")
            ' Users is queried over the master connection, so the connection is switched before
            ' the name lookup.
            dbSQLText.ConnectionString = _cnMaster
            If sFileOwner <> "" Then
                strSQL = dbSQLText.DBLookUp("last_name + ', ' + first_name as full_name", "Users", "id=" & sFileOwner, "")
                txtFileOwnerName.Text = strSQL
            End If
            If sFileOwner = _UserID.ToString And _ProVersion Then 'Only the file owner can change file ownership..only do this in pro version
                elBoxChangeOwnership.Enabled = True
            Else
                elBoxChangeOwnership.Enabled = False
            End If
            ' Both tabs are hidden first and then reopened by edition. Enterprise owners get both
            ' tabs and the permission grid, and their ownership box is enabled even without the
            ' pro flag. Pro owners get tab 1 and the user list. If both flags hold, LoadUsers runs
            ' twice.
            ElTab1.TabPages(1).Visible = False
            ElTab1.TabPages(2).Visible = False
            If _EnterpriseVersion Then

                If sFileOwner = _UserID.ToString Then
                    elBoxChangeOwnership.Enabled = True
                    ElTab1.TabPages(1).Visible = True
                    ElTab1.TabPages(2).Visible = True
                    LoadUsers()
                    LoadCurrentUserPermissions()
                End If
            End If
            If _ProVersion Then
                If sFileOwner = _UserID.ToString Then
                    LoadUsers()
                    ElTab1.TabPages(1).Visible = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Each Tag keeps the original text so CheckForChangedData can compare against it. Setting Text
    ''' raises TextChanged, which can enable Save, so Save is disabled last.
    ''' </summary>
    Private Sub FileProperties_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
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

    ''' <summary>
    ''' Rebuilds the permission grid by hand, one row per access record whose user is found in
    ''' master. The cell order is id, name, read, delete, check in/out, and btnDeleteUser and
    ''' btnSavePermissions read cells 0, 2, 3 and 4 by that position.
    ''' </summary>
    Private Sub LoadCurrentUserPermissions()
        ' The add-user dialog reloads through this method, so the modal box that hosted it is
        ' closed first.
        ElModalBox1.Close()
        dgvUsers.DataSource = Nothing
        Dim sSQL As String = ""

        Dim dbSQLText As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            dbSQLText = New VistaDBSQLText
            dbSQLText.ConnectionString = _gCN
        Else
            dbSQLText = New SQLServer
            dbSQLText.ConnectionString = _cnSQLServer
        End If
        Dim ds As DataSet = dbSQLText.GetDataSet("Select id, userid, canRead, canDelete, canCheckInOut " & _
                                                    "from BinaryFileInfo_Access Where binaryfileinfo_id = " & Me.oGrid.SelectedRows(0).Cells(0).Value)
        dgvUsers.Rows.Clear()
        For Each r As DataRow In ds.Tables(0).Rows
            Dim UserIDCell As New DataGridViewTextBoxCell
            Dim UserNameCell As New DataGridViewTextBoxCell
            Dim canReadCell As New DataGridViewCheckBoxCell
            Dim canDeleteCell As New DataGridViewCheckBoxCell
            Dim canCheckInOutCell As New DataGridViewCheckBoxCell
            ' The access rows are already in ds, so the connection can move to master for the
            ' per-user lookup. A user marked deleted returns no rows and gets no grid row.
            dbSQLText.ConnectionString = _cnMaster
            sSQL = "Select id, last_name + ', ' + first_name as full_name from Users Where (Deleted = 0 or Deleted is null) and id=" & r.Item("userid").ToString
            Dim ds2 As DataSet = dbSQLText.GetDataSet(sSQL)
            Dim iRowCount As Integer = ds2.Tables(0).Rows.Count
            For Each r2 As DataRow In ds2.Tables(0).Rows
                Dim iUserID As Integer = r2("id")
                Dim sUsername As String = r2("full_name").ToString
                UserIDCell.Value = iUserID
                UserNameCell.Value = sUsername

                ' A null flag fails the Boolean test and throws. The Catch leaves that flag, and
                ' any flag after it, unchecked.
                Try
                    If r("canRead") Then
                        canReadCell.Value = True
                    End If
                    If r("canDelete") Then
                        canDeleteCell.Value = True
                    End If
                    If r("canCheckInOut") Then
                        canCheckInOutCell.Value = True
                    End If

                Catch ex As Exception

                End Try

                Dim row As New DataGridViewRow
                row.Cells.Add(UserIDCell)
                row.Cells.Add(UserNameCell)
                row.Cells.Add(canReadCell)
                row.Cells.Add(canDeleteCell)
                row.Cells.Add(canCheckInOutCell)
                ' If Add throws, that user's row is left out of the grid and the loop goes on.
                Try
                    dgvUsers.Rows.Add(row)
                Catch ex As Exception

                End Try

            Next
        Next

        ' Selecting the first row gives btnDeleteUser a selected user without a click.
        If dgvUsers.Rows.Count > 0 Then dgvUsers.Rows(0).Selected = True
    End Sub

    ''' <summary>
    ''' Binds the user picker with id as the key and full_name as the text. btnChangeOwnership reads
    ''' SelectedKey as the new owner id.
    ''' </summary>
    Private Sub LoadUsers()
        If _SQLEdition <> SQLDatabaseType.VistaDB Then
            Dim dbSQL As Object = Nothing
            dbSQL = New SQLServer
            dbSQL.ConnectionString = _cnMaster
            Dim strSQL As String = "Select id, last_name + ', ' + first_name as full_name, isAdministrator  " & _
                                    "FROM Users ORDER By Last_Name, First_Name"
            Dim ds As DataTable = dbSQL.GetDataTable(strSQL)

            If Not ds Is Nothing Then
                cboUsers.DataSource = ds
                cboUsers.KeyMember = "id"
                cboUsers.ValueMember = "full_name"

            End If
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' Removes the access record of each selected grid user for the first selected file. The loop
    ''' switches the connection to the file database before each lookup, so the master connection
    ''' set above is never used.
    ''' </summary>
    Private Sub btnDeleteUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteUser.Click
        If _SQLEdition <> SQLDatabaseType.VistaDB Then
            Dim dbSQL As Object = Nothing
            dbSQL = New SQLServer
            dbSQL.ConnectionString = _cnMaster

            Dim strSQL As String = ""
            Dim sAccessID As String
            For x As Integer = 0 To dgvUsers.SelectedRows.Count - 1
                dbSQL.ConnectionString = _cnSQLServer
                sAccessID = dbSQL.DBLookUp("id", "BinaryFileInfo_Access", "binaryfileinfo_id=" & Me.oGrid.SelectedRows(0).Cells(0).Value & " AND userid=" & dgvUsers.SelectedRows(x).Cells(0).Value, "")
                ' A user with no access record for this file returns "" and is skipped.
                If sAccessID <> "" Then
                    strSQL = "DELETE FROM BinaryFileInfo_Access WHERE id = " & sAccessID
                    dbSQL.ExecuteNonQuery(strSQL)
                End If
            Next
            ' The grid is reloaded from the database, then DataChanged tells the parent that
            ' access has changed.
            dgvUsers.Rows.Clear()
            LoadCurrentUserPermissions()
            RaiseEvent DataChanged()
        End If
    End Sub

    Private Sub fFilePropertiesAddEditUser_CloseClicked() Handles fFilePropertiesAddEditUser.CloseClicked
        ElModalBox1.Close()
        fFilePropertiesAddEditUser = Nothing
    End Sub

    ''' <summary>
    ''' The add-user form saved something, so the grid is reloaded to show it.
    ''' </summary>
    Private Sub fFilePropertiesAddEditUser_DataChanged() Handles fFilePropertiesAddEditUser.DataChanged
        ElModalBox1.Close()
        fFilePropertiesAddEditUser = Nothing
        LoadCurrentUserPermissions()
    End Sub

    ''' <summary>
    ''' With TopLevel False the child form can sit inside the modal box. It gets the same grid, so
    ''' it works on the same selected files.
    ''' </summary>
    Private Sub btnAddUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUsers.Click
        fFilePropertiesAddEditUser = New FilePropertiesAddEditUser
        fFilePropertiesAddEditUser.oGrid = Me.oGrid
        fFilePropertiesAddEditUser.TopLevel = False
        ElModalBox1.Show(Me, fFilePropertiesAddEditUser)
    End Sub

    Private Sub btnClosePermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClosePermissions.Click
        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' Updates every grid user against every selected file, so 2 users and 3 selected files run 6
    ''' UPDATE statements. Only existing access records change; a user with no record for a file
    ''' gets none. Cells 2, 3 and 4 go to canRead, canDelete and canCheckInOut in the order they
    ''' were loaded.
    ''' </summary>
    Private Sub btnSavePermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePermissions.Click
        For x As Integer = 0 To dgvUsers.Rows.Count - 1
            Dim iUserID As Integer = dgvUsers.Rows(x).Cells(0).Value
            Dim bRead As Boolean = dgvUsers.Rows(x).Cells(2).Value
            Dim bEdit As Boolean = dgvUsers.Rows(x).Cells(3).Value
            Dim bDelete As Boolean = dgvUsers.Rows(x).Cells(4).Value
            Dim dbSQLText As Object = Nothing
            dbSQLText = New SQLServer
            dbSQLText.ConnectionString = _ServerCN
            Dim strSQL As String = ""
            For y As Integer = 0 To Me.oGrid.SelectedRows.Count - 1
                strSQL = "UPDATE BinaryFileInfo_Access Set canRead = " & IIf(bRead, 1, 0) & _
                            ",canDelete=" & IIf(bEdit, 1, 0) & _
                            ",canCheckInOut=" & IIf(bDelete, 1, 0) & _
                            " Where binaryfileinfo_id = " & Me.oGrid.SelectedRows(y).Cells(0).Value & _
                            " AND userid=" & iUserID.ToString
                dbSQLText.ExecuteNonQuery(strSQL)
            Next

        Next
    End Sub

    Private Sub txtTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        CheckForChangedData()
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        CheckForChangedData()
    End Sub

    ''' <summary>
    ''' Save is enabled when either box differs from its Tag. On a server, this also requires that
    ''' the current user owns the file; VistaDB has no owner check. For example, with Tag "Report",
    ''' typing "Report2" enables Save and typing back "Report" disables it.
    ''' </summary>
    Private Sub CheckForChangedData()
        Dim bDataChanged As Boolean = False

        If txtTitle.Text <> txtTitle.Tag Then bDataChanged = True
        If txtDescription.Text <> txtDescription.Tag Then bDataChanged = True

        If bDataChanged Then
            If _SQLEdition <> SQLDatabaseType.VistaDB Then
                If sFileOwner = _UserID.ToString Then
                    btnSave.Enabled = True
                End If
            Else
                btnSave.Enabled = True
            End If
        Else
            btnSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Single quotes are doubled so the text stays inside the SQL literal: it's becomes 'it''s'.
    ''' Only the first selected file is updated.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strSql As String = ""
        Dim dbSQLText As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            dbSQLText = New VistaDBSQLText
            dbSQLText.ConnectionString = _gCN
        Else
            dbSQLText = New SQLServer
            dbSQLText.ConnectionString = _cnSQLServer
        End If
        strSql = "Update BinaryFileInfo Set Title = '" & Replace(txtTitle.Text, "'", "''") & _
            "', Description = '" & Replace(txtDescription.Text, "'", "''") & _
            "' Where id = " & Me.oGrid.SelectedRows(0).Cells(0).Value
        dbSQLText.ExecuteNonQuery(strSql)
        RaiseEvent DataChanged()
    End Sub

    ''' <summary>
    ''' Gives each selected file the picked user as owner, or no owner (NULL) when Public is
    ''' checked. Archive rows follow only when chkIncludeArchiveFiles is checked. The progress
    ''' maximum equals the number of selected files, and it steps once per file.
    ''' </summary>
    Private Sub btnChangeOwnership_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeOwnership.Click
        Dim dbSQLText As Object = Nothing
        dbSQLText = New SQLServer
        dbSQLText.ConnectionString = _cnSQLServer
        Dim strSql As String = ""
        ElProgress1.Maximum = Me.oGrid.SelectedRows.Count
        For x As Integer = 0 To Me.oGrid.SelectedRows.Count - 1
            If chkPublic.Checked = False Then 'Keep the file Private
                strSql = "Update BinaryFileInfo SET Added_By = " & cboUsers.SelectedKey.ToString & _
                    " Where id = " & Me.oGrid.SelectedRows(x).Cells(0).Value
                dbSQLText.ExecuteNonQuery(strSql)

                strSql = "Update BinaryFilesArchive SET Added_By = " & cboUsers.SelectedKey.ToString & _
                    " Where binary_file_id = " & Me.oGrid.SelectedRows(x).Cells(0).Value
                If chkIncludeArchiveFiles.Checked Then dbSQLText.ExecuteNonQuery(strSql)
            Else
                strSql = "Update BinaryFileInfo SET Added_By = NULL Where id = " & Me.oGrid.SelectedRows(x).Cells(0).Value
                dbSQLText.ExecuteNonQuery(strSql)

                If chkIncludeArchiveFiles.Checked Then strSql = "Update BinaryFilesArchive SET Added_By = NULL Where binary_file_id = " & Me.oGrid.SelectedRows(x).Cells(0).Value
                dbSQLText.ExecuteNonQuery(strSql)

            End If
            Me.ElProgress1.Value += 1
            ' DoEvents and Refresh let the progress bar repaint during a long run of updates.
            Application.DoEvents()

            Me.Refresh()
        Next
        RaiseEvent OwnershipChanged()
    End Sub

    ''' <summary>
    ''' A public file gets a NULL owner, so the user picker is not needed while Public is checked.
    ''' </summary>
    Private Sub chkPublic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPublic.CheckedChanged
        If chkPublic.Checked Then
            cboUsers.Enabled = False
        Else
            cboUsers.Enabled = True

        End If
    End Sub
End Class
