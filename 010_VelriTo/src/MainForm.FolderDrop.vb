' Imports folders and files dropped from Explorer into the database's category tree, where each
' folder becomes a categories row and each file a stored binary. The drop handlers sort the
' dropped paths into folders, files or both. For each folder they find or create its category row
' by matching parent id and folder name. They then pass the folder to AddUpdateFilesInFolders for
' its files and to ProcessFolders for its subfolders. WorkWithDirectory and WorkWithFilesInDir
' form a recursive path that adds files one at a time with progress display; _CancelUpload, reset
' by the drop handlers, is checked there before each folder and file, and _SelectedNodePKID is the
' shared target node, which TopNodeDropBoxDrop overwrites.
Imports System.IO

Partial Public Class MainForm

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the form can handle events raised while a blob is written to SQL
    ''' Server; AddUpdateFilesInFolders replaces it with a new instance on each server-path call.
    ''' </summary>
    Private WithEvents oSQLServerBinary As SQLServerDBBinary

    ''' <summary>
    ''' Finds or creates the folder's category row, adds the folder's own files through
    ''' WorkWithFilesInDir, then visits each subfolder with the resulting id as parent. The
    ''' existing-row lookup matches on _SelectedNodePKID as parent, while a new row is created under
    ''' NodeID.
    ''' </summary>
    Friend Sub WorkWithDirectory(ByVal NodeID As Integer, ByVal sRootDir As String)
        If modCommon._traceIt Then Tracer(Nothing)

        If _CancelUpload Then
            Exit Sub
        End If

        Dim iOriginalNodeID As Integer = _SelectedNodePKID
        ' add the dropped directory under the given node, then its files and all its subdirectories

        If _SelectedNodePKID = 0 Then ' probably dropped on the database root node
            ' With no node selected nothing is stored; TopLevel is turned off because a Form can
            ' only be placed inside another control when it is not top-level.
            fMessages = New Messages
            fMessages.RichTextBox1.Rtf = My.Resources.IllegalFolderDrop
            fMessages.TopLevel = False
            ElModalBox1.Show(Me, fMessages)
            Exit Sub
        End If

        Dim sNewDirectoryName As String = ""
        Dim intNestLevel As Integer = 0
        Dim eDropType As DroppedType = DroppedType.Folder
        Dim FH As New FileHelper
        FH.ConnectionString = _gCN
        Dim db As Object = Nothing

        ' The query helper follows _SQLEdition: VistaDB uses _gCN, anything else SQL Server with
        ' _cnSQLServer; db is a late-bound Object so the same DBLookup call works on either type.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            db = New VistaDBSQLText
            db.ConnectionString = _gCN
        Else
            db = New SQLServer
            db.ConnectionString = _cnSQLServer
        End If

        ' directory may have already been added ... use existing parent_id
        Dim sResult As String = db.DBLookup("id", "categories", "parent_id = " & _SelectedNodePKID & " and node_text = '" & Replace(Path.GetFileName(sRootDir), "'", "''") & "'", "")   ' use parent and folder name to find row

        ' The top-level file count taken here is replaced below, first by zero and then by
        ' CountReadableFiles, and an error listing the folder is ignored at this point.
        Try
            intFilesToBeProcessed = Directory.GetFiles(sRootDir, "*.*", SearchOption.TopDirectoryOnly).Length
            intFilesProcessed = 0
        Catch ex As Exception

        End Try
        intFilesProcessed = 0
        intFilesToBeProcessed = intNestLevel

        ' A numeric id above zero is an existing row and is reused; a numeric zero or less keeps
        ' _SelectedNodePKID; any other result inserts a new category under NodeID and uses its id.
        If IsNumeric(sResult) Then
            If CInt(sResult) > 0 Then iOriginalNodeID = CInt(sResult)
        Else
            iOriginalNodeID = FH.InsertNewCategory(Path.GetFileName(sRootDir), NodeID)
        End If

        Dim aDir As New DirectoryInfo(sRootDir)
        Dim sDirName As String = aDir.FullName

        ' This is the total that ShowProgress reports against while the folder's files are added.
        intFilesToBeProcessed = CountReadableFiles(sDirName)

        WorkWithFilesInDir(iOriginalNodeID, aDir)

        ' Each subfolder is passed this folder's id as its parent node; a cancel stops the loop
        ' before the next subfolder.
        For Each sDir As DirectoryInfo In aDir.GetDirectories
            If _CancelUpload Then Exit Sub
            WorkWithDirectory(iOriginalNodeID, sDir, sDir.FullName)
        Next

        ' When not on SQL Server, the size label is refreshed from GetFileSize on _gCN after the
        ' folder is stored.
        If Not _bUseSQLServer Then lblDBSize.Text = ConvertSize(GetFileSize(_gCN))
    End Sub

    ''' <summary>
    ''' Adds each top-level file of aDir under NodeID, counting it in both the per-folder
    ''' intFilesProcessed and the running _intTotalFilesProcessed.
    ''' </summary>
    Friend Sub WorkWithFilesInDir(ByVal NodeID As Integer, ByVal aDir As DirectoryInfo)
        If modCommon._traceIt Then Tracer(Nothing)

        If _CancelUpload Then
            Exit Sub
        End If

        For Each sFile As FileInfo In aDir.GetFiles
            If _CancelUpload Then Exit Sub
            AddUpdateSingleFilesToFolders(NodeID, sFile.FullName, "", "", "")
            intFilesProcessed += 1
            _intTotalFilesProcessed += 1
            ShowProgress(intFilesProcessed, intFilesToBeProcessed, sFile.FullName)

            ' DoEvents pumps pending window messages so the progress form repaints and other UI
            ' handlers can run between files, which is how _CancelUpload can change mid-loop.
            If Not fProgressStatus Is Nothing Then
                fProgressStatus.Refresh()
                Application.DoEvents()
            End If

        Next
    End Sub

    ''' <summary>
    ''' The first dropped path becomes a root category with parent_id 0, reused if a root of that
    ''' name exists, and is then stored with its files and subfolders.
    ''' </summary>
    Private Sub TopNodeDropBoxDrop(ByVal file_names() As String)

        If modCommon._traceIt Then Tracer(Nothing)
        _CancelUpload = False

        Dim sNewDirectoryName As String = ""
        Dim eDropType As DroppedType = DroppedType.Folder

        Dim sFile0 As String = file_names(0)

        Dim FH As New FileHelper
        FH.ConnectionString = _gCN
        ' Folders only give Folder, files only FilesOnly, and both give FolderAndFiles; a list
        ' with neither keeps the Folder default.
        Dim bFoldersExist As Boolean = FolderExistsInDroppedFiles(file_names), bFilesExist As Boolean = FileExistsInDroppedFiles(file_names)
        Dim bSingleDirectory As Boolean = (InStr(sFile0, ".") = 0 And Directory.Exists(sFile0))

        If bFoldersExist And Not bFilesExist Then eDropType = DroppedType.Folder
        If Not bFoldersExist And bFilesExist Then eDropType = DroppedType.FilesOnly
        If bFoldersExist And bFilesExist Then eDropType = DroppedType.FolderAndFiles

        ' only folders may be dropped onto the top node of the treeview
        If (eDropType = DroppedType.FilesOnly Or eDropType = DroppedType.FolderAndFiles) And _bTopLevelDropBoxDropping Then
            ' Files are refused only while _bTopLevelDropBoxDropping is set; the notice is skipped
            ' when the modal box is already showing, so repeated drops do not stack it.
            fMessages = New Messages
            fMessages.RichTextBox1.Rtf = My.Resources.IllegalFolderDrop
            fMessages.TopLevel = False
            If Not ElModalBox1.IsShowing Then ElModalBox1.Show(Me, fMessages)
        Else

            Dim db As Object = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                db = New VistaDBSQLText
                db.ConnectionString = _gCN
            Else
                db = New SQLServer
                db.ConnectionString = _cnSQLServer
            End If

            Dim sRootDir As String = FileNameOnlyFromFullPath(file_names(0))
            ' Single quotes in the name are doubled for the SQL literal, so a folder named It's
            ' Done is matched as node_text = 'It''s Done'.
            Dim sResult As String = db.DBLookup("id", "categories", "parent_id = 0 and node_text = '" & Replace(sRootDir, "'", "''") & "'", "")   ' use parent and folder name to find row

            ' directory may have already been added ... use existing parent_id
            If IsNumeric(sResult) Then
                ' _SelectedNodePKID is form state, so after this it points at the root category
                ' for all later code that reads it.
                If CInt(sResult) > 0 Then _SelectedNodePKID = CInt(sResult)
            Else
                _SelectedNodePKID = FH.InsertNewCategory(Path.GetFileName(sRootDir), 0)
            End If

            If Not fProgressStatus Is Nothing Then
                fProgressStatus.Refresh()
                Application.DoEvents()
            End If

            ' Only file_names(0) is stored: its own files here, and its subfolders through
            ' ProcessFolders, which also reads only the first element.
            AddUpdateFilesInFolders(_SelectedNodePKID, file_names(0))

            ProcessFolders(_SelectedNodePKID, file_names)

        End If

    End Sub

    ''' <summary>
    ''' Loose dropped files go straight under the selected node; each dropped folder gets its own
    ''' child category, found or created by name, and is stored with its files and subfolders.
    ''' </summary>
    Private Sub TreeViewDrop(ByVal file_names() As String)

        If modCommon._traceIt Then Tracer(Nothing)

        Dim iOriginalNodeID As Integer = _SelectedNodePKID

        ' Node id 0 is refused with a message, before _CancelUpload is reset.
        If _SelectedNodePKID = 0 Then
            MsgBox("You may only drop files and folders onto a folder", MsgBoxStyle.Information, "Action not allowed")
            Exit Sub
        End If
        _CancelUpload = False

        Dim sNewDirectoryName As String = ""
        Dim eDropType As DroppedType = DroppedType.Folder

        Dim sLastItem As String = file_names(0)

        Dim FH As New FileHelper
        FH.ConnectionString = _gCN

        Dim db As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            db = New VistaDBSQLText
            db.ConnectionString = _gCN
        Else
            db = New SQLServer
            db.ConnectionString = _cnSQLServer
        End If

        Dim bFoldersExist As Boolean = FolderExistsInDroppedFiles(file_names), bFilesExist As Boolean = FileExistsInDroppedFiles(file_names)
        Dim bSingleDirectory As Boolean = (InStr(sLastItem, ".") = 0 And Directory.Exists(sLastItem))

        If bFoldersExist And Not bFilesExist Then eDropType = DroppedType.Folder
        If Not bFoldersExist And bFilesExist Then eDropType = DroppedType.FilesOnly
        If bFoldersExist And bFilesExist Then eDropType = DroppedType.FolderAndFiles
        Dim iLastBackslash As Integer = 0
        Dim sRootDir As String = ""

        ' Files are stored first, all under the selected node, then folders; a FilesOnly drop
        ' matches no branch here and stores nothing.
        If eDropType = DroppedType.FolderAndFiles Then

            iLastBackslash = InstrLast(file_names(0), "\")
            sRootDir = Mid(file_names(0), 1, iLastBackslash)
            For Each s As String In file_names
                If File.Exists(s) Then
                    AddUpdateSingleFilesToFolders(_SelectedNodePKID, s, "", "", "")
                End If
            Next

            Dim aDropped() As String = Nothing
            Dim iTot As Integer = 0
            For Each s As String In file_names

                ' Each folder's lookup and insert use iOriginalNodeID, the selected node, so every
                ' dropped folder becomes a sibling under it.
                If Directory.Exists(s) And Not File.Exists(s) Then
                    ReDim Preserve aDropped(iTot)
                    aDropped(iTot) = s

                    Dim iFolderNodeID As Integer = iOriginalNodeID
                    Dim sResult As String = db.DBLookup("id", "categories", "parent_id = " & iOriginalNodeID & " and node_text = '" & Replace(Path.GetFileName(s), "'", "''") & "'", "")   ' use parent and folder name to find row

                    ' directory may have already been added ... use existing parent_id
                    If IsNumeric(sResult) Then
                        If CInt(sResult) > 0 Then
                            iFolderNodeID = CInt(sResult)
                        End If
                    Else
                        iFolderNodeID = FH.InsertNewCategory(Path.GetFileName(s), iOriginalNodeID)
                    End If

                    ' Now update its files
                    AddUpdateFilesInFolders(iFolderNodeID, s)

                    ProcessFolders(iFolderNodeID, New String() {s})

                End If
            Next

        ElseIf eDropType = DroppedType.Folder Then

            ' With a single folder, that folder becomes a child category of the selected node; a
            ' drop of several folders does nothing in this branch.
            If file_names.Length = 1 Then ' just one folder selected.

                Dim NodeText As String = FileNameOnlyFromFullPath(file_names(0))
                Dim sResult As String = db.DBLookup("id", "categories", "parent_id = " & _SelectedNodePKID & " and node_text = '" & Replace(NodeText, "'", "''") & "'", "")   ' use parent and folder name to find row

                ' directory may have already been added ... use existing parent_id
                If IsNumeric(sResult) Then
                    If CInt(sResult) > 0 Then iOriginalNodeID = CInt(sResult)
                Else
                    iOriginalNodeID = FH.InsertNewCategory(Path.GetFileName(NodeText), _SelectedNodePKID)
                End If

                ' Get this directory's files
                AddUpdateFilesInFolders(iOriginalNodeID, file_names(0))

                ' And process its subdirectories
                ProcessFolders(iOriginalNodeID, file_names)
            Else
                ' user selected multiple directories to drop on a node
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks the subfolders of file_names(0) only: each one gets a found or created child category
    ''' under iNodeID and its files stored, then the call recurses with that subfolder's own
    ''' subdirectory list.
    ''' </summary>
    Private Sub ProcessFolders(ByVal iNodeID As Integer, ByVal file_names() As String)

        If modCommon._traceIt Then Tracer(Nothing)

        Dim FH As New FileHelper
        FH.ConnectionString = _gCN

        Dim db As Object = Nothing

        If _SQLEdition = SQLDatabaseType.VistaDB Then
            db = New VistaDBSQLText
            db.ConnectionString = _gCN
        Else
            db = New SQLServer
            db.ConnectionString = _cnSQLServer
        End If

        ' The Try covers the whole loop, so an exception on one child ends the walk of its
        ' remaining siblings without a message.
        Try
            Dim children As New DirectoryInfo(file_names(0))

            For Each child As DirectoryInfo In children.GetDirectories()
                ' Get this directory's files
                Dim sChildFolder As String = child.FullName
                Dim iChildNodeID As Integer = iNodeID
                Dim sResult As String = db.DBLookup("id", "categories", "parent_id = " & iNodeID & " and node_text = '" & Replace(child.Name, "'", "''") & "'", "")   ' use parent and folder name to find row

                ' directory may have already been added ... use existing parent_id
                If IsNumeric(sResult) Then
                    If CInt(sResult) > 0 Then
                        iChildNodeID = CInt(sResult)
                    End If
                Else
                    iChildNodeID = FH.InsertNewCategory(Path.GetFileName(child.Name), iNodeID)
                End If

                AddUpdateFilesInFolders(iChildNodeID, sChildFolder)

                ' The recursive call walks the subdirectories of only the first entry, placing
                ' them under this child's id; with no subdirectories the array is empty, indexing
                ' it throws, and the empty Catch ends that call.
                Dim aChildren() As String = Directory.GetDirectories(sChildFolder, "*.*")
                ProcessFolders(iChildNodeID, aChildren)
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores the top-level files of MyFolder under iNodeID. New files are inserted with their
    ''' blob, and files already stored are updated. An exception on a file skips that file
    ''' without a message.
    ''' </summary>
    Private Sub AddUpdateFilesInFolders(ByVal iNodeID As Integer, ByVal MyFolder As String)
        If modCommon._traceIt Then Tracer(Nothing)

        Dim sName As String
        Dim sExtension As String
        Dim oBinaryDB As Object = Nothing

        ' On VistaDB a local VistaDBBinary on _gCN is used; otherwise the oSQLServerBinary field
        ' gets a fresh instance on _cnSQLServer.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oBinaryDB = New VistaDBBinary(16384)
            oBinaryDB.ConnectionString = _gCN
        Else
            oSQLServerBinary = New SQLServerDBBinary
            oSQLServerBinary.ConnectionString = _cnSQLServer
        End If

        Dim dtFileLastWrite As Date = Nothing
        Try
            Dim fi As FileInfo
            Dim sFiles() As String = Nothing
            Dim iFileSize As Integer
            Dim iNodeNewAsset As Integer

            ' A failure listing the folder, such as a missing path, lands in the outer Catch and
            ' skips the whole folder.
            sFiles = Directory.GetFiles(MyFolder, "*.*")

            For Each sFile As String In sFiles
                Try

                    ' Skips a path that disappeared between listing and processing.
                    If File.Exists(sFile) Then

                        sName = FileNameWithoutExtension(sFile)
                        sExtension = FileExtensionOnlyFromFullPath(sFile)

                        fi = New FileInfo(sFile)
                        ' FileInfo.Length is a Long, so a file over 2,147,483,647 bytes overflows
                        ' this Integer. The Catch below then skips this file and the loop goes
                        ' on with the next one.
                        iFileSize = fi.Length
                        dtFileLastWrite = fi.LastWriteTime

                        ' check if this file already exists in the database for this node
                        iNodeNewAsset = FileExistsInDatabase(iNodeID, sFile, Date.MinValue)

                        If iNodeNewAsset = 0 Then
                            ' The row is inserted and linked before the blob is saved, because
                            ' SaveBLOBToDB is keyed by the id that InsertBinaryFile returns.
                            iNodeNewAsset = InsertBinaryFile(sFile, Path.GetDirectoryName(sFile), sName, sExtension, iFileSize, iNodeID, dtFileLastWrite, "", "", "")
                            AssignBinaryFileToCategory(iNodeNewAsset, iNodeID)

                            ' This branch tests _bUseSQLServer, but the writer above was chosen by
                            ' _SQLEdition. The two flags must agree, because oBinaryDB is Nothing on the
                            ' server path.
                            If Not _bUseSQLServer Then
                                oBinaryDB.SaveBLOBToDB(iNodeNewAsset, sFile)
                            Else
                                oSQLServerBinary.SaveBLOBToDB(iNodeNewAsset, sFile, "id", "BinaryFileInfo", "document_blob")
                            End If

                        Else
                            ' Existing files are updated with the file's current last-write time.
                            UpdateArchiveExistingFile(iNodeID, iNodeNewAsset, sFile, dtFileLastWrite, "")
                        End If
                    End If
                Catch exFile As Exception
                End Try
            Next

        Catch ex As Exception
        End Try
    End Sub

End Class
