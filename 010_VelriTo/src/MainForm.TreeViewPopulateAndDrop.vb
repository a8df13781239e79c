' Imports dropped files and folders into the category tree, rebuilds that tree from the database,
' and overwrites stored file content, archiving the old version when versioning is on.
' NlTreeView1_Dropping resets the upload counters and takes the drop node's key into
' _SelectedNodePKID. It sorts the dropped paths into folders, files or both, and refuses any file
' drop that has no node key. It stores the paths in FileDropFileNames, which
' ExecuteDragDropOnTreeView reads to count, upload and import items into that node.
' PopulateTreeView binds GetAllNodes to the tree and selects a node. When given a FolderID, it
' also expands down to that folder, using the ancestor keys from GetNodeKeysUpToParentNode and the
' recursive ExpandToParent.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Drag And Drop Routines"

    ''' <summary>
    ''' Overwrites the stored record iFileID with the file at sFile. With version control off, the
    ''' record and blob are always rewritten. With it on, the current row is archived first, and
    ''' both are rewritten only when the new MD5 differs from the stored HashData, so an unchanged
    ''' file leaves the database untouched. sStringContent is passed on only on the versioned path;
    ''' the unversioned update passes an empty string.
    ''' </summary>
    Private Sub UpdateArchiveExistingFile(ByVal iFolderPKID As Integer, ByVal iFileID As Integer, ByVal sFile As String, ByVal dteFileCreationDate As DateTime, Optional ByVal sStringContent As String = "")
        If _traceIt Then Tracer(Nothing)

        Dim fi As System.IO.FileInfo
        Dim mFileSize As Integer

        'CHECK VERSION HISTORY
        Dim sHashKey As String = ""
        Dim iHashLength As Integer = 0

        ' Late-bound as Object so that the same DBLookup calls work on whichever backend
        ' _SQLEdition selects.
        Dim DBEntity As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            DBEntity = New VistaDBSQLText
            DBEntity.ConnectionString = _gCN
        Else
            DBEntity = New SQLServer
            DBEntity.ConnectionString = _cnSQLServer
        End If

        ' The SQL Server blob writer goes into the field oSQLServerBinary, not a local. The saves
        ' below choose their writer by _bUseSQLServer, so that flag must agree with _SQLEdition,
        ' or the chosen writer is Nothing.
        Dim oVistaDBBinary As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oVistaDBBinary = New VistaDBBinary(16384)

            oVistaDBBinary.ConnectionString = _gCN
        Else
            oSQLServerBinary = New SQLServerDBBinary

            oSQLServerBinary.ConnectionString = _cnSQLServer
        End If

        fi = New IO.FileInfo(sFile)

        ' FileInfo.Length is a Long, so a file larger than Integer.MaxValue bytes makes this
        ' assignment throw OverflowException.
        mFileSize = fi.Length

        Dim mfile_ext As String

        ' Read from the record's "version" column and passed unchanged as the second argument of
        ' both UpdateBinaryFile calls.
        mfile_ext = DBEntity.DBLookup("version", "BinaryFileInfo", "id=" & iFileID, "")

        If _UseVersionControl = False Then
            ' ElTab2 tab page index 2 is shown only while version control is on.
            ElTab2.TabPages(2).Visible = False

            'SIMPLY UPDATE THE LATEST VERSION
            UpdateFormProgressMessage("Working...", "Updating Current Version Of File...", sFile, "Please Wait...", My.Resources.UpdatingFile)

            UpdateBinaryFile(sFile, mfile_ext, mFileSize, dteFileCreationDate, iFileID, iFolderPKID, "")

            'UPDATE BLOB IF NEW
            If _bUseSQLServer = False Then
                oVistaDBBinary.SaveBLOBToDB(iFileID, sFile)
            Else
                oSQLServerBinary.SaveBLOBToDB(iFileID, sFile, "id", "BinaryFileInfo", "document_blob")
            End If
        Else
            ElTab2.TabPages(2).Visible = True

            Try

                'IF THE DATABASE ALREADY HAS THE FILE AND IF IT HAS CHANGED THEN ARCHIVE IT AND MAKE THE CHANGES
                Dim mOldHashKey As String = DBEntity.DBLookup("HashData", "BinaryFileInfo", "id=" & iFileID, "")

                ' Both hashes are compared as plain strings. If the stored HashData equals this
                ' value, nothing is archived or written.
                sHashKey = MD5Hash.GetMD5HashForFile(sFile)

                iHashLength = sHashKey.Length

                If mOldHashKey <> sHashKey Then
                    ' The archive step must come before UpdateBinaryFile so that the archived copy
                    ' holds the previous contents, not the new ones.
                    UpdateFormProgressMessage("Working...", "Archving Previous Version Of File...", sFile, "Please Wait...", My.Resources.ArchivingFile)

                    'ARCHIVE OLD VERSION
                    ArchiveBinaryFile(iFileID)

                    UpdateFormProgressMessage("Working...", "Updating Current Version Of File...", sFile, "Please Wait...", My.Resources.UpdatingFile)

                    'SIMPLY UPDATE THE LATEST VERSION
                    UpdateBinaryFile(sFile, mfile_ext, mFileSize, dteFileCreationDate, iFileID, iFolderPKID, sStringContent)

                    'UPDATE BLOB IF NEW
                    If _bUseSQLServer = False Then
                        oVistaDBBinary.SaveBLOBToDB(iFileID, sFile)
                    Else
                        oSQLServerBinary.SaveBLOBToDB(iFileID, sFile, "id", "BinaryFileInfo", "document_blob")
                    End If
                End If
            Catch ex As Exception
                ' Rethrows with the original stack, so archive or update failures reach the
                ' caller.
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reloads the whole category tree from GetAllNodes, selects a node and loads its grids. A
    ''' FolderID above zero then expands every ancestor of that folder so the folder becomes
    ''' visible.
    ''' </summary>
    Friend Sub PopulateTreeView(Optional ByVal FolderID As Integer = 0)
        If _traceIt Then Tracer(Nothing)

        Dim iRowCount As Integer
        Dim iCount As Integer
        Dim iParent As Integer

        Dim nodeBeingEdited As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode

        Try
            iCount = 0
            iParent = -1

            nodeBeingEdited = Nothing

            'CLEAR PROPERTIES FOR FILE INFO
            ClearBinaryFileInfo()

            ' The old binding and nodes are dropped, and DoEvents lets the cleared tree paint
            ' before the slower load starts.
            NlTreeView1.DataSource = Nothing
            NlTreeView1.Nodes.Clear()
            NlTreeView1.DoRefresh()
            Application.DoEvents()

            Me.Refresh()

            NlTreeView1.Refresh()

            Try
                ' Stays True only while the tree loads. The Finally below resets it even if
                ' loading throws.
                _bLoadingCategoryExplorer = True

                ShowFormProgress()

                UpdateFormProgressMessage("Retrieving Data", "Loading Category Explorer...", "", "Please wait...", My.Resources.Analyzing)

                NodeItems = New DataTable
                NodeItems = GetAllNodes()

                iRowCount = NodeItems.Rows.Count

                ' With no rows, the tree stays empty and both selection blocks below are skipped.
                If iRowCount > 0 Then
                    With NlTreeView1

                        .SuspendLayout()
                        .BeginUpdate()

                        .Nodes.Clear()

                        .LineDashStyle = Drawing2D.DashStyle.Solid
                        .NodeStyle.ItemVisualStyle = Draterio.Windows.Forms.v1.NavigationLib.TreeViewItemVisualStyles.SystemStyle
                        .NodeHighlightType = Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewNodeHighlightTypes.Highlight
                        .NodeStyle.TextAlignment = Draterio.Windows.Forms.v1.Common.VerticalAlignment.Top

                        .NodeStyle.PlusMinusSystemVisualStyle = Draterio.Windows.Forms.v1.NavigationLib.PlusMinusSystemVisualStyles.ClassicStyle

                        'ROOT NODE
                        .RootNodeKey = 0

                        'DataSource
                        .KeyMember = "id"
                        ' Rows link to their parent through parent_id to id, with RootNodeKey 0 as
                        ' the top. GetNodeKeysUpToParentNode likewise stops at parent_id 0.
                        .ParentKeyMember = "parent_id"
                        .TextMember = "node_text"

                        'CheckBoxes
                        .ShowChecks = True
                        .CheckStateMember = "isChecked"

                        'Images
                        .ImageList = Me.TreeView_ImageList
                        .ImageIndexMember = "node_image_index"

                        'SignImages
                        .ShowSignImages = True
                        .SignImageList = TreeView_ImageList
                        .SignImageIndexMember = "sign_image_index"

                        ' The table from GetAllNodes must carry id, parent_id, node_text,
                        ' isChecked, node_image_index and sign_image_index for this binding.
                        .DataSource = NodeItems

                        .EndUpdate()
                        .ResumeLayout()

                    End With
                End If

                If iRowCount > 0 Then
                    NlTreeView1.BeginUpdate()
                    ' _SelectedNodePKID is an Integer, so comparing it with Nothing tests for 0.
                    ' With no selection and no remembered key the first node is taken, otherwise
                    ' the remembered key is looked up again.
                    If NlTreeView1.SelectedNode Is Nothing And _SelectedNodePKID = Nothing Then
                        NlTreeView1.SelectedNode = NlTreeView1.Nodes.Item(0)
                        _SelectedNodePKID = NlTreeView1.SelectedNode.Key

                        NlTreeView1.SelectedNode = NlTreeView1.FindNodeByKey(_SelectedNodePKID)
                        SetCategoryImage()
                    Else
                        NlTreeView1.SelectedNode = NlTreeView1.FindNodeByKey(_SelectedNodePKID)
                        Try
                            If NlTreeView1.Nodes.Count > 0 Then
                                If NlTreeView1.SelectedNode.ParentNode.Key > 0 Then
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                    NlTreeView1.EndUpdate()
                End If

                Try
                    If NlTreeView1.Nodes.Count > 0 Then
                        ' Whatever the block above chose, a load with any nodes ends with the
                        ' first top-level node selected and its grids loaded, unless an exception
                        ' is swallowed here.
                        NlTreeView1.SelectedNode = NlTreeView1.Nodes.Item(0)

                        _SelectedNodePKID = NlTreeView1.SelectedNode.Key
                        ElLabel3.Text = NlTreeView1.SelectedNode.Text

                        LoadAllGrids()
                    End If
                Catch ex As Exception
                End Try

            Catch ex As Exception
                ' Load errors appear in a message box. The outer Catch swallows anything raised
                ' outside this block.
                MessageBox.Show(ex.Message, "Category Explorer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally


            End Try


        Catch ex As Exception

        Finally
            _bLoadingCategoryExplorer = False

            'SELECT NODE ON POPULATION TO LOAD
            If NlTreeView1.SelectedNode Is Nothing And _SelectedNodePKID = Nothing Then
                If NlTreeView1.Nodes.Count > 0 Then
                    NlTreeView1.SelectedNode = NlTreeView1.Nodes.Item(0)

                    _SelectedNodePKID = NlTreeView1.SelectedNode.Key
                End If
            End If

            NlTreeView1.Refresh()
            NlTreeView1.DoRefresh()

        End Try

        UpdateFormProgressMessage("Retrieving Data", "Category Explorer Populated...", "", "Please wait...", My.Resources.Analyzing)
        HideFormProgress()

        _bLoadingCategoryExplorer = False

        'EXPAND TO FOLDER WHEN LAUNCHED FROM QUICK SEARCH
        Dim arrNodeIDs As New ArrayList

        ' For folder 9 whose parent is 5, whose parent is 2, whose parent is 0, arrNodeIDs becomes
        ' [5, 2]. The folder itself and the 0 root are not included.
        If FolderID > 0 Then
            GetNodeKeysUpToParentNode(FolderID, arrNodeIDs)
        End If

        Dim arrNewNodeIDs As New ArrayList

        'REVERSE THE ORDER SO FIRST ITEM IN FILE PATH IS EXPANDED FIRST
        Do Until arrNodeIDs.Count = 0
            ' Reverses the list, so [5, 2] becomes [2, 5] and the topmost ancestor is matched
            ' first.
            arrNewNodeIDs.Add(arrNodeIDs.Item(arrNodeIDs.Count - 1))
            arrNodeIDs.RemoveAt(arrNodeIDs.Count - 1)
        Loop

        Try
            ' Only top-level nodes are searched here. A match removes its key and lets
            ' ExpandToParent carry on down through that node's children.
            For ix As Integer = 0 To arrNewNodeIDs.Count - 1
                Dim NodeID As Integer = arrNewNodeIDs.Item(ix)

                Dim oNode As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode

                For Each oNode In NlTreeView1.Nodes
                    If oNode.Key = NodeID Then
                        arrNewNodeIDs.RemoveAt(ix)

                        oNode.Expand()

                        ExpandToParent(oNode, arrNewNodeIDs)

                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Expands each child of oNode whose key is still in arrNodeIDs, removing that key from the
    ''' shared list and recursing into the child. An empty list ends the descent.
    ''' </summary>
    Private Sub ExpandToParent(ByVal oNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode, ByRef arrNodeIDs As ArrayList)
        If arrNodeIDs.Count = 0 Then
            Exit Sub
        Else
            For ix As Integer = 0 To arrNodeIDs.Count - 1
                Dim NodeID As Integer = arrNodeIDs.Item(ix)

                Dim oChildNode As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode

                For Each oChildNode In oNode.Nodes
                    If oChildNode.Key = NodeID Then
                        arrNodeIDs.RemoveAt(ix)

                        oChildNode.Expand()

                        ExpandToParent(oChildNode, arrNodeIDs)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks up the Categories table one DBLookUp per level, appending each parent key
    ''' nearest-first and stopping at parent_id 0. Any failure, such as a lookup value CInt cannot
    ''' convert, ends the walk silently and keeps the keys already gathered.
    ''' </summary>
    Private Sub GetNodeKeysUpToParentNode(ByVal FolderID As Integer, ByRef arrNodeIDs As ArrayList)
        If _traceIt Then Tracer(Nothing)

        Dim CN As Object

        Try
            CN = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                CN = New VistaDBSQLText
                CN.ConnectionString = _gCN
            Else
                CN = New SQLServer
                CN.ConnectionString = _cnSQLServer
            End If

            Dim iKey As String = ""
            Dim bKeysRetrieved As Boolean = False

            ' The lookup returns a String, so the keys added to arrNodeIDs are strings. The
            ' recursive call converts the value back to Integer.
            Dim iCurrentFolderParentID As String = CN.DBLookUp("parent_id", "Categories", "id=" & FolderID, "")

            If CInt(iCurrentFolderParentID) <> 0 Then
                arrNodeIDs.Add(iCurrentFolderParentID)

                GetNodeKeysUpToParentNode(iCurrentFolderParentID, arrNodeIDs)
            Else
                Exit Sub
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Imports FileDropFileNames into the node _SelectedNodePKID. It first adds the number of files
    ''' to upload to _intTotalFilesInFolders for progress: top-level files plus CountReadableFiles
    ''' for each directory. It then uploads single files, then directories, checking _CancelUpload
    ''' before each item.
    ''' </summary>
    Private Sub ExecuteDragDropOnTreeView()
        'DIM NOW FOR VISTA SUPPORT
        If _traceIt Then Tracer(Nothing)

        Dim oFileList() As String = Nothing
        Dim iFileCount As Integer = 0
        Dim iDirectoryCount As Integer = 0

        ' The count is added to the existing value, which NlTreeView1_Dropping resets to 0 before
        ' each drop.
        For Each Path As String In FileDropFileNames                        ' to determine total files to be processed
            If IO.File.Exists(Path) Then
                _intTotalFilesInFolders = _intTotalFilesInFolders + 1
            End If
        Next

        For Each Path As String In FileDropFileNames                            'NOTE: FileDropFileNames=NEWLY DROPPED FILES & FOLDERS
            'to Add files in total files
            If IO.Directory.Exists(Path) And IO.File.Exists(Path) = False Then
                _intTotalFilesInFolders = _intTotalFilesInFolders + CountReadableFiles(Path)
                Continue For
            End If
        Next

        ' Opens the progress form only if the modal box is not already showing something.
        If ElModalBox1.IsShowing = False Then
            ElModalBox1.Show(Me, fProgressStatus)
        End If

        For Each Path As String In FileDropFileNames
            If IO.File.Exists(Path) Then
                If _CancelUpload Then Exit For

                'it is a file, upload and add to database

                AddUpdateSingleFilesToFolders(_SelectedNodePKID, Path, "", "", "")

            End If
        Next

        Dim bReloadTree As Boolean = False
        For Each Path As String In FileDropFileNames
            'to process all files, in a folder
            If _CancelUpload Then Exit For

            If IO.Directory.Exists(Path) And IO.File.Exists(Path) = False Then
                ReDim Preserve oFileList(iFileCount)

                oFileList(iFileCount) = Path

                ' Directories are imported only after every single file, and only they trigger the
                ' tree reload below.
                WorkWithDirectory(_SelectedNodePKID, Path)

                bReloadTree = True

                Continue For
            End If
        Next

        If bReloadTree = True Then
            PopulateTreeView()
        End If

        ' Grids are reloaded after every run, even a cancelled one, so they show whatever was
        ' imported.
        LoadAllGrids()

        If ElModalBox1.IsShowing Then ElModalBox1.Close()
    End Sub

    ''' <summary>
    ''' Runs when something is dropped on the tree. It resets all upload counters and the cancel
    ''' flag, records the target key, then routes by data format: files, e-mail messages, grid rows
    ''' or a dragged tree node.
    ''' </summary>
    Private Sub NlTreeView1_Dropping(ByVal sender As Object, ByVal e As Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewCancelDragEventArgs) Handles NlTreeView1.Dropping
        ElTab1.TabPages(7).Visible = True

        If _traceIt Then Tracer(Nothing)

        _bTopLevelDropBoxDropping = False

        _CancelUpload = False

        intFilesProcessed = 0
        intFilesToBeProcessed = 0

        _intTotalFilesInFolders = 0
        _intTotalFilesProcessed = 0

        Try
            Dim GoodKey As Boolean = True

            Try
                ' Files dropped on a folder select it first, so the tree, the grids and the import
                ' below all follow the drop folder.
                If e.Node IsNot Nothing AndAlso e.Data.GetDataPresent(DataFormats.FileDrop) Then NlTreeView1.SelectedNode = e.Node
                ' If e.Node is Nothing, this line throws and the Catch sets _SelectedNodePKID to
                ' 0, so a file drop is then refused below.
                _SelectedNodePKID = CInt(e.Node.Key)

                ' During a node drag, the parent id becomes the dragged node's key; otherwise it
                ' is the drop target's key.
                If _blnDraggingNode Then
                    _SelectedNodeParentID = _intNodeDraggingPKID
                Else
                    _SelectedNodeParentID = _SelectedNodePKID
                End If
            Catch ex As Exception
                GoodKey = False

                _SelectedNodePKID = 0
            End Try

            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                'FOLDERS
                Me.Refresh()
                Application.DoEvents()

                Dim Action As DroppedType = DroppedType.Folder

                Dim Folders() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
                Dim sFirstFolderOrFile As String = Folders(0)

                Dim blnFolderExistsInDroppedFiles As Boolean = FolderExistsInDroppedFiles(Folders)
                Dim blnFileExistsInDroppedFiles As Boolean = FileExistsInDroppedFiles(Folders)

                Dim blnFolderDropOnAttachmentsFolder As Boolean = InStr(sFirstFolderOrFile, ".") = 0 And IO.Directory.Exists(sFirstFolderOrFile)

                ' Action starts as Folder, so it stays Folder when neither check finds anything.
                ' For example, one directory plus one file gives FolderAndFiles.
                If blnFolderExistsInDroppedFiles = True And blnFileExistsInDroppedFiles = False Then
                    Action = DroppedType.Folder
                ElseIf blnFolderExistsInDroppedFiles = False And blnFileExistsInDroppedFiles = True Then
                    Action = DroppedType.FilesOnly
                ElseIf blnFolderExistsInDroppedFiles = True And blnFileExistsInDroppedFiles = True Then
                    Action = DroppedType.FolderAndFiles
                End If

                ' Every Action value reachable here is one of these three, so in effect any file
                ' drop with no node key is refused.
                If (Action = DroppedType.Folder Or Action = DroppedType.FilesOnly Or Action = DroppedType.FolderAndFiles) And _SelectedNodePKID = 0 Then
                    If Me.ElModalBox1.IsShowing Then
                        Me.ElModalBox1.Close()
                    End If

                    Application.DoEvents()

                    fMessages = New Messages

                    ' With TopLevel False, the message form is hosted inside ElModalBox1 instead
                    ' of opening as its own window.
                    fMessages.TopLevel = False

                    fMessages.RichTextBox1.Rtf = My.Resources.IllegalFolderDrop

                    If Not Me.ElModalBox1.IsShowing Then
                        Me.ElModalBox1.Show(Me, fMessages)
                    End If

                    ' This early exit skips the normal reset at the end of the handler, so the tab
                    ' is hidden here.
                    ElTab1.TabPages(7).Visible = False

                    Exit Sub
                End If

                If Not Folders Is Nothing Then
                    FileDropFileNames = Folders

                    fProgressStatus.AnimationOff()

                    m_DelegateOpenFile = AddressOf Me.OpenFile

                    ' BeginInvoke queues OpenFile with the dropped paths, so it runs after this
                    ' handler returns and the drag-and-drop operation finishes before the import
                    ' starts.
                    Me.BeginInvoke(m_DelegateOpenFile, New Object() {Folders})

                    Me.Activate()
                End If
            ElseIf e.Data.GetDataPresent("RenPrivateMessages") Then
                ' The custom "RenPrivateMessages" format goes to EmailDragDrop with the form's
                ' _EmailParams.
                EmailDragDrop(sender, _EmailParams)
            ElseIf e.Data.GetDataPresent(GetType(DataRowView)) Then
                ' Rows dragged from a grid arrive as a DataRowView, and the user chooses between
                ' copy and move in the embedded dialog.
                fCopyOrMove = New CopyOrMove

                fCopyOrMove.TopLevel = False

                Me.ElModalBox1.Show(Me, fCopyOrMove)
            ElseIf _blnDraggingNode Then
                'MOVE NODE IN TREEVIEW NAVIGATION
                fMoveNodeDialog = New MoveNodeDialog

                ' A node drag opens MoveNodeDialog inside the modal box. Its CloseClicked handler
                ' reloads the tree.
                fMoveNodeDialog.TopLevel = False

                ElModalBox1.Show(Me, fMoveNodeDialog)
            End If

            Application.DoEvents()
        Catch ex As Exception

        End Try
        ' The size label is refreshed only when _bUseSQLServer is False, from the size GetFileSize
        ' reports for _gCN.
        If _bUseSQLServer = False Then lblDBSize.Text = ConvertSize(GetFileSize(_gCN))

        ElTab1.TabPages(7).Visible = False

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reloads the tree first so it shows the move, then closes the box and the dialog. Clearing
    ''' the field means the next node drag builds a new dialog.
    ''' </summary>
    Private Sub fMoveNodeDialog_CloseClicked() Handles fMoveNodeDialog.CloseClicked
        If _traceIt Then Tracer(Nothing)

        PopulateTreeView()

        ElModalBox1.Close()

        fMoveNodeDialog.Close()

        fMoveNodeDialog = Nothing
    End Sub
#End Region

End Class
