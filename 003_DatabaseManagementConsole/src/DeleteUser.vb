''' <summary>
''' Marks a user as deleted after handing the records they added to another user, in every database
''' listed in the MDDConnections Connections table. On load the form shows the names the caller set
''' and binds the user list; picking a user sets NewOwnerID and TransferredToName. The delete button
''' runs ChangeOwnershipInDB once per stored connection, then flags the Users row and raises
''' UserDeleted. The caller sets DeletingUserID and the name properties before showing the form,
''' because load copies the names and delete reads the ID.
''' </summary>
Public Class DeleteUser
    Friend Event CloseClicked()
    Friend Event UserDeleted()
    Friend Property DeletingUserID As Integer = 0
    ''' <summary>
    ''' Set only when the combo selection changes; it stays 0 until then.
    ''' </summary>
    Friend Property NewOwnerID As Integer
    Friend Property TransferredToName As String = ""
    Friend Property FirstNameOfDeleting As String = ""
    Friend Property LastNameOfDeleting As String = ""

    Private Sub DeleteUser_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        RichTextBox1.Rtf = My.Resources.Resources.DeleteUser
        txtFirstName.Text = FirstNameOfDeleting
        txtLastName.Text = LastNameOfDeleting
        LoadUsers()
    End Sub

    Private Sub LoadUsers()
        Dim sqls As String
        Dim dt As DataTable
        Dim db As Object = Nothing

        db = New SQLServer
        db.ConnectionString = "Data Source=" & _ServerName & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & _SAPassword & ";"

        sqls = "Select id, last_name + ', ' + first_name as full_name FROM Users ORDER By Last_Name, First_Name"
        dt = db.GetDataTable(sqls)
        If Not dt Is Nothing Then
            cboUsers.DataSource = dt
            ' The id column is the key later read back as the new owner ID, while full_name
            ' becomes TransferredToName.
            cboUsers.KeyMember = "id"
            cboUsers.ValueMember = "full_name"
        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        ' This also blocks the delete when neither ID was set, since both default to 0.
        If DeletingUserID = NewOwnerID Then
            MsgBox("You cannot both delete yourself and change ownership to yourself", MsgBoxStyle.Information, "Invalid Action")
            Exit Sub
        End If

        If MsgBox("Are you sure you want to delete the selected user?", MsgBoxStyle.YesNo, "Warning") <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        Dim db As SQLServer
        Dim dsProjects As DataSet
        Dim sqls, cn As String

        db = New SQLServer
        cn = "Data Source=" & _ServerName & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & _SAPassword & ";"
        db.ConnectionString = cn

        sqls = "Select id, Connection_Name, Connection_String from Connections"
        dsProjects = db.GetDataSet(sqls)

        ' Each row's connection string names one database whose ownership rows are moved before
        ' the user is flagged.
        For Each row As DataRow In dsProjects.Tables(0).Rows
            ChangeOwnershipInDB(row("Connection_String").ToString, row("Connection_Name").ToString)
        Next


        ' The Users row is kept and only flagged; the time uses a fixed pattern under the
        ' invariant culture, so it does not depend on the machine's regional settings.
        sqls = "UPDATE Users SET Deleted = 1, deleted_by = " & _userid & ", date_deleted = '" & Now().ToString("yyyy-MM-dd'T'HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "' Where id = " & DeletingUserID

        db.ExecuteNonQuery(sqls)

        RaiseEvent UserDeleted()

    End Sub

    ''' <summary>
    ''' Rewrites Added_by from DeletingUserID to NewOwnerID in four tables, logging one line before
    ''' and one line after.
    ''' </summary>
    Private Sub ChangeOwnershipInDB(cnString As String, cnName As String)
        Dim db As SQLServer
        Dim sqls As String = ""


        db = New SQLServer
        db.ConnectionString = cnString

        sqls = ""

        Dim lbItem As New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem

        lbItem.Value = "Changing ownership of files and folders in database: " & cnName & " for the selected user."
        lbCurrentAction.Items.Add(lbItem)

        sqls = "UPDATE BinaryEmailInfo SET Added_by = " & NewOwnerID.ToString & " Where Added_by = " & DeletingUserID
        db.ExecuteNonQuery(sqls)

        sqls = "UPDATE BinaryFileInfo SET Added_by = " & NewOwnerID.ToString & " Where Added_by = " & DeletingUserID
        db.ExecuteNonQuery(sqls)

        sqls = "UPDATE BinaryFilesArchive SET Added_by = " & NewOwnerID.ToString & " Where Added_by = " & DeletingUserID
        db.ExecuteNonQuery(sqls)

        sqls = "UPDATE Categories SET Added_by = " & NewOwnerID.ToString & " Where Added_by = " & DeletingUserID
        db.ExecuteNonQuery(sqls)

        ' A fresh item is created so the first log entry stays as its own line.
        lbItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
        lbItem.Value = "Ownership of files and folders in database: " & cnName & " for the selected user were changed."
        lbCurrentAction.Items.Add(lbItem)
    End Sub

    Private Sub cboUsers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUsers.SelectedIndexChanged
        TransferredToName = cboUsers.SelectedValue
        ' SelectedKey holds the id column, so the conversion yields the user's numeric ID.
        NewOwnerID = CInt(cboUsers.SelectedKey)
    End Sub
End Class
