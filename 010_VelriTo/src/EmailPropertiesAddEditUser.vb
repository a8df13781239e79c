' Lets the user grant read access on an email record to other users. On load it fills a checked
' list with every non-deleted user except the current one, keyed by id. On save it adds an access
' row for each checked user who lacks one for the grid's selected record, then raises DataChanged.
' The host must set oGrid and have a row selected before saving.
Imports Draterio.Windows.Forms.v1.ListLib
Public Class EmailPropertiesAddEditUser

	Friend Property BinaryFileID As Integer = 0
	''' <summary>
	''' Grid supplied by the host; column 1 of its first selected row gives the record id used on
	''' save.
	''' </summary>
	Friend oGrid As LLRichDataGridView

	Friend Event CloseClicked()
	Friend Event DataChanged()

    Private Sub EmailPropertiesAddEditUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim oData As Object = Nothing

        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            oData = New VistaDBSQLText
            oData.ConnectionString = modConnectionString._gCN
        Else
            oData = New SQLServer
            oData.ConnectionString = modConnectionString._cnMaster
        End If

        ' Names are shown as last, first, for example "Smith, Ann", and sorted the same way.
        Dim oUsers As DataTable = oData.GetDataTable("Select id, last_name + ', ' + first_name as full_name from Users Where (Deleted = 0 or Deleted is null) AND (id <> " & _UserID & ") Order by last_name, first_name")

        Me.lbUsers.DataSource = Nothing

        If Not oUsers Is Nothing Then
            Me.lbUsers.DataSource = oUsers
            Me.lbUsers.KeyMember = "id"
            Me.lbUsers.ValueMember = "full_name"
        End If

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim oData As Object = Nothing

        If Not modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            oData = New SQLServer
            oData.ConnectionString = modConnectionString._cnMaster
            Dim sChk As String = ""

            For x As Integer = 0 To Me.lbUsers.CheckedItems.Count - 1

                oData.ConnectionString = modConnectionString._cnSQLServer

                ' An empty lookup result means no access row exists yet, so only then is one
                ' inserted, which keeps repeated saves from adding duplicates.
                Dim id As String = oData.DBLookUp("id", "BinaryEmailInfo_Access", "userid=" & Me.lbUsers.CheckedItems(x).Key.ToString & " AND BinaryEmailInfo_id = " & Me.oGrid.SelectedRows(0).Cells(1).Value, "")
                If id = "" Then
                    sChk = "Insert Into BinaryEmailInfo_Access (BinaryEmailInfo_id, userid, canRead) Values (" & Me.oGrid.SelectedRows(0).Cells(1).Value & "," & Me.lbUsers.CheckedItems(x).Key.ToString & ",1)"
                    oData.ExecuteNonQuery(sChk)
                End If

            Next

            ' Raised once after the loop, even when no user is checked.
            RaiseEvent DataChanged()
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub
End Class
