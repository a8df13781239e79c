' Adds and deletes folder nodes in the form's navigation tree and keeps the matching category rows
' in the database in step. Both methods pick a stored-procedure wrapper and parameter type at run
' time from _SQLEdition (VistaDB or SQL Server) and drive them through late-bound Object
' variables, which Option Strict Off permits. AddSubNode inserts a row under the selected node and
' adds a tree node only once the database returns a positive ID. DeleteNode walks the selected
' node's descendants to delete their documents and categories, flags the selected category, then
' rebuilds the tree and grids from the database.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VelriTo.VistaDBStoredProcs

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Private Subs"

    ''' <summary>
    ''' Inserts a child named "New Folder" under the selected tree node and mirrors it in the tree.
    ''' Any failure, including having no selected node, leaves the tree untouched because iID ends
    ''' at 0.
    ''' </summary>
    Private Sub AddSubNode()

        If _traceIt = True Then Tracer(Nothing)

        ' Declared as Object so the same property and method calls work on either the VistaDB or
        ' the SQL Server wrapper, resolved at run time.
        Dim obj As Object = Nothing
        Dim oPA As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            obj = New VistaDBStoredProcs
            obj.ConnectionString = _gCN
            oPA = New VistaDBStoredProcs.VistadbParams
        Else
            obj = New SQLStoredProcedures
            obj.ConnectionString = _cnSQLServer
            oPA = New SQLdbParams
        End If

        Dim iID As Integer = 0
        Dim keyRet As String = ""
        Dim sNewNodeText As String = "New Folder"
        Dim newNode As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode

        Dim iParentID As Integer = 0
        Dim bAddedByUserID As Boolean = True

        '------------------------------------------------------------------------------
        ' add subnode
        '------------------------------------------------------------------------------
        Try
            ' A Nothing SelectedNode throws here and is caught below, so no insert is attempted.
            iParentID = NlTreeView1.SelectedNode.Key
            ' iID carries the parent key into @ParentNodeID and is later overwritten by the new
            ' row's ID.
            iID = iParentID
            '-----------------------------------------------------------------------------
            ' add node to database with a parent id so we know which node it belongs under
            '-----------------------------------------------------------------------------

            obj.StoredProcedureName = "sp_i_SubNode"
            obj.ClearParams()

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA.ColumnDataType = DbType.Int32
            Else
                oPA.ColumnDataType = SqlDbType.Int
            End If
            ' The new key is not read back from this parameter object; it comes from
            ' ExecuteQuery's result list below.
            oPA.Direction = ParameterDirection.Output
            oPA.ParamName = "@ID"
            oPA.SourceColumn = "id"
            oPA.ColumnDataValue = 0
            obj.Add(oPA)

            ' A fresh parameter object is created for each parameter, so each one added to obj is
            ' a separate instance.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA = New VistaDBStoredProcs.VistadbParams
            Else
                oPA = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA.ColumnDataType = DbType.Int32
            Else
                oPA.ColumnDataType = SqlDbType.Int
            End If
            oPA.Direction = ParameterDirection.Input
            oPA.ParamName = "@ParentNodeID"
            oPA.SourceColumn = "parent_id"
            oPA.ColumnDataValue = iID
            obj.Add(oPA)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA = New VistaDBStoredProcs.VistadbParams
            Else
                oPA = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA.ColumnDataType = DbType.String
            Else
                oPA.ColumnDataType = SqlDbType.VarChar
            End If

            oPA.Direction = ParameterDirection.Input
            oPA.ParamName = "@NodeText"
            oPA.SourceColumn = "node_text"
            ' Single quotes in the text are doubled before it is passed; the fixed text here
            ' contains none, so it is unchanged.
            oPA.ColumnDataValue = Replace(sNewNodeText, "'", "''")
            obj.Add(oPA)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA = New VistaDBStoredProcs.VistadbParams
            Else
                oPA = New SQLdbParams
            End If


            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA.ColumnDataType = DbType.Int32
            Else
                oPA.ColumnDataType = SqlDbType.Int
            End If
            oPA.Direction = ParameterDirection.Input
            oPA.ParamName = "@NodeImageIndex"
            oPA.SourceColumn = "node_image_index"
            oPA.ColumnDataValue = _DefaultIconForSubNode
            obj.Add(oPA)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA = New VistaDBStoredProcs.VistadbParams
            Else
                oPA = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA.ColumnDataType = DbType.Int32
            Else
                oPA.ColumnDataType = SqlDbType.Int
            End If
            oPA.Direction = ParameterDirection.Input
            oPA.ParamName = "@UserID"
            oPA.SourceColumn = "added_by"
            oPA.ColumnDataValue = _UserID
            obj.Add(oPA)
            Dim o As ArrayList = obj.ExecuteQuery
            ' The first result entry is expected as text of the form id=<number>; for example
            ' "id=42" becomes "42" and then 42. A missing entry or non-numeric text throws and is
            ' caught.
            keyRet = CStr(o(0))
            keyRet = Replace(keyRet, "id=", "", 1, -1)
            iID = CInt(keyRet)
        Catch ex As Exception
            ' Zero marks failure, so the check below skips adding a tree node.
            iID = 0
        End Try
        If iID > 0 Then
            ' The tree node takes the database key, so later deletes that read Key refer to the
            ' same row.
            newNode.Key = iID
            newNode.Text = sNewNodeText
            newNode.Image = TreeView_ImageList.Images(_DefaultIconForSubNode)
            newNode.ShowCheck = False
            NlTreeView1.SelectedNode.Nodes.Add(newNode)
            NlTreeView1.SelectedNode = newNode
            ElLabel3.Text = NlTreeView1.SelectedNode.Text
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected node and everything beneath it while showing progress in
    ''' fDeleteNodeDialog. It then rebuilds the tree and grids from the database whether or not the
    ''' deletion succeeded.
    ''' </summary>
    Private Sub DeleteNode()

        '---------------------------------------------------------------------------
        ' Delete selected node
        '---------------------------------------------------------------------------
        If _traceIt = True Then Tracer(Nothing)
        Dim obj As Object = Nothing
        Dim oPA As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            obj = New VistaDBStoredProcs
            obj.ConnectionString = _gCN
            oPA = New VistaDBStoredProcs.VistadbParams
        Else
            obj = New SQLStoredProcedures
            obj.ConnectionString = _cnSQLServer
            oPA = New SQLdbParams
        End If
        Try
            Dim keyList As String = ""
            Dim szKey As String = ""
            Dim ssQL As String = ""
            Dim retDS As DataSet
            Dim curNode As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode
            curNode = NlTreeView1.SelectedNode
            ' The selected node's key is the @ParentID for the category lookup on every outer pass
            ' and the @ID passed to sp_u_CategorySetDeleted.
            Dim iParentID As Integer = CInt(curNode.Key)
            Dim counter As Integer
            For Each key As Object In curNode.Nodes.RecursiveKeys
                szKey = CStr(key)
                '--------------------------------------------------
                ' Don't need to do this but we can build a list
                '--------------------------------------------------
                keyList &= szKey.ToString & ","
            Next
            ' The close button is disabled and the form repainted before the long-running loop
            ' starts.
            fDeleteNodeDialog.btnClose.Enabled = False
            Me.Refresh()
            ' With no descendants the loop below does not run, so Maximum is set to 1 only to keep
            ' a valid range. Otherwise Maximum equals the descendant count; for example, three
            ' descendant keys step Value through 1, 2 and 3.
            If curNode.Nodes.RecursiveKeys.Count = 0 Then
                fDeleteNodeDialog.packProgressBar.Maximum = 1
            Else
                fDeleteNodeDialog.packProgressBar.Animate = False
                fDeleteNodeDialog.packProgressBar.Value = 0
                fDeleteNodeDialog.packProgressBar.Minimum = 0
                fDeleteNodeDialog.packProgressBar.Maximum = curNode.Nodes.RecursiveKeys.Count
            End If
            counter = 0
            For Each key As Object In curNode.Nodes.RecursiveKeys
                szKey = CStr(key)
                ' The bound check keeps Value from going past Maximum.
                If fDeleteNodeDialog.packProgressBar.Value + 1 <= fDeleteNodeDialog.packProgressBar.Maximum Then
                    fDeleteNodeDialog.packProgressBar.Value += 1
                End If
                ' DoEvents lets the dialog repaint between deletions; other queued UI events can
                ' also run mid-loop.
                Application.DoEvents()
                DeleteDocumentsUnderNode(CInt(szKey))
                obj.ClearParams()

                obj.StoredProcedureName = "sp_s_GetCategoriesForParentID"

                ' On the first pass oPA is the object created at the top of the method; on later
                ' passes it is the last object created in the inner loop, and its properties are
                ' overwritten.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oPA.ColumnDataType = DbType.Int32
                Else
                    oPA.ColumnDataType = SqlDbType.Int
                End If
                oPA.Direction = ParameterDirection.Input
                oPA.ParamName = "@ParentID"
                oPA.SourceColumn = "parent_id"
                oPA.ColumnDataValue = iParentID
                obj.Add(oPA)

                ' The lookup passes the selected node's key, not the current descendant key, and
                ' its first table supplies the category rows handled below.
                retDS = obj.ExecuteNonQuery
                For Each r As DataRow In retDS.Tables(0).Rows
                    ' Each returned category has its documents deleted and then a lookup run with
                    ' its own ID; that lookup's result is not used.
                    Dim iDeleteKey As Integer = r.Item("id")
                    '-------------------------------------------------------
                    ' Build a list of documents to delete (directory)
                    '-------------------------------------------------------
                    DeleteDocumentsUnderNode(iDeleteKey)
                    obj.ClearParams()

                    obj.StoredProcedureName = "sp_s_GetCategoriesForParentID"

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        oPA = New VistaDBStoredProcs.VistadbParams
                    Else
                        oPA = New SQLdbParams
                    End If

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        oPA.ColumnDataType = DbType.Int32
                    Else
                        oPA.ColumnDataType = SqlDbType.Int
                    End If
                    oPA.Direction = ParameterDirection.Input
                    oPA.ParamName = "@ParentID"
                    oPA.SourceColumn = "parent_id"
                    oPA.ColumnDataValue = iDeleteKey
                    obj.Add(oPA)


                    obj.ExecuteNonQuery()
                Next
            Next
            ' The selected node's own documents are deleted last, after every descendant has been
            ' processed.
            DeleteDocumentsUnderNode(iParentID)
            obj.ClearParams()
            ' Only the selected node's key is passed to this procedure.
            obj.StoredProcedureName = "sp_u_CategorySetDeleted"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA = New VistaDBStoredProcs.VistadbParams
            Else
                oPA = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oPA.ColumnDataType = DbType.Int32
            Else
                oPA.ColumnDataType = SqlDbType.Int
            End If
            oPA.Direction = ParameterDirection.Input
            oPA.ParamName = "@ID"
            oPA.SourceColumn = "id"
            oPA.ColumnDataValue = iParentID
            obj.Add(oPA)
            obj.ExecuteNonQuery()

            '-------------------------------------------------------------------------
            ' Remove selected node from treeview
            '-------------------------------------------------------------------------
            If Not curNode.ParentNode Is Nothing Then
                ' A root node has no ParentNode and sits in the tree's own Nodes collection, so
                ' the Else branch removes it from there.
                curNode.ParentNode.Nodes.Remove(curNode)
            Else
                NlTreeView1.Nodes.Remove(curNode)
            End If
            ' Selection moves to the first root node, or to Nothing when the tree is empty.
            If NlTreeView1.Nodes.Count > 0 Then
                NlTreeView1.SelectedNode = NlTreeView1.Nodes(0)
            Else
                NlTreeView1.SelectedNode = Nothing
            End If
            counter = counter + 1
        Catch ex As Exception
            ' Any failure skips the remaining steps, including removal from the tree, but the
            ' cleanup after the Try still runs.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
        ' Runs on both success and failure. The tree is reloaded from root 0, so it shows what the
        ' database holds even if the removal above was skipped.
        fDeleteNodeDialog.packProgressBar.Value = 0
        fProgressStatus.CancelButtonVisible = True
        ElModalBox1.Close()
        PopulateTreeView(0)
        LoadAllGrids()
    End Sub
#End Region

End Class
