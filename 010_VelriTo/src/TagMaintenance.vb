' Keeps the list of document tags and the links between tags and either a binary file or a binary
' email. On load it binds every tag to the checked list box, then checks the tags already linked
' to the current file or email by reading the link table. Selecting a tag copies its name and key
' into the text box and _TagID, which the delete, save and check handlers then rely on. Checking
' or unchecking a tag writes that link for every ID in SelectedPKIDs, while _bLoadingListBox stops
' those writes during a refill. Each database step picks the VistaDB or SQL Server helper classes
' from _SQLEdition.
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.Common
Public Class TagMaintenance
    ''' <summary>
    ''' Starts True so check events raised before the first load finishes write nothing;
    ''' LoadTagsListBox sets it True again at its start and False only at its end.
    ''' </summary>
    Private _bLoadingListBox As Boolean = True
    ''' <summary>
    ''' Only one of these two IDs is expected to be above zero; the file ID is tested first in both
    ''' loading and check handling, so if both are set the file branch wins.
    ''' </summary>
    Private _BinaryFileID As Integer
    Private _BinaryEmailID As Integer
    ''' <summary>
    ''' Key of the tag last selected in the list; delete and link writes use it, so it must match
    ''' the selection when those run.
    ''' </summary>
    Private _TagID As Integer
    ''' <summary>
    ''' IDs of the files or emails whose links change when a tag is checked; each element is
    ''' enumerated as an Integer. The same change goes to all of them, while the initial check marks
    ''' come only from BinaryFileID or BinaryEmailID.
    ''' </summary>
    Private _SelectedPKIDs As ArrayList

#Region "Events"
    ''' <summary>
    ''' Raised by the close button; the hosting code decides how the view is closed.
    ''' </summary>
    Friend Event CloseClicked()

#End Region

#Region "Properties"
    Friend Property BinaryFileID() As Integer
        Get
            Return _BinaryFileID
        End Get
        Set(ByVal value As Integer)
            _BinaryFileID = value
        End Set
    End Property

    Friend Property BinaryEmailID() As Integer
        Get
            Return _BinaryEmailID
        End Get
        Set(ByVal value As Integer)
            _BinaryEmailID = value
        End Set
    End Property

    Friend Property TagID() As Integer
        Get
            Return _TagID
        End Get
        Set(ByVal value As Integer)
            _TagID = value
        End Set
    End Property

    Friend Property SelectedPKIDs() As ArrayList
        Get
            Return _SelectedPKIDs
        End Get
        Set(ByVal value As ArrayList)
            _SelectedPKIDs = value
        End Set
    End Property

#End Region

#Region "Form Events"
    ''' <summary>
    ''' BinaryFileID or BinaryEmailID should already be set here, because the load reads it to
    ''' choose which link table marks the checks.
    ''' </summary>
    Private Sub TagMaintenance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTagsListBox()
    End Sub
#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

#Region "Methods"
    ''' <summary>
    ''' Rebuilds the list from scratch: it binds all tags, checks the linked ones, then selects the
    ''' first item. It runs on load and again after every delete, insert and rename, so any check
    ''' state the user had is replaced by what the database holds.
    ''' </summary>
    Private Sub LoadTagsListBox()
        _bLoadingListBox = True

        'Load the tags into the Listbox first:
        Dim ds As DataSet
        Dim dt As DataTable

        Dim iFileID As Integer = _BinaryFileID

        Dim dbProcs As Object = Nothing
        Dim dbSQL As Object
        Dim sqlParams As Object = Nothing

        ' VistaDB uses _gCN and its own parameter type, and any other edition uses _cnSQLServer;
        ' this same split repeats before every database call below.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            dbProcs = New VistaDBStoredProcs
            dbProcs.ConnectionString = _gCN
            sqlParams = New VistaDBStoredProcs.VistadbParams
        Else
            dbProcs = New SQLStoredProcedures
            dbProcs.ConnectionString = _cnSQLServer
            sqlParams = New SQLdbParams
        End If

        dbProcs.StoredProcedureName = "sp_sa_Tags"
        dt = dbProcs.GetDataTable

        lbTags.DataSource = dt
        ' Key carries the numeric tag id that is matched against TagID in the link rows, while the
        ' value shown and returned by SelectedValue is the tag name.
        lbTags.KeyMember = "id"
        lbTags.ValueMember = "TagName"

        dbSQL = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            dbSQL = New VistaDBSQLText
            dbSQL.ConnectionString = _gCN
        Else
            dbSQL = New SQLServer
            dbSQL.ConnectionString = _cnSQLServer
        End If
        ds = Nothing

        ' When neither ID is above zero, ds stays Nothing, so the check loop below expects one of
        ' the two to be set.
        If _BinaryFileID > 0 Then
            ds = dbSQL.GetDataSet("Select * From TagsToBinaryFiles Where BinaryFileID = " & _BinaryFileID)
        ElseIf _BinaryEmailID > 0 Then
            ds = dbSQL.GetDataSet("Select * From TagsToBinaryEmails Where BinaryEmailID = " & _BinaryEmailID)
        End If

        'now, let's go through each associated tag record and check those items that are being associated with that document:
        Dim iIDOfItem As Integer
        Dim dr As DataRow
        Dim eli As ELListBoxItem
        ' For each link row the inner loop scans the list until a key matches, checks that item
        ' and stops scanning. Example: link rows with TagID 3 and 7 against items keyed 1, 3 and 7
        ' leave items 3 and 7 checked and 1 unchecked; a TagID with no matching item is passed
        ' over.
        For Each dr In ds.Tables(0).Rows
            iIDOfItem = CInt(dr("TagID"))
            For Each eli In lbTags.Items
                If eli.Key = iIDOfItem Then
                    eli.CheckState = CheckState.Checked
                    Exit For
                End If
            Next
        Next

        ' Selecting the first item sets a current tag, so the text box and _TagID refer to a real
        ' item after every reload.
        If lbTags.Items.Count > 0 Then
            lbTags.SelectedIndex = 0
        End If

        ' Cleared only after the checks and the selection are made, so from here on each user
        ' check change is written to the database.
        _bLoadingListBox = False

    End Sub
#End Region

    ''' <summary>
    ''' The name goes into both Text and Tag; a non-empty Tag tells the save handler that an
    ''' existing tag is being renamed rather than a new one added.
    ''' </summary>
    Private Sub lbTags_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTags.SelectedIndexChanged
        txtTagName.Text = lbTags.SelectedValue
        txtTagName.Tag = lbTags.SelectedValue
        _TagID = lbTags.SelectedKey
    End Sub

    Private Sub lbTags_HeaderButtonClick(ByVal sender As Object, ByVal e As Draterio.Windows.Forms.v1.Common.HeaderButtonClickEventArgs) Handles lbTags.HeaderButtonClick
        ' Clearing Tag as well as Text marks the next save as an insert instead of a rename.
        If e.HeaderButton.Name = "btnAddNew" Then
            'make the tag textbox empty so they will be able to type a new tag:
            txtTagName.Text = ""
            txtTagName.Tag = ""
            txtTagName.Focus()

        ElseIf e.HeaderButton.Name = "btnDelete" Then
            ' On Yes the tag whose key is in _TagID is deleted; on No nothing is touched.
            If MsgBox("Are you certain you want to delete the selected Document Tag?" & vbCrLf & _
                      "This Document Tag will be removed from all other documents using this document tag.", MsgBoxStyle.YesNo, "Warning!") = vbYes Then
                Dim dbProcs As Object = Nothing
                Dim sqlParams As Object = Nothing

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    dbProcs = New VistaDBStoredProcs
                    dbProcs.ConnectionString = _gCN
                    sqlParams = New VistaDBStoredProcs.VistadbParams

                Else
                    dbProcs = New SQLStoredProcedures
                    dbProcs.ConnectionString = _cnSQLServer
                    sqlParams = New SQLdbParams
                End If
                dbProcs.StoredProcedureName = "sp_d_Tag"

                ' VistaDB parameters take a DbType and SQL Server parameters a SqlDbType, so the
                ' type of each parameter is set per edition.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Int32
                Else
                    sqlParams.ColumnDataType = SqlDbType.Int
                End If

                sqlParams.Direction = ParameterDirection.Input
                sqlParams.ParamName = "@id"
                sqlParams.SourceColumn = "TagID"
                sqlParams.ColumnDataValue = _TagID

                ' After the delete runs the list is reloaded so the removed tag disappears and the
                ' selection moves to the first remaining item.
                dbProcs.Add(sqlParams)
                dbProcs.ExecuteNonQuery()

                'now refresh the list:
                LoadTagsListBox()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the link change for the selected item's check state and _TagID to every ID in
    ''' SelectedPKIDs, using the file procedure or the email procedure.
    ''' </summary>
    Private Sub lbTags_CheckedItemsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTags.CheckedItemsChanged
        ' Ignored while LoadTagsListBox is binding and checking items, so restoring saved links
        ' does not write them back.
        If _bLoadingListBox = True Then
            Exit Sub
        End If

        If _BinaryFileID > 0 Then
            'user is working with Binary Files:
            Dim i As Integer
            ' One stored procedure call per ID. Example: SelectedPKIDs holding 12 and 15 with
            ' _TagID 4 checked gives two calls, (12, 4, checked) and (15, 4, checked).
            For Each i In _SelectedPKIDs
                Dim dbProcs As Object = Nothing
                Dim sqlParams As Object = Nothing

                ' Fresh helper and parameter objects are built on each pass, so no parameters
                ' carry over from the previous ID.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    dbProcs = New VistaDBStoredProcs
                    dbProcs.ConnectionString = _gCN
                    sqlParams = New VistaDBStoredProcs.VistadbParams

                Else
                    dbProcs = New SQLStoredProcedures
                    dbProcs.ConnectionString = _cnSQLServer
                    sqlParams = New SQLdbParams
                End If

                Dim iIndex As Integer = 0

                dbProcs.StoredProcedureName = "sp_AddEdit_Tag"

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Int32
                Else
                    sqlParams.ColumnDataType = SqlDbType.Int
                End If

                sqlParams.Direction = ParameterDirection.Input
                sqlParams.ParamName = "@BinaryFileID"
                sqlParams.SourceColumn = "BinaryFileID"
                sqlParams.ColumnDataValue = i
                dbProcs.Add(sqlParams)

                ' A new parameter object is created before each further parameter, so each Add
                ' receives its own object.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams = New VistaDBStoredProcs.VistadbParams
                Else
                    sqlParams = New SQLdbParams
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Int32
                Else
                    sqlParams.ColumnDataType = SqlDbType.Int
                End If

                sqlParams.Direction = ParameterDirection.Input
                sqlParams.ParamName = "@TagID"
                sqlParams.SourceColumn = "TagID"
                sqlParams.ColumnDataValue = _TagID
                dbProcs.Add(sqlParams)

                'this one is for the NewPKID which is an output parameter:
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams = New VistaDBStoredProcs.VistadbParams
                Else
                    sqlParams = New SQLdbParams
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Int32
                Else
                    sqlParams.ColumnDataType = SqlDbType.Int
                End If

                ' @NewPKID is sent as output and seeded with the current ID; its returned value is
                ' not read afterwards.
                sqlParams.Direction = ParameterDirection.Output
                sqlParams.ParamName = "@NewPKID"
                sqlParams.SourceColumn = "id"
                sqlParams.ColumnDataValue = i
                dbProcs.Add(sqlParams)

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams = New VistaDBStoredProcs.VistadbParams
                Else
                    sqlParams = New SQLdbParams
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Boolean
                Else
                    sqlParams.ColumnDataType = SqlDbType.Bit
                End If

                sqlParams.Direction = ParameterDirection.Input
                sqlParams.ParamName = "@isChecked"
                sqlParams.SourceColumn = "isChecked"
                ' CheckState.Unchecked is 0 and CheckState.Checked is 1, lining up with false and
                ' true of the bit or Boolean parameter.
                sqlParams.ColumnDataValue = lbTags.SelectedItem.CheckState
                dbProcs.Add(sqlParams)

                dbProcs.ExecuteNonQuery()
            Next

        ElseIf _BinaryEmailID > 0 Then
            'User is working with Binary Emails:
            Dim i As Integer
            ' Same steps as the file branch, but through sp_AddEdit_EmailTag with @BinaryEmailID
            ' holding each ID.
            For Each i In _SelectedPKIDs
                Dim dbProcs As Object = Nothing
                Dim sqlParams As Object = Nothing

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    dbProcs = New VistaDBStoredProcs
                    dbProcs.ConnectionString = _gCN
                    sqlParams = New VistaDBStoredProcs.VistadbParams

                Else
                    dbProcs = New SQLStoredProcedures
                    dbProcs.ConnectionString = _cnSQLServer
                    sqlParams = New SQLdbParams
                End If

                Dim iIndex As Integer = 0

                dbProcs.StoredProcedureName = "sp_AddEdit_EmailTag"

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Int32
                Else
                    sqlParams.ColumnDataType = SqlDbType.Int
                End If

                sqlParams.Direction = ParameterDirection.Input
                sqlParams.ParamName = "@BinaryEmailID"
                sqlParams.SourceColumn = "BinaryEmailID"
                sqlParams.ColumnDataValue = i
                dbProcs.Add(sqlParams)

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams = New VistaDBStoredProcs.VistadbParams
                Else
                    sqlParams = New SQLdbParams
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Int32
                Else
                    sqlParams.ColumnDataType = SqlDbType.Int
                End If

                sqlParams.Direction = ParameterDirection.Input
                sqlParams.ParamName = "@TagID"
                sqlParams.SourceColumn = "TagID"
                sqlParams.ColumnDataValue = _TagID
                dbProcs.Add(sqlParams)

                'this one is for the NewPKID which is an output parameter:
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams = New VistaDBStoredProcs.VistadbParams
                Else
                    sqlParams = New SQLdbParams
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Int32
                Else
                    sqlParams.ColumnDataType = SqlDbType.Int
                End If

                ' As in the file branch, the output value is seeded with the ID and not read after
                ' the call.
                sqlParams.Direction = ParameterDirection.Output
                sqlParams.ParamName = "@NewPKID"
                sqlParams.SourceColumn = "id"
                sqlParams.ColumnDataValue = i
                dbProcs.Add(sqlParams)

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams = New VistaDBStoredProcs.VistadbParams
                Else
                    sqlParams = New SQLdbParams
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sqlParams.ColumnDataType = DbType.Boolean
                Else
                    sqlParams.ColumnDataType = SqlDbType.Bit
                End If

                sqlParams.Direction = ParameterDirection.Input
                sqlParams.ParamName = "@isChecked"
                sqlParams.SourceColumn = "isChecked"
                sqlParams.ColumnDataValue = lbTags.SelectedItem.CheckState
                dbProcs.Add(sqlParams)

                dbProcs.ExecuteNonQuery()
            Next

        End If

    End Sub

    ''' <summary>
    ''' Turns the save button on or off only for a new tag (Tag empty). Example: Text "Invoices"
    ''' with Tag "" enables it, Text "" with Tag "" disables it, and any text with a non-empty Tag
    ''' leaves the button as it was.
    ''' </summary>
    Private Sub txtTagName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTagName.TextChanged
        If txtTagName.Text = "" And txtTagName.Tag = "" Then
            btnSaveTag.Enabled = False
        ElseIf Not txtTagName.Text = "" And txtTagName.Tag = "" Then
            btnSaveTag.Enabled = True
        End If

        'updating tags is based off of ID (not tag name) becuase tag 
        'names can be changed as well.
    End Sub

    ''' <summary>
    ''' Looks up the typed name among existing tags first; with no match it inserts a new tag when
    ''' Tag is empty or renames the selected tag when Tag is set, and with a match it does nothing.
    ''' </summary>
    Private Sub btnSaveTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTag.Click
        Dim dbProcs As Object = Nothing
        Dim dbSQL As Object
        Dim sqlParams As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            dbProcs = New VistaDBStoredProcs
            dbProcs.ConnectionString = _gCN
            sqlParams = New VistaDBStoredProcs.VistadbParams

        Else
            dbProcs = New SQLStoredProcedures
            dbProcs.ConnectionString = _cnSQLServer
            sqlParams = New SQLdbParams
        End If

        dbSQL = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            dbSQL = New VistaDBSQLText
            dbSQL.ConnectionString = _gCN
        Else
            dbSQL = New SQLServer
            dbSQL.ConnectionString = _cnSQLServer
        End If

        Dim sTagName As String
        ' The lookup returns the id of a tag whose name equals the typed text, or "" when there is
        ' none, so sTagName holds an id, not a name. Quotes are doubled so text such as "Client's
        ' files" stays inside the SQL string literal.
        sTagName = dbSQL.DBLookup("id", "Tags", "TagName='" & Replace(txtTagName.Text, "'", "''") & "'", "")

        ' An empty result means no tag already has this name. Example: typing a name that already
        ' exists finds its id, both branches are skipped, and no duplicate is inserted or renamed
        ' into.
        If sTagName.Length = 0 And txtTagName.Tag = "" Then
            'This tag is not already in the database
            'user wants to save a new tag:
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams = New VistaDBStoredProcs.VistadbParams
            Else
                sqlParams = New SQLdbParams
            End If

            Dim iIndex As Integer
            iIndex = 0

            ' sp_i_Tags takes the name as input and returns the new key in @TagPKID, seeded with
            ' iIndex; the key is not read, and the reload below shows the new tag instead.
            dbProcs.StoredProcedureName = "sp_i_Tags"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams.ColumnDataType = DbType.String
            Else
                sqlParams.ColumnDataType = SqlDbType.VarChar
            End If

            sqlParams.Direction = ParameterDirection.Input
            sqlParams.ParamName = "@TagName"
            sqlParams.SourceColumn = "TagName"
            sqlParams.ColumnDataValue = txtTagName.Text
            dbProcs.Add(sqlParams)

            'this one is for the NewPKID which is an output parameter:
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams = New VistaDBStoredProcs.VistadbParams
            Else
                sqlParams = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams.ColumnDataType = DbType.Int32
            Else
                sqlParams.ColumnDataType = SqlDbType.Int
            End If

            sqlParams.Direction = ParameterDirection.Output
            sqlParams.ParamName = "@TagPKID"
            sqlParams.SourceColumn = "id"
            sqlParams.ColumnDataValue = iIndex
            dbProcs.Add(sqlParams)

            dbProcs.ExecuteNonQuery()

            'refresh the list:
            LoadTagsListBox()

        ElseIf sTagName.Length = 0 And txtTagName.Tag <> "" Then
            'this is a tag that was previously saved in the database, 
            'let's update the tag name:
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams = New VistaDBStoredProcs.VistadbParams
            Else
                sqlParams = New SQLdbParams
            End If

            Dim iIndex As Integer
            iIndex = 0
            ' The rename goes by key, so the tag keeps its links and its id while only the name
            ' changes.
            dbProcs.StoredProcedureName = "sp_u_Tag"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams.ColumnDataType = DbType.String
            Else
                sqlParams.ColumnDataType = SqlDbType.VarChar
            End If

            sqlParams.Direction = ParameterDirection.Input
            sqlParams.ParamName = "@TagName"
            sqlParams.SourceColumn = "TagName"
            sqlParams.ColumnDataValue = txtTagName.Text
            dbProcs.Add(sqlParams)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams = New VistaDBStoredProcs.VistadbParams
            Else
                sqlParams = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlParams.ColumnDataType = DbType.Int32
            Else
                sqlParams.ColumnDataType = SqlDbType.Int
            End If

            sqlParams.Direction = ParameterDirection.Input
            sqlParams.ParamName = "@TagID"
            sqlParams.SourceColumn = "id"
            ' The key comes straight from the list's current selection, which is the same item
            ' whose name was copied into Tag when it was selected.
            sqlParams.ColumnDataValue = lbTags.SelectedKey
            dbProcs.Add(sqlParams)

            ' After the rename runs the list is reloaded; the new name then appears and the first
            ' item becomes selected again.
            dbProcs.ExecuteNonQuery()

            'refresh the list:
            LoadTagsListBox()
        End If

    End Sub

End Class
