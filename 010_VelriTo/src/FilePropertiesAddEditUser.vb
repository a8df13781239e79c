''' <summary>
''' Lists the other non-deleted users and grants each checked one read access to every file selected
''' in the host's grid. On load, the list is filled with user ids and "last, first" names. On Save,
''' each checked user is paired with each selected grid row, an access row is inserted where none
''' exists, and DataChanged is raised. Close only raises CloseClicked for the host to act on.
''' </summary>
Friend Class FilePropertiesAddEditUser
    ''' <summary>
    ''' The host must assign this before Save is clicked, because the first cell of each selected
    ''' row is used as the file id.
    ''' </summary>
    Friend oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend Event CloseClicked()
    Friend Event DataChanged()

    Friend Property BinaryFileID As Integer = 0
    Private Sub FilePropertiesAddEditUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oDB As Object = Nothing
        Dim dt As DataTable
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oDB = New VistaDBSQLText
            oDB.ConnectionString = _gCN
        Else
            oDB = New SQLServer
            oDB.ConnectionString = _cnMaster
        End If
        ' The current user (_UserID) is left out, so nobody can grant access to themselves here.
        Dim sSQL As String = "Select id, last_name + ', ' + first_name as full_name from Users Where (Deleted = 0 or Deleted is null) AND (id <> " & _UserID & ") Order by last_name, first_name"
        dt = oDB.GetDataTable(sSQL)
        ' If the query returns Nothing, the list stays unbound and empty.
        Me.lbUsers.DataSource = Nothing

        If Not dt Is Nothing Then
            Me.lbUsers.DataSource = dt
            Me.lbUsers.KeyMember = "id"
            Me.lbUsers.ValueMember = "full_name"
        End If

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' On the VistaDB edition, Save neither writes anything nor raises DataChanged.
        If _SQLEdition <> SQLDatabaseType.VistaDB Then
            Dim oDB As Object = New SQLServer
            oDB.ConnectionString = _cnMaster
            Dim sSQL As String = ""
            For f As Integer = 0 To Me.lbUsers.CheckedItems.Count - 1
                ' This replaces the _cnMaster string set above, so every lookup and insert runs
                ' against _cnSQLServer.
                oDB.ConnectionString = _cnSQLServer
                ' Each selected file is checked, so rows are added only for files the user
                ' does not already have access to.
                For i As Integer = 0 To oGrid.SelectedRows.Count - 1
                    ' When no row matches, the lookup returns the "" default. For example, 2
                    ' checked users and 3 selected files give 6 checks and at most 6 inserts.
                    Dim sID As String = oDB.DBLookUp("id", "BinaryFileInfo_Access", "userid=" & Me.lbUsers.CheckedItems(f).Key.ToString & " AND binaryfileinfo_id = " & oGrid.SelectedRows(i).Cells(0).Value, "")
                    If sID = "" Then
                        sSQL = "Insert Into BinaryFileInfo_Access (binaryfileinfo_id, userid, canRead) Values (" & oGrid.SelectedRows(i).Cells(0).Value & "," & Me.lbUsers.CheckedItems(f).Key.ToString & ",1)"
                        oDB.ExecuteNonQuery(sSQL)
                    End If
                Next
            Next f
            ' This is raised once after both loops, even when no users were checked or nothing was
            ' inserted.
            RaiseEvent DataChanged()
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

End Class
