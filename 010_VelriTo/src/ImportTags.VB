Imports VistaDB

Public Class ImportTags

    Friend Event CloseClicked()

    Friend Property _TagsWereImported As Boolean = False

    Private Sub ImportTags_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        btnSelectDatabase_Click(sender, e)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        RaiseEvent CloseClicked()

    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim _VistaDB As New VistaDBSQLText
        _VistaDB.ConnectionString = _gCN
        Dim _InsertQuery As String = ""
        Dim myItem As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
        For Each myItem In lbTags.CheckedItems

            Dim _TagName As String = _VistaDB.DBLookup("TagName", "Tags", "TagName = '" & Replace(myItem.Value, "'", "''") & "'", "")
            If _TagName.Length = 0 Then

                _InsertQuery = "Insert Into Tags (TagName) Values ('" & Replace(myItem.Value, "'", "''") & "')"

                _VistaDB.ExecuteNonQuery(_InsertQuery)
                _TagsWereImported = True
            End If

        Next

        RaiseEvent CloseClicked()

    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged

        If chkSelectAll.Checked = True Then
            Dim myItem As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            For Each myItem In lbTags.Items

                myItem.CheckState = CheckState.Checked

            Next
        End If

    End Sub

    Private Sub btnSelectDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDatabase.Click
        '***************************************************************************************
        ' Select A Database
        '***************************************************************************************
        Dim _FileChooser As New OpenFileDialog

        Dim _ConnectionString As String = My.Settings.ConnectionString

        Dim _DatabaseName As String = ""
        If _ConnectionString.Length > 0 Then _FileChooser.FileName = "*.vdb4;*.enc"

        If _ConnectionString.Length > 0 Then _FileChooser.FileName = "*.vdb4;*.enc"

        _FileChooser.Multiselect = False

        _FileChooser.Filter = "Document Database|*.vdb4|Encrypted Document Database|*.enc"

        Dim _FileName As String = System.IO.Path.GetFileName(My.Settings.ConnectionString)

        _FileChooser.InitialDirectory = Replace(My.Settings.ConnectionString, _FileName, "")

        _FileChooser.ShowDialog()

        _DatabaseName = _FileChooser.FileName
        '***************************************************************************************


        If System.IO.File.Exists(_DatabaseName) = True Then

            Dim _VistaDB As New VistaDBSQLText
            _VistaDB.ConnectionString = _DatabaseName
            Dim _Table As System.Data.DataTable = _VistaDB.GetDataTable("Select * From Tags Order By TagName")
            lbTags.DataSource = _Table
            lbTags.KeyMember = "id"
            lbTags.ValueMember = "TagName"
            '***************************************************************************************
        End If

    End Sub
End Class
