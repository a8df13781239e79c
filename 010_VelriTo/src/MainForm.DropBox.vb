' Imports documents dropped on the main form's drop box and keeps the category tree in step with
' folders and node edits. A drop is routed by its data format: file lists are queued to
' BeginOpenFile, grid rows raise GridDropOnTreeViewStarted, and a dragged tree node is moved by a
' stored procedure. After the drop, the tree and grids are reloaded. Every database call picks
' VistaDB or SQL Server helper types from _SQLEdition, with _gCN or _cnSQLServer as the connection
' string. WorkWithDirectory mirrors a folder tree into categories recursively, sharing the file
' counters, progress form and _CancelUpload flag with the drop handler.
#Region " Imports "

Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports VistaDB.Provider
Imports VistaDB.DDA
Imports System.Data
Imports aspNetMHT
Imports System.Math
Imports Bytescout.Document
Imports Windows7.DesktopIntegration
Imports Windows7.DesktopIntegration.WindowsForms


#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Drag & Drop Section "

#Region " File Drag & Drop "

    ''' <summary>
    ''' Every path except a declined node move ends by hiding the progress form, rebuilding the tree
    ''' from the root and reloading all grids.
    ''' </summary>
    Private Sub ElLabel1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ElLabel1.DragDrop
        If _traceIt Then Tracer(Nothing)

        Me.BringToFront()
        _bTopLevelDropBoxDropping = True
        _CancelUpload = False

        ' gdba and params are late-bound Objects, so the same property and method calls below work
        ' on either edition's helper types.
        Dim gdba As Object = Nothing
        Dim params As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            gdba = New VistaDBStoredProcs
            gdba.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                params = New VistaDBStoredProcs.VistadbParams
            Else
                params = New SQLdbParams
            End If
        Else
            gdba = New SQLStoredProcedures
            gdba.ConnectionString = _cnSQLServer
            params = New SQLdbParams
        End If
        ShowFormProgress()
        UpdateFormProgressMessage("Working", "Analyzing Files For Import...", "", "Please wait...", My.Resources.Analyzing)

        Me.lbxFiles.Items.Clear()
        Me.lbxFolders.Items.Clear()
        Me.lbxFolders.SuspendLayout()
        Me.lbxFiles.SuspendLayout()
        ' These counters feed the progress bars that WorkWithDirectory also drives, so they are
        ' zeroed before each drop.
        intFilesProcessed = 0
        intFilesToBeProcessed = 0
        _intTotalFilesInFolders = 0
        _intTotalFilesProcessed = 0

        Try
            Dim bDropOnCabinet As Boolean = True

            Try
                ' _SelectedNodePKID is forced to 0 first, so a drop without node dragging gets
                ' parent 0 (the top level). The node move below also sends @ParentID 0.
                _SelectedNodePKID = 0
                If _blnDraggingNode = True Then
                    _SelectedNodeParentID = _intNodeDraggingPKID
                Else
                    _SelectedNodeParentID = _SelectedNodePKID
                End If
            Catch ex As System.Exception

                bDropOnCabinet = False
                _SelectedNodePKID = 0

            End Try

            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                Dim sFiles() As String = e.Data.GetData(DataFormats.FileDrop)
                If Not sFiles Is Nothing Then

                    fProgressStatus.FooterText = "Processing Files & Folders..."
                    FileDropFileNames = sFiles
                    m_DelegateOpenFile = New DelegateOpenFile(AddressOf BeginOpenFile)
                    ' BeginInvoke posts BeginOpenFile to the form's message queue, so the import
                    ' runs only after this handler, including its tree and grid reload below, has
                    ' returned.
                    Me.BeginInvoke(m_DelegateOpenFile, New Object() {sFiles})
                    Me.Activate()
                End If
                '--- non file drop begin
            ElseIf e.Data.GetDataPresent(GetType(DataRowView)) Then
                RaiseEvent GridDropOnTreeViewStarted()
            ElseIf _blnDraggingNode Then
                ' Worked case: confirming sends @ParentID 0 and @NodeID equal to
                ' _intNodeDraggingPKID to sp_u_MoveFilesToCategory.
                If MsgBox("Are you certain you want to move the selected documents to this section?", MsgBoxStyle.YesNo, "Warning!") = MsgBoxResult.Yes Then
                    Dim intParentID As Integer = 0
                    Dim sProcName As String = ""
                    fProgressStatus.FooterText = "Moving Documents..."

                    sProcName = "sp_u_MoveFilesToCategory"
                    Try
                        gdba.StoredProcedureName = sProcName

                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                params.ColumnDataType = DbType.Int32
                            Else
                                params.ColumnDataType = SqlDbType.Int
                            End If
                        Else
                            params.ColumnDataType = SqlDbType.Int
                        End If

                        params.Direction = ParameterDirection.Input
                        params.ParamName = "@ParentID"
                        params.SourceColumn = "parent_id"
                        params.ColumnDataValue = _SelectedNodePKID
                        gdba.Add(params)

                        ' A new parameter object is built for @NodeID rather than changing the one
                        ' already added to gdba.
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                params = New VistaDBStoredProcs.VistadbParams
                            Else
                                params = New SQLdbParams
                            End If
                        Else
                            params = New SQLdbParams
                        End If
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                params.ColumnDataType = DbType.Int32
                            Else
                                params.ColumnDataType = SqlDbType.Int
                            End If
                        Else
                            params.ColumnDataType = SqlDbType.Int
                        End If

                        params.Direction = ParameterDirection.Input
                        params.ParamName = "@NodeID"
                        params.SourceColumn = "id"
                        params.ColumnDataValue = _intNodeDraggingPKID
                        gdba.Add(params)

                        gdba.ExecuteNonQuery()
                    Catch ex As Exception
                        ' A failed move is only reported; the method still clears the flag and
                        ' reloads the tree and grids.
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
                    End Try
                Else
                    ' Exit Sub still runs the Finally block, but skips the tree and grid reload
                    ' below.
                    _blnDraggingNode = False
                    HideFormProgress()
                    Exit Sub
                End If
            End If
            ' Clearing the flag on each path that finishes keeps a later plain drop from being
            ' taken as a node move.
            _blnDraggingNode = False
        Catch ex As Exception
            _blnDraggingNode = False
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
        Finally
            Try
                ' Taskbar progress is reset only when _OS reads "Windows 7". Any error there is
                ' swallowed so it cannot replace the drop's own result.
                If _OS = "Windows 7" Then
                    Me.SetTaskbarProgressState(Windows7Taskbar.ThumbnailProgressState.NoProgress)
                    If _OS = "Windows 7" Then
                        Me.SetTaskbarProgress(0)
                    End If
                End If
            Catch ex As Exception

            End Try
        End Try
        HideFormProgress()

        If Not _bUseSQLServer Then
            ' The size label is refreshed from _gCN only when SQL Server is not in use.
            lblDBSize.Text = ConvertSize(GetFileSize(_gCN))
        End If

        PopulateTreeView(0)

        ' DoEvents lets the rebuilt tree paint before the grids load.
        System.Windows.Forms.Application.DoEvents()

        LoadAllGrids()
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()
    End Sub

#Region " AddFolders "

    ''' <summary>
    ''' Returns True at the first dropped path that is an existing directory. An empty array returns
    ''' False. For {"C:\a.txt", "C:\Docs"}, where C:\Docs is a folder, it stops at the second entry.
    ''' </summary>
    Private Function FolderExistsInDroppedFiles(ByVal file_names() As String) As Boolean
        If _traceIt Then Tracer(Nothing)

        FolderExistsInDroppedFiles = False
        For Each sFileName As String In file_names
            If Directory.Exists(sFileName) Then
                FolderExistsInDroppedFiles = True
                Exit For
            End If
        Next
    End Function
#End Region

#Region " AddFiles "

    ''' <summary>
    ''' A folder path does not count here, because File.Exists is False for directories.
    ''' </summary>
    Private Function FileExistsInDroppedFiles(ByVal file_names() As String) As Boolean
        If _traceIt Then Tracer(Nothing)
        FileExistsInDroppedFiles = False
        For Each sFileName As String In file_names
            If File.Exists(sFileName) Then
                FileExistsInDroppedFiles = True
                Exit For
            End If
        Next
    End Function

#End Region


#End Region

    ''' <summary>
    ''' Closes the modal box whenever the IllegalDropOnTopLevelDropBox event is raised.
    ''' </summary>
    Private Sub IllegalDropOnTopLevelDropBox_Action() Handles Me.IllegalDropOnTopLevelDropBox
        If _traceIt Then Tracer(Nothing)

        CloseModalBox()
    End Sub

#Region " AddFolders "

    ''' <summary>
    ''' Finds the top-level category (parent_id 0) whose node_text equals sDirName. A missing,
    ''' non-numeric or non-positive result gives 0.
    ''' </summary>
    Private Function GetTopLevelNodeID(ByVal sDirName As String) As Integer
        If _traceIt Then Tracer(Nothing)

        GetTopLevelNodeID = 0
        Dim sTemp As String
        Dim adTreeTable As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            adTreeTable = New VistaDBSQLText
            adTreeTable.ConnectionString = _gCN
        Else
            adTreeTable = New SQLServer
            adTreeTable.ConnectionString = _cnSQLServer
        End If
        ' Apostrophes are doubled for the SQL literal, so a folder named Q1's Files is matched as
        ' 'Q1''s Files'.
        sTemp = adTreeTable.DBLookup("id", "categories", "parent_id = 0 and node_text = '" & Replace(sDirName, "'", "''") & "'", "")
        If IsNumeric(sTemp) Then
            If CInt(sTemp) > 0 Then
                GetTopLevelNodeID = CInt(sTemp)
            End If
        End If
    End Function

#End Region

    Private Sub NlTreeView1_NodeEdited(ByVal sender As System.Object, ByVal e As Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewEventArgs) Handles NlTreeView1.NodeEdited
        If _traceIt Then Tracer(Nothing)
        ' Save errors are reported by NodeEdited, which puts the previous text back on the node.
        Try
            ' Exceptions raised before NodeEdited's own Try, such as reading a selected node that
            ' is Nothing, end here silently.
            NodeEdited()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub NodeEdited()
        If _traceIt Then Tracer(Nothing)
        Dim sproc As Object = Nothing
        Dim params As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            sproc = New VistaDBStoredProcs
            sproc.ConnectionString = _gCN
            params = New VistaDBStoredProcs.VistadbParams
        Else
            sproc = New SQLStoredProcedures
            sproc.ConnectionString = _cnSQLServer
            params = New SQLdbParams
        End If

        Dim sNode_text As String = ""
        Dim sNewNode_text As String
        sNewNode_text = NlTreeView1.SelectedNode.Text
        Dim intNodeID As Integer = NlTreeView1.SelectedNode.Key
        Dim intCategoryAnswerID As Integer = 0

        Try
            ' Tag holds the node text from before editing. Equal text means nothing changed, so no
            ' database call is made.
            If NlTreeView1.SelectedNode.Text = NlTreeView1.SelectedNode.Tag Then Exit Sub
            sproc.StoredProcedureName = "sp_u_NodeText"
            ' Parameters are cleared before the two for sp_u_NodeText are added.
            sproc.ClearParams()

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                params.ColumnDataType = DbType.Int32
            Else
                params.ColumnDataType = SqlDbType.Int
            End If

            params.Direction = ParameterDirection.Input
            params.ParamName = "@NodeID"
            params.SourceColumn = "id"
            params.ColumnDataValue = intNodeID
            sproc.Add(params)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                params = New VistaDBStoredProcs.VistadbParams
            Else
                params = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                params.ColumnDataType = DbType.String
            Else
                params.ColumnDataType = SqlDbType.VarChar
            End If
            params.Direction = ParameterDirection.Input
            params.ParamName = "@NodeText"
            params.SourceColumn = "node_text"
            params.ColumnDataValue = sNewNode_text
            sproc.Add(params)

            sproc.ExecuteNonQuery()
            ' On success the heading label shows the new name. On failure the Catch puts the Tag
            ' text back on the node.
            Me.ElLabel3.Text = NlTreeView1.SelectedNode.Text
        Catch ex As Exception
            NlTreeView1.SelectedNode.Text = CStr(NlTreeView1.SelectedNode.Tag)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub


    ''' <summary>
    ''' Example: NodeID 5 and sRootDir "D:\Scans\Invoices" look for a category "Invoices" with
    ''' parent_id 5, then reuse its id or insert one. That folder's files are imported under the id,
    ''' and a subfolder "Paid" is then looked up under it.
    ''' </summary>
    Friend Sub WorkWithDirectory(ByVal NodeID As Integer, ByVal aDir As DirectoryInfo, ByVal sRootDir As String)
        If _traceIt Then Tracer(Nothing)
        ' When an upload is cancelled, only the progress bars are reset; no category or file is
        ' touched.
        If _CancelUpload Then
            fProgressStatus.ProgressMajorValue = 0
            fProgressStatus.ProgressMinorValue = 0
        Else
            Dim sNodeID As String = ""
            Dim GoForward As Integer = 0
            Dim NewNodeID As Integer = 0
            Dim it As DroppedType = DroppedType.Folder

            Dim fHelp As New FileHelper
            fHelp.ConnectionString = _gCN

            Dim sTemp As String
            Dim adTreeTable As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                adTreeTable = New VistaDBSQLText
                adTreeTable.ConnectionString = _gCN
            Else
                adTreeTable = New SQLServer
                adTreeTable.ConnectionString = _cnSQLServer
            End If
            ' The category name comes from the last segment of sRootDir. The recursion below
            ' passes sdir.FullName, so the name always matches the folder being walked.
            sTemp = adTreeTable.DBLookup("id", "categories", "parent_id = " & NodeID & " and node_text = '" & Replace(Path.GetFileName(sRootDir), "'", "''") & "'", "")

            Try
                ' The minor progress range counts only this folder's own files. If listing fails,
                ' the previous count stays.
                intFilesToBeProcessed = Directory.GetFiles(sRootDir, "*.*", SearchOption.TopDirectoryOnly).Length
                intFilesProcessed = 0
                fProgressStatus.ProgressMinorValue = intFilesProcessed
            Catch ex As Exception

            End Try

            ' A positive numeric lookup reuses the existing category, so dropping the same folder
            ' again does not duplicate its node. A non-numeric result creates the category through
            ' FileHelper.
            If IsNumeric(sTemp) Then
                If CInt(sTemp) > 0 Then
                    NodeID = CInt(sTemp)
                    NewNodeID = NodeID
                End If
            Else
                Me.UpdateFormProgressMessage("Working...", "Adding Folder: " & Path.GetFileName(sRootDir), "", "Please wait...", My.Resources.Analyzing)
                NewNodeID = fHelp.InsertNewCategory(Path.GetFileName(sRootDir), NodeID)

            End If
            ' A subfolder that cannot be read is left empty and the walk goes on.
            Try
                WorkWithFilesInDir(NewNodeID, aDir)

                Dim sTempDir As String
                sTempDir = aDir.FullName
                intFilesProcessed = 0
                'current directory
                For Each sdir As DirectoryInfo In aDir.GetDirectories

                    ' Cancellation is checked before each subfolder. Exit Sub here also skips this
                    ' level's tree refresh.
                    If _CancelUpload Then
                        Exit Sub
                    Else
                        WorkWithDirectory(NewNodeID, sdir, sdir.FullName)
                    End If
                Next
            Catch ex As UnauthorizedAccessException
            End Try
            ' The refresh runs as each folder level finishes, so it happens once for every folder
            ' visited.
            NlTreeView1.DoRefresh()
        End If

    End Sub
#End Region
End Class
