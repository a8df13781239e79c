' Handles the tree view's menu actions on the main form: saving a new icon for the selected node,
' expanding and collapsing nodes, downloading a folder node's files to disk, and adding a new
' top-level folder. The two database methods choose a stored-procedure runner and a parameter
' class from _SQLEdition. VistaDB uses _gCN and DbType values; any other edition uses _cnSQLServer
' and SqlDbType values. Parameters are then filled one object at a time and added in order before
' the call runs. Each method catches its own exceptions: some show the message, the expand
' handlers drop it silently, and the collapse handlers only resume painting.
Imports Draterio.Windows.Forms.v1
Imports Draterio.Windows.Forms.v1.EntryLib

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the icon chosen in fTreeViewImageSelection for the selected node by calling
    ''' sp_u_NodeImage with the node key and the image key. A node must be selected: with none, the
    ''' first access to SelectedNode throws, the restore in the catch is skipped by its null check,
    ''' and only the message is shown.
    ''' </summary>
    Private Sub NodeImageUpdate()

        If _traceIt Then Tracer("NodeImageUpdate()")

        Dim pStoredProcedures As Object = Nothing

        Dim pDBParameters As Object = Nothing

        ' The runner and the parameter class are chosen together so they target the same backend,
        ' each with its own connection string.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            pStoredProcedures = New VistaDBStoredProcs
            pStoredProcedures.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                pDBParameters = New VistaDBStoredProcs.VistadbParams
            Else
                pDBParameters = New SQLdbParams
            End If
        Else
            pStoredProcedures = New SQLStoredProcedures
            pStoredProcedures.ConnectionString = _cnSQLServer
            pDBParameters = New SQLdbParams
        End If

        Dim index As Integer
        Dim value, m_baseDirectory As String
        Dim iSignImageIndex As Integer
        Dim oOldImage As Object = Nothing

        Try
            ' The icon changes on screen before the database call. If the call fails, the old
            ' icon is put back and the error is shown.
            oOldImage = NlTreeView1.SelectedNode.Image
            NlTreeView1.SelectedNode.Image = TreeView_ImageList.Images(fTreeViewImageSelection.ImageKey)
            m_baseDirectory = ""
            value = NlTreeView1.SelectedNode.Text
            ' The node key must convert to an integer. Otherwise CInt throws, the catch reports
            ' it, and nothing is written.
            index = CInt(NlTreeView1.SelectedNode.Key)
            iSignImageIndex = 0

            pStoredProcedures.StoredProcedureName = "sp_u_NodeImage"
            pStoredProcedures.ClearParams()

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters.ColumnDataType = DbType.Int32
                Else
                    pDBParameters.ColumnDataType = SqlDbType.Int
                End If
            Else
                pDBParameters.ColumnDataType = SqlDbType.Int
            End If
            pDBParameters.Direction = ParameterDirection.Input
            pDBParameters.ParamName = "@NodeID"
            pDBParameters.SourceColumn = "id"
            pDBParameters.ColumnDataValue = index
            pStoredProcedures.Add(pDBParameters)

            ' Each parameter gets a new object before its fields are set, because the previous
            ' object has already been handed to Add.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters = New VistaDBStoredProcs.VistadbParams
                Else
                    pDBParameters = New SQLdbParams
                End If
            Else
                pDBParameters = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters.ColumnDataType = DbType.Int32
                Else
                    pDBParameters.ColumnDataType = SqlDbType.Int
                End If
            Else
                pDBParameters.ColumnDataType = SqlDbType.Int
            End If
            pDBParameters.Direction = ParameterDirection.Input
            pDBParameters.ParamName = "@SignImageIndex"
            pDBParameters.SourceColumn = "node_image_index"
            ' The value is the same ImageKey that picked the new on-screen icon, so the screen and
            ' the database agree when the call succeeds.
            pDBParameters.ColumnDataValue = fTreeViewImageSelection.ImageKey
            pStoredProcedures.Add(pDBParameters)


            ' Any exception from the call goes to the catch below, which puts the previous icon
            ' back on the node.
            pStoredProcedures.ExecuteNonQuery()

        Catch ex As Exception
            If NlTreeView1.SelectedNode IsNot Nothing Then NlTreeView1.SelectedNode.Image = oOldImage
            MessageBox.Show(Me, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Expands every node in the tree. BeginUpdate and EndUpdate hold repainting until the whole
    ''' tree is open, so it redraws once. Exceptions are discarded, so a failure shows no message.
    ''' </summary>
    Private Sub ExpandAllNodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllNodesToolStripMenuItem.Click

        If _traceIt Then Tracer("ExpandAllNodesToolStripMenuItem_Click()")

        Try
            NlTreeView1.BeginUpdate()
            NlTreeView1.ExpandAll()
            NlTreeView1.EndUpdate()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Expands only the selected node's subtree. With nothing selected, EndUpdate is still called
    ''' before leaving, so the tree does not stay suspended. DoEvents lets pending paint messages
    ''' run before the handler returns.
    ''' </summary>
    Private Sub ExpandNodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandNodeToolStripMenuItem.Click

        If _traceIt Then Tracer("ExpandNodeToolStripMenuItem_Click()")

        Try
            NlTreeView1.BeginUpdate()
            If NlTreeView1.SelectedNode Is Nothing Then
                NlTreeView1.EndUpdate()
                Exit Sub
            End If
            NlTreeView1.SelectedNode.ExpandAll()
            NlTreeView1.EndUpdate()
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Collapses the whole tree. With no selection, the first root node is selected first. On an
    ''' empty tree, Nodes(0) throws, and the catch calls EndUpdate so the tree paints again.
    ''' </summary>
    Private Sub ContractNodesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContractNodesToolStripMenuItem.Click

        If _traceIt Then Tracer("ContractNodesToolStripMenuItem_Click()")

        Try
            NlTreeView1.BeginUpdate()
            If NlTreeView1.SelectedNode Is Nothing Then
                NlTreeView1.SelectedNode = NlTreeView1.Nodes(0)
            End If
            NlTreeView1.CollapseAll()
            NlTreeView1.EndUpdate()

        Catch ex As Exception
            NlTreeView1.EndUpdate()

        End Try

    End Sub

    ''' <summary>
    ''' Collapses only the selected node's subtree, using the same first-root fallback and the same
    ''' EndUpdate recovery as the whole-tree collapse.
    ''' </summary>
    Private Sub CollapseSelectedFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseSelectedFolderToolStripMenuItem.Click

        If _traceIt Then Tracer("CollapseSelectedFolderToolStripMenuItem_Click()")

        Try
            NlTreeView1.BeginUpdate()
            If NlTreeView1.SelectedNode Is Nothing Then
                NlTreeView1.SelectedNode = NlTreeView1.Nodes(0)
            End If
            NlTreeView1.SelectedNode.CollapseAll()
            NlTreeView1.EndUpdate()

        Catch ex As Exception
            NlTreeView1.EndUpdate()

        End Try

    End Sub

    ''' <summary>
    ''' Copies the selected folder node and its direct children to disk under a directory the user
    ''' picks. The files for each node are gathered into lbNodeFileDownload and written by
    ''' DownloadNodeFiles. Deeper levels are passed to GetAllChildren.
    ''' </summary>
    Private Sub DownloadFolderContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadFolderContentsToolStripMenuItem.Click

        If _traceIt Then Tracer("DownloadFolderContentsToolStripMenuItem_Click()")

        Try

            Dim xds As SaveFileDialog = New SaveFileDialog

            ' lbNodeFileDownload collects the entries that DownloadNodeFiles reads. Clearing it
            ' first means entries from an earlier download are not written again.
            lbNodeFileDownload.Items.Clear()

            Dim oFolderBrowser As New Windows.Forms.FolderBrowserDialog

            ' The dialog result is not checked. On cancel, SelectedPath stays as it was, and only
            ' the length test below decides whether any work is done.
            oFolderBrowser.ShowDialog()

            _DownloadDirectory = oFolderBrowser.SelectedPath

            ElModalBox1.Show(Me, fProgressStatus)

            ' This needs a selected node. Without one the exception is reported, and Finally
            ' still closes the progress box.
            fProgressStatus.ProgressMajorMax = NlTreeView1.SelectedNode.Nodes.RecursiveCount
            fProgressStatus.CurrentActionText = "Preparing to extract files..."
            fProgressStatus.AnimationOff()
            Me.Refresh()

            ' An empty path skips all folder creation and downloading. The progress box is still
            ' shown and then closed by Finally.
            If _DownloadDirectory.Length > 0 Then

                fProgressStatus.CurrentActionText = "Creating Folder: " & _DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text

                ' The target folder is the chosen directory plus the node text. For example,
                ' C:\Out and node "Reports" give C:\Out\Reports. The same path is kept in
                ' sFolderNameToCreate for the calls that follow.
                CreateFolderForNode(_DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text)
                sFolderNameToCreate = _DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text

                GetFilePKIDsFromNodeNew(CInt(NlTreeView1.SelectedNode.Key), sFolderNameToCreate)

                ExportEmailFilesForNode(CInt(NlTreeView1.SelectedNode.Key), sFolderNameToCreate)

                ' RecursiveCount counts descendants at every depth. Zero means a folder with no
                ' subfolders, and its gathered files are downloaded at once.
                If NlTreeView1.SelectedNode.Nodes.RecursiveCount = 0 Then
                    DownloadNodeFiles(lbNodeFileDownload, True)
                Else


                    Dim oChildren As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode

                    ' The loop visits direct children only. Each child gets its own subfolder, and
                    ' GetAllChildren is given that child to handle the levels below it.
                    For Each oChildren In NlTreeView1.SelectedNode.Nodes

                        'Create subfolders

                        sFolderNameToCreate = _DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text
                        ' The path is rebuilt from _DownloadDirectory on each pass instead of
                        ' being appended to, so one child's name never carries into the next. For
                        ' example, child "Q1" gives C:\Out\Reports\Q1.
                        sFolderNameToCreate = sFolderNameToCreate & "\" & oChildren.Text
                        fProgressStatus.CurrentActionText = "Creating Folder: " & sFolderNameToCreate


                        CreateFolderForNode(sFolderNameToCreate)


                        GetFilePKIDsFromNode(CInt(oChildren.Key), sFolderNameToCreate)
                        ' Each child's gathered files are downloaded right after its IDs are
                        ' collected, before its email files are exported and its descendants are
                        ' visited.
                        DownloadNodeFiles(lbNodeFileDownload, True)

                        ExportEmailFilesForNode(CInt(oChildren.Key), sFolderNameToCreate)

                        GetAllChildren(oChildren, "", True)

                    Next oChildren

                End If
            End If

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message)

        Finally

            ' Runs on every path, including a cancelled dialog and reported errors, so the modal
            ' box never stays open.
            ElModalBox1.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a folder row through sp_i_TopLevelNode with the text "New Folder", the default
    ''' top-node icon and the current user. It reads back the new row's ID and then adds a matching
    ''' root node to the tree and selects it.
    ''' </summary>
    Private Sub AddTopLevelNode()

        If _traceIt Then Tracer("AddTopLevelNode()")

        Dim pStoredProcedures As Object = Nothing
        Dim pDBParameters As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            pStoredProcedures = New VistaDBStoredProcs
            pStoredProcedures.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                pDBParameters = New VistaDBStoredProcs.VistadbParams
            Else
                pDBParameters = New SQLdbParams
            End If
        Else
            pStoredProcedures = New SQLStoredProcedures
            pStoredProcedures.ConnectionString = _cnSQLServer
            pDBParameters = New SQLdbParams
        End If

        Dim sNodeText As String = ""
        ' This value serves both as the @NodeText sent to the database and as the Text of the new
        ' tree node, so the two start out the same.
        Dim sNodeKey As String = "New Folder"
        Dim newID As Integer = 0
        Dim bInsertFirst As Boolean = True
        Dim newTopNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode = New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode
        Dim al As ArrayList
        Dim sID As String

        Try

            pStoredProcedures.StoredProcedureName = "sp_i_TopLevelNode"
            pStoredProcedures.ClearParams()

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters.ColumnDataType = DbType.Int32
                Else
                    pDBParameters.ColumnDataType = SqlDbType.Int
                End If
            Else
                pDBParameters.ColumnDataType = SqlDbType.Int
            End If
            ' @ID is declared as an output with a placeholder 0. The new ID is taken from the
            ' query's result list further down, not from this parameter.
            pDBParameters.Direction = ParameterDirection.Output
            pDBParameters.ParamName = "@ID"
            pDBParameters.SourceColumn = "id"
            pDBParameters.ColumnDataValue = 0
            pStoredProcedures.Add(pDBParameters)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters = New VistaDBStoredProcs.VistadbParams
                Else
                    pDBParameters = New SQLdbParams
                End If
            Else
                pDBParameters = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                pDBParameters.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters.ColumnDataType = DbType.String
                Else
                    pDBParameters.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            pDBParameters.Direction = ParameterDirection.Input
            pDBParameters.ParamName = "@NodeText"
            pDBParameters.SourceColumn = "node_text"
            ' Single quotes are doubled before sending. "New Folder" contains none, so the value
            ' passes through unchanged.
            pDBParameters.ColumnDataValue = Replace(sNodeKey, "'", "''")
            pStoredProcedures.Add(pDBParameters)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                pDBParameters = New VistaDBStoredProcs.VistadbParams
            Else
                pDBParameters = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters.ColumnDataType = DbType.Int32
                Else
                    pDBParameters.ColumnDataType = SqlDbType.Int
                End If
            Else
                pDBParameters.ColumnDataType = SqlDbType.Int
            End If
            pDBParameters.Direction = ParameterDirection.Input
            pDBParameters.ParamName = "@NodeImageIndex"
            pDBParameters.SourceColumn = "node_image_index"
            ' _DefaultIconForTopNode is stored in the row and also used later as the image-list
            ' index for the new node, so the saved icon and the shown icon match.
            pDBParameters.ColumnDataValue = _DefaultIconForTopNode
            pStoredProcedures.Add(pDBParameters)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                pDBParameters = New VistaDBStoredProcs.VistadbParams
            Else
                pDBParameters = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    pDBParameters.ColumnDataType = DbType.Int32
                Else
                    pDBParameters.ColumnDataType = SqlDbType.Int
                End If
            Else
                pDBParameters.ColumnDataType = SqlDbType.Int
            End If
            pDBParameters.Direction = ParameterDirection.Input
            pDBParameters.ParamName = "@UserID"
            pDBParameters.SourceColumn = "added_by"
            pDBParameters.ColumnDataValue = _UserID
            pStoredProcedures.Add(pDBParameters)

            ' ExecuteQuery returns an ArrayList whose first entry is read as text such as "id=42".
            ' The prefix is removed and CInt gives 42. An empty list or non-numeric text throws,
            ' and the catch reports it.
            al = pStoredProcedures.ExecuteQuery

            sID = al(0)
            sID = Replace(sID, "id=", "")
            newID = CInt(sID)

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message)
            Exit Sub
        End Try

        ' Any failure above is reported and ends the method, so the node is added only when the
        ' insert and the parse succeeded.
        newTopNode.Key = newID
        newTopNode.Text = sNodeKey

        newTopNode.Image = TreeView_ImageList.Images(_DefaultIconForTopNode)

        newTopNode.ShowCheck = False

        NlTreeView1.Nodes.Add(newTopNode)

        NlTreeView1.Refresh()

        ' Selecting the new node and copying its text to ElLabel3 makes the label show "New
        ' Folder". DoEvents and Refresh let the new node appear before the method returns.
        NlTreeView1.SelectedNode = newTopNode

        ElLabel3.Text = NlTreeView1.SelectedNode.Text

        System.Windows.Forms.Application.DoEvents()

        Me.Refresh()

    End Sub

End Class
