' Supports drag and drop on the category tree and the database lookups around it. While something
' is dragged over a node, DragFeedback sets the drop effect: files and grid rows get Copy or None
' depending on the user's rights to that category, and a drag already reported as Move sets
' _blnDraggingNode. When the move dialog confirms, the dragged node's id is stored under the
' selected node's id, then the tree and grids are rebuilt and the flag is cleared. Each database
' call picks a VistaDB or SQL Server procedure wrapper from _SQLEdition and adds typed parameters
' one at a time; the two lookup helpers return the first matching id, or 0.
Imports Draterio.Windows.Forms.v1.Common
Imports System.ComponentModel
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Drag and drop events"
#Region "Treeview events"

    ''' <summary>
    ''' Moves the dragged category under the selected one with sp_u_MoveFilesToCategory. Any error
    ''' from the call is shown to the user, and the tree and grids are rebuilt and the drag flag
    ''' cleared whether or not the move happened.
    ''' </summary>
    Private Sub fMoveNodeDialog_MoveNodeClicked() Handles fMoveNodeDialog.MoveNodeClicked
        If _traceIt Then Tracer(Nothing)
        Dim intReturnValue As Integer = 0
        Dim sStoredProcedureName As String = ""
        Dim oStoredProcedures As Object = Nothing
        Dim FileParams As Object = Nothing

        ' VistaDB uses the _gCN connection with VistadbParams, and every other edition uses
        ' _cnSQLServer with SQLdbParams. Both objects are declared As Object and so are late
        ' bound, which means every property and method used below must exist on both wrapper types
        ' or the call fails at run time.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oStoredProcedures = New VistaDBStoredProcs
            oStoredProcedures.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                FileParams = New VistaDBStoredProcs.VistadbParams
            Else
                FileParams = New SQLdbParams
            End If
        Else
            oStoredProcedures = New SQLStoredProcedures
            oStoredProcedures.ConnectionString = _cnSQLServer
            FileParams = New SQLdbParams
        End If
        sStoredProcedureName = "sp_u_MoveFilesToCategory"

        Try
            ' The procedure name is set before any parameter is added. Both parameters are Int32
            ' on VistaDB and SqlDbType.Int on SQL Server.
            oStoredProcedures.StoredProcedureName = sStoredProcedureName
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams.ColumnDataType = DbType.Int32
                Else
                    FileParams.ColumnDataType = SqlDbType.Int
                End If
            Else
                FileParams.ColumnDataType = SqlDbType.Int
            End If
            FileParams.Direction = ParameterDirection.Input
            FileParams.ParamName = "@ParentID"
            FileParams.SourceColumn = "parent_id"
            'new parent = selected node
            FileParams.ColumnDataValue = _SelectedNodePKID
            oStoredProcedures.Add(FileParams)
            ' @NodeID gets its own new parameter object instead of reusing the instance already
            ' passed to Add for @ParentID.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams = New VistaDBStoredProcs.VistadbParams
                Else
                    FileParams = New SQLdbParams
                End If
            Else
                FileParams = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams.ColumnDataType = DbType.Int32
                Else
                    FileParams.ColumnDataType = SqlDbType.Int
                End If
            Else
                FileParams.ColumnDataType = SqlDbType.Int
            End If
            FileParams.Direction = ParameterDirection.Input
            FileParams.ParamName = "@NodeID"
            FileParams.SourceColumn = "id"
            'id = node being dragged
            FileParams.ColumnDataValue = _intNodeDraggingPKID
            oStoredProcedures.Add(FileParams)
            ' For example, with _SelectedNodePKID 5 and _intNodeDraggingPKID 12, the procedure
            ' receives @ParentID = 5 and @NodeID = 12, placing node 12 under node 5.
            oStoredProcedures.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        '********************************************************************************
        'repopulate treeview with categories from database using Stored Procedure
        '********************************************************************************
        PopulateTreeView(0)
        '********************************************************************************
        'update the image and text value for each category and display
        '********************************************************************************
        LoadAllGrids()

        'close the form
        fMoveNodeDialog_CloseClicked()
        ' Cleared last, after the refresh and close, so the next drag starts from a non-dragging
        ' state. DragFeedback sets the flag back to True only when the effect is already Move.
        _blnDraggingNode = False
    End Sub


    ''' <summary>
    ''' Runs while a drag passes over a node and chooses the drop effect from the data formats
    ''' present. File, DataRowView and DataGridViewRow payloads are treated as adding files to the
    ''' node's category. Any other payload, except RenPrivateMessages, is treated as a node drag.
    ''' Exceptions at either level are caught and leave e.Effect as it was.
    ''' </summary>
    Private Sub NlTreeView1_DragFeedback(ByVal sender As Object, ByVal e As Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewDragEventArgs) Handles NlTreeView1.DragFeedback
        If _traceIt Then Tracer(Nothing)
        Try
            ' Or, unlike OrElse, evaluates all three GetDataPresent calls. If any one of them is
            ' true, the category rights branch is taken.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Or e.Data.GetDataPresent(GetType(DataRowView)) Or e.Data.GetDataPresent(GetType(DataGridViewRow)) Then
                Dim ClickedNode As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode
                ClickedNode = e.Node

                Try

                    ' Rights are checked only when _bUseSQLServer is set. Otherwise every file or
                    ' row drop is allowed as Copy.
                    If _bUseSQLServer Then
                        Dim TreeViewInfo As Object = Nothing
                        Dim sResults As String
                        TreeViewInfo = New SQLServer

                        TreeViewInfo.ConnectionString = _cnSQLServer
                        ' Reads added_by for the category whose id is the node key. For example,
                        ' with key 7, added_by 3 and _UserID 3 the result is Copy. With _UserID 4,
                        ' the category_access lookup decides instead.
                        sResults = TreeViewInfo.DBLookUp("added_by", "categories", "id=" & ClickedNode.Key, "")

                        ' A non-numeric result sets no effect, so e.Effect keeps whatever value it
                        ' already had.
                        If IsNumeric(sResults) Then

                            If CInt(sResults) = _UserID Then
                                e.Effect = DragDropEffects.Copy
                            Else
                                ' A user who did not add the category needs a category_access row
                                ' for this category and user whose canAddFiles text is exactly
                                ' "True". Any other text gives None.
                                Dim sRetVal As String = TreeViewInfo.DBLookUp("canAddFiles", "category_access", "categoryid = " & ClickedNode.Key & " and userid=" & _UserID, "")
                                If sRetVal = "True" Then
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            End If
                        End If
                    Else
                        e.Effect = DragDropEffects.Copy
                    End If
                Catch ex As Exception

                End Try
            Else

                ' RenPrivateMessages drags return here, so their effect is left untouched and no
                ' node drag is recorded.
                If e.Data.GetDataPresent("RenPrivateMessages") Then Exit Sub

                Try

                    ' A node drag is recognized only when the control already reports Move. The
                    ' flag set here is later cleared by fMoveNodeDialog_MoveNodeClicked.
                    If e.Effect = DragDropEffects.Move Then
                        _blnDraggingNode = True
                        e.Effect = DragDropEffects.Move
                    End If
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks for a child of iParentNode whose node text equals the last path segment of
    ''' sFolderName, using sp_s_FindNodeByNodeText. Returns the id of the first row found, or 0 when
    ''' there is no row or any step throws.
    ''' </summary>
    Private Function FolderExistsInDatabase(ByVal iParentNode As Integer, ByVal sFolderName As String) As Integer
        If _traceIt Then Tracer(Nothing)
        Dim iReturnValue As Integer = 0
        Try
            Dim oStoredProcedures As Object = Nothing
            Dim FileParams As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oStoredProcedures = New VistaDBStoredProcs
                oStoredProcedures.ConnectionString = _gCN
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams = New VistaDBStoredProcs.VistadbParams
                Else
                    FileParams = New SQLdbParams
                End If
            Else
                oStoredProcedures = New SQLStoredProcedures
                oStoredProcedures.ConnectionString = _cnSQLServer
                FileParams = New SQLdbParams
            End If

            ' Parameters are cleared before the name is set. Then @ParentID (Int32/Int) and
            ' @NodeText (String/VarChar) are added, in that order.
            oStoredProcedures.ClearParams()
            oStoredProcedures.StoredProcedureName = "sp_s_FindNodeByNodeText"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams.ColumnDataType = DbType.Int32
                Else
                    FileParams.ColumnDataType = SqlDbType.Int
                End If
            Else
                FileParams.ColumnDataType = SqlDbType.Int
            End If
            FileParams.Direction = ParameterDirection.Input
            FileParams.ParamName = "@ParentID"
            FileParams.SourceColumn = "parent_id"
            'iParentNode = selected node
            FileParams.ColumnDataValue = iParentNode
            oStoredProcedures.Add(FileParams)
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams = New VistaDBStoredProcs.VistadbParams
                Else
                    FileParams = New SQLdbParams
                End If
            Else
                FileParams = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                FileParams.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams.ColumnDataType = DbType.String
                Else
                    FileParams.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            FileParams.Direction = ParameterDirection.Input
            FileParams.ParamName = "@NodeText"
            FileParams.SourceColumn = "node_text"
            'node text = folder name
            FileParams.ColumnDataValue = IO.Path.GetFileName(sFolderName)
            oStoredProcedures.Add(FileParams)

            ' The procedure's rows are read from the DataSet this call returns, and only its first
            ' table is used.
            Dim ds As DataSet = oStoredProcedures.ExecuteNonQuery
            Dim rw As DataRow
            Dim intRowCount As Integer = 0
            ' The loop exits after the first row, so with several matches the first row's id wins.
            ' With no rows, the result stays 0.
            For Each rw In ds.Tables(0).Rows
                iReturnValue = CInt(rw.Item("id"))
                Exit For
            Next
        Catch ex As Exception

        End Try
        FolderExistsInDatabase = iReturnValue
    End Function
    ''' <summary>
    ''' Requires a selected node. If none is selected, SelectedNode is Nothing and setting its
    ''' properties throws.
    ''' </summary>
    Private Sub SetSignImageOnSelected()
        If _traceIt Then Tracer(Nothing)
        NlTreeView1.SelectedNode.SignImageIndex = 28
        NlTreeView1.SelectedNode.ShowSignImage = True
    End Sub

    ''' <summary>
    ''' Checks sp_s_FileExistsInCategory for a file titled sFileName in category iCategoryID.
    ''' Returns the first match's id, or 0 when nothing is found or the call throws.
    ''' </summary>
    Private Function FileExistsInDatabase(ByVal iCategoryID As Integer, ByVal sFileName As String, Optional ByVal FileCreationDate As Date = Nothing) As Integer
        If _traceIt Then Tracer(Nothing)
        Dim retval As Integer = 0
        Try
            Dim bFound As Boolean
            Dim oStoredProcedures As Object = Nothing
            Dim FileParams As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oStoredProcedures = New VistaDBStoredProcs
                oStoredProcedures.ConnectionString = _gCN
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams = New VistaDBStoredProcs.VistadbParams
                Else
                    FileParams = New SQLdbParams
                End If
            Else
                oStoredProcedures = New SQLStoredProcedures
                oStoredProcedures.ConnectionString = _cnSQLServer
                FileParams = New SQLdbParams
            End If

            ' The parameter order is the reverse of the folder lookup: @FileTitle (String/VarChar)
            ' goes first, then @categoryid (Int32/Int).
            oStoredProcedures.ClearParams()
            oStoredProcedures.StoredProcedureName = "sp_s_FileExistsInCategory"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                FileParams.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams.ColumnDataType = DbType.String
                Else
                    FileParams.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            FileParams.Direction = ParameterDirection.Input
            FileParams.ParamName = "@FileTitle"
            FileParams.SourceColumn = "title"
            ' The title is passed unchanged, unlike the folder lookup, which cuts its value down
            ' to the last path segment.
            FileParams.ColumnDataValue = sFileName
            oStoredProcedures.Add(FileParams)
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams = New VistaDBStoredProcs.VistadbParams
                Else
                    FileParams = New SQLdbParams
                End If
            Else
                FileParams = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    FileParams.ColumnDataType = DbType.Int32
                Else
                    FileParams.ColumnDataType = SqlDbType.Int
                End If
            Else
                FileParams.ColumnDataType = SqlDbType.Int
            End If
            FileParams.Direction = ParameterDirection.Input
            FileParams.ParamName = "@categoryid"
            FileParams.SourceColumn = "CategoryID"
            FileParams.ColumnDataValue = iCategoryID
            oStoredProcedures.Add(FileParams)

            Dim ds As DataSet = oStoredProcedures.ExecuteNonQuery

            bFound = False
            Dim rw As DataRow
            Dim intRowCount As Integer = 0
            ' As in the folder lookup, only the first row's id is returned. For example, rows with
            ' ids 40 and 41 return 40.
            For Each rw In ds.Tables(0).Rows
                bFound = True
                retval = CInt(rw.Item("id"))
                Exit For
            Next
        Catch ex As Exception

        End Try
        FileExistsInDatabase = retval
    End Function

#End Region 'treeview events 
#End Region 'drag and drop events
End Class
