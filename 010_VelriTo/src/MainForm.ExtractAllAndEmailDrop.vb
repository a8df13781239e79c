' Handles two menu commands and email drag-and-drop for the main form. One command exports every
' file and email to a folder tree under a user-chosen directory, and the other also exports every
' archived version. The drop handler turns Outlook messages dropped on the email grid into stored
' emails linked to the selected category. These handlers share form fields: the download
' directory, the selected-node fields, the file list box `lbNodeFileDownload`, the progress
' counters and the `fProgressStatus` modal box. Every database call picks a VistaDB or SQL Server
' client from `_SQLEdition` and the matching connection string.
Imports System.Drawing
Imports System.IO
Imports System.Data
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System
Imports System.Collections
Imports System.Runtime.InteropServices
Imports System.Environment
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region "Properties"


#End Region

#Region "Toolbar Menu Items"
    ''' <summary>
    ''' This routine will extract all current files from the database
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExtractAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtractAllToolStripMenuItem.Click
        ' Exports the current files of every root category and its direct children. The folders
        ' are named after the node text, so the output mirrors the tree, for example
        ' `C:\Out\Reports\Q1` for child Q1 under Reports.
        If _traceIt = True Then
            Tracer()
        End If

        Dim oSelectData As New SaveFileDialog()
        Dim sNumRows As String
        Dim sNumFolders As String

        lbNodeFileDownload.Items.Clear()
        ' this will retrieve the directory to save the files to...
        Dim fbd As New FolderBrowserDialog

        ' If the dialog is cancelled, `SelectedPath` is empty. The length check inside the loop
        ' then skips every export, and `ExtractAllEverythingToolStripMenuItem_Click` reads the
        ' same field to decide whether to go on.
        fbd.ShowDialog()

        _DownloadDirectory = fbd.SelectedPath

        ElModalBox1.Show(Me, fProgressStatus)
        ' This first maximum comes from the selected node's subtree. The category count below
        ' replaces it whenever that lookup returns a number.
        fProgressStatus.ProgressMajorMax = NlTreeView1.SelectedNode.Nodes.RecursiveCount
        fProgressStatus.CurrentActionText = "Preparing to extract files..."
        fProgressStatus.AnimationOff()
        Me.Refresh()

        Dim oSQLClient As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSQLClient = New VelriTo.VistaDBSQLText
            oSQLClient.ConnectionString = _gCN
        Else
            oSQLClient = New VelriTo.SQLServer
            oSQLClient.ConnectionString = _cnSQLServer
        End If


        ' Empty filter and order arguments make this a count over the whole table. The result is a
        ' string, so it is checked with `IsNumeric` before being used as a progress maximum.
        sNumRows = oSQLClient.DBLookup("Count(*)", "BinaryFileInfo", "", "")


        If IsNumeric(sNumRows) Then
            fProgressStatus.ProgressMinorMax = CInt(sNumRows)
        End If

        sNumFolders = oSQLClient.DBLookup("Count(*)", "Categories", "", "")
        If IsNumeric(sNumFolders) Then
            fProgressStatus.ProgressMajorMax = CInt(sNumFolders)
            ' Stored so each folder step can reset the major maximum before advancing the count.
            ' `DownloadNodeFiles` may change that maximum in between.
            _intTotalFoldersToExport = CInt(sNumFolders)

        End If

        _intTotalFoldersProcessed = 0

        ' Only root nodes are handled directly. Each one is made the selected node so that the
        ' helpers called below, which read `SelectedNode` and the `_Selected*` fields, work on it.
        For Each oNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode In NlTreeView1.Nodes
            'this will read all the files listed in the parent node and copy has necessary - only the current ones though.
            If oNode.ParentNode Is Nothing Then
                ' The list box is emptied for each root, so files gathered for one root are never
                ' downloaded into the next root's folder.
                lbNodeFileDownload.Items.Clear()
                NlTreeView1.SelectedNode = oNode
                _SelectedNodePKID = oNode.Key
                _SelectedNodeText = oNode.Text
                _SelectedNode = oNode
                _RecursiveKeys = oNode.Nodes.RecursiveKeys.Count
                oNode.Tag = oNode.Text

                NlTreeView1.SelectedNode.Tag = oNode.Text
                If _DownloadDirectory.Length > 0 Then

                    fProgressStatus.CurrentActionText = "Creating Folder: " & _DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text
                    CreateFolderForNode(_DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text)
                    'create path directory with the folder being the name of the parent

                    sFolderNameToCreate = _DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text

                    ' Fills the download list and writes the emails for the root node itself.
                    ' Actual file download happens only in the branches below.
                    GetFilePKIDsFromNodeNew(NlTreeView1.SelectedNode.Key, sFolderNameToCreate)

                    ExportEmailFilesForNode(NlTreeView1.SelectedNode.Key, sFolderNameToCreate)

                    ' A node with no descendants is a leaf. Its gathered files are downloaded now,
                    ' and it counts as one processed folder.
                    If NlTreeView1.SelectedNode.Nodes.RecursiveCount = 0 Then
                        DownloadNodeFiles(lbNodeFileDownload, False)
                        fProgressStatus.ProgressMajorMax = _intTotalFoldersToExport
                        _intTotalFoldersProcessed += 1
                        fProgressStatus.ProgressMajorValue = _intTotalFoldersProcessed
                    Else
                        ' Only direct children get their own subfolder here. Each child's files
                        ' are gathered and downloaded through the shared list box before
                        ' `GetAllChildren` runs for that child.
                        For Each oChildNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode In NlTreeView1.SelectedNode.Nodes
                            sFolderNameToCreate = _DownloadDirectory & "\" & NlTreeView1.SelectedNode.Text
                            sFolderNameToCreate = sFolderNameToCreate & "\" & oChildNode.Text

                            fProgressStatus.CurrentActionText = "Creating Folder: " & sFolderNameToCreate
                            CreateFolderForNode(sFolderNameToCreate)

                            GetFilePKIDsFromNode(oChildNode.Key, sFolderNameToCreate)

                            DownloadNodeFiles(lbNodeFileDownload, False)
                            GetAllChildren(oChildNode, "", False)
                            ExportEmailFilesForNode(oChildNode.Key, sFolderNameToCreate)

                            fProgressStatus.ProgressMajorMax = _intTotalFoldersToExport
                            _intTotalFoldersProcessed += 1
                            fProgressStatus.ProgressMajorValue = _intTotalFoldersProcessed
                        Next

                    End If
                End If

            End If

            Application.DoEvents()
            Me.Refresh()
        Next

        ' Resets the counter so a later export, or the archive pass, starts its progress from
        ' zero.
        _intTotalFoldersProcessed = 0
        ElModalBox1.Close()

        NlAlert1.Items(1).TitleText = "Database Export Of Current Files Completed"
        NlAlert1.Items(1).DescriptionText = "All current versions of files have been exported."

        ' Alert slot 1 is reused for both export completions, with only its text changed.
        NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(117)
        NlAlert1.Show(NlAlert1.Items(1))


    End Sub
    ''' <summary>
    ''' this will export eml files
    ''' </summary>
    ''' <param name="NodeID"></param>
    ''' <param name="DownloadPath"></param>
    ''' <remarks></remarks>
    Private Sub ExportEmailFilesForNode(ByVal NodeID As Integer, ByVal DownloadPath As String)
        ' Writes every email linked to category `NodeID` into `DownloadPath`. Each file is named
        ' from the stored name plus extension of its `BinaryEmailInfo` row.
        If _traceIt = True Then
            Tracer()
        End If
        Try

            Dim oSQLClient As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQLClient = New VelriTo.VistaDBSQLText
                oSQLClient.ConnectionString = _gCN
            Else
                oSQLClient = New VelriTo.SQLServer
                oSQLClient.ConnectionString = _cnSQLServer
            End If


            Dim sEmailFILEnAME As String
            Dim dsEmail As DataSet

            sEmailFILEnAME = oSQLClient.DBLookup("email_file_id", "EmailFilesToCategories", "", "")

            ' `NodeID` is an Integer, so the concatenated filter is always a plain number.
            dsEmail = oSQLClient.GetDataSet("SELECT email_file_id FROM EmailFilesToCategories Where CategoryID = " & NodeID)
            ' With no result set there is nothing to write, so the folder is left without emails.
            If dsEmail Is Nothing Then Exit Sub

            'Write out first to avoid loading database
            Dim oVistaBinary As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oVistaBinary = New VistaDBBinary(16384)
                oVistaBinary.ConnectionString = _gCN
            Else
                ' `oSQLServerBinary` is a form field, not a local. The archive export below
                ' assigns the same field.
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            For Each oRow As DataRow In dsEmail.Tables(0).Rows

                ' The name and extension columns are joined in SQL. The file lands directly in
                ' `DownloadPath`, so two emails with the same stored name write to the same path.
                sEmailFILEnAME = oSQLClient.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & oRow("email_file_id"), "")
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oVistaBinary.RetrieveEmailBLOBFromDB(oRow("email_file_id"), DownloadPath & "\" & sEmailFILEnAME)
                Else


                    ' The SQL Server reader takes the key column, table and blob column
                    ' explicitly. The VistaDB reader above has its email table built in.
                    oSQLServerBinary.RetrieveBLOBFromDB(oRow("email_file_id"), DownloadPath & "\" & sEmailFILEnAME, "id", "BinaryEmailInfo", "document_blob")
                End If

            Next


        Catch ex As Exception
            ' Any failure ends this node's email export at the failing row and shows a dialog. The
            ' exception does not reach the caller, so the overall export moves on to the next
            ' node.
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("ExtractSelectedFiles()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)

        End Try

    End Sub

    ''' <summary>
    ''' exports all archive files for all current files listed in the database
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExtractAllEverythingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtractAllEverythingToolStripMenuItem.Click
        ' Runs the full current-file export first. That step also asks for the target directory,
        ' so both exports share one root folder.
        If _traceIt = True Then
            Tracer()
        End If

        'This extracts latest version of all current files
        ExtractAllToolStripMenuItem_Click(sender, e)

        ' An empty directory means the folder dialog was cancelled, so no archive pass runs.
        If _DownloadDirectory.Length = 0 Then Exit Sub

        ElModalBox1.Show(Me, fProgressStatus)
        fProgressStatus.ProgressMajorMax = NlTreeView1.SelectedNode.Nodes.RecursiveCount
        fProgressStatus.CurrentActionText = "Preparing to extract files..."
        fProgressStatus.AnimationOff()

        Me.Refresh()


        'all current work is done, now another sql command to get archived info

        Dim sSQL, sPathCurrentArchive, sBinaryFILEnAME As String

        ' Produces one row per archived version per category the file is linked to. A file linked
        ' to two categories is therefore written into both categories' Archive folders.
        sSQL = "" &
            "SELECT BinaryFilesArchive.id, BinaryFilesArchive.binary_file_id, BinaryFilesArchive.version, BinaryFilesToCategories.categoryID, Categories.node_text " &
            "FROM BinaryFilesArchive " &
            "INNER JOIN BinaryFilesToCategories " &
            "ON BinaryFilesArchive.binary_file_id = BinaryFilesToCategories.binary_file_id " &
            "INNER JOIN Categories " &
            "ON BinaryFilesToCategories.categoryID = Categories.id "

        Dim oSQLClient As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSQLClient = New VelriTo.VistaDBSQLText
            oSQLClient.ConnectionString = _gCN
        Else
            oSQLClient = New VelriTo.SQLServer
            oSQLClient.ConnectionString = _cnSQLServer
        End If

        'Write out first to avoid loading database
        Dim oVistaBinary As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oVistaBinary = New VistaDBBinary(16384)
            oVistaBinary.ConnectionString = _gCN
        Else
            oSQLServerBinary = New SQLServerDBBinary
            oSQLServerBinary.ConnectionString = _cnSQLServer
        End If


        Dim data As DataSet

        data = oSQLClient.GetDataSet(sSQL)
        For Each row As DataRow In data.Tables(0).Rows

            ' Builds `<root>\<node_text>\Archive\Version <n>\`, for example
            ' `C:\Out\Reports\Archive\Version 3\`. Child categories are placed directly under the
            ' root here too, not under their parent's folder. The trailing backslash lets the file
            ' name be appended as is.
            sPathCurrentArchive = _DownloadDirectory & "\" & row("node_text") & "\" & "Archive" & "\Version " & row("version") & "\"
            CreateFolderForNode(sPathCurrentArchive)

            ' The archive row's own `id` is the key both for this name lookup and for the blob
            ' read below.
            sBinaryFILEnAME = oSQLClient.DBLookup("File_Name + File_Ext", "BinaryFilesArchive", "id=" & row("id"), "")
            fProgressStatus.CurrentActionText = "Extracting: " & sPathCurrentArchive & sBinaryFILEnAME
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oVistaBinary.RetrieveBLOBFromDBArchive(row("id"), sPathCurrentArchive & sBinaryFILEnAME)
            Else

                oSQLServerBinary.RetrieveBLOBFromDB(row("id"), sPathCurrentArchive & sBinaryFILEnAME, "id", "BinaryFilesArchive", "document_blob")

            End If
        Next row

        ' Set before the modal box closes so the bar shows its maximum on the next progress
        ' display.
        fProgressStatus.ProgressMajorMaxVisible = True
        ElModalBox1.Close()

        NlAlert1.Items(1).TitleText = "Database Export Of Archived Files Completed"
        NlAlert1.Items(1).DescriptionText = "All archived versions of files have been exported."

        NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(117)
        NlAlert1.Show(NlAlert1.Items(1))
    End Sub
#End Region

#Region "Email Storage "

#Region "Drag and Drop Email"

    ''' <summary>
    ''' Only runs when `_bUseSQLServer` is set. It looks up the `added_by` value of the selected
    ''' category, ignores any lookup failure, and leaves the drag effect unchanged.
    ''' </summary>
    Private Sub NlTreeView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles NlTreeView1.DragEnter
        If _traceIt = True Then
            Tracer()
        End If
        If _bUseSQLServer = True Then 'This is not fully implemented

            Dim oSQLServer As Object = Nothing
            oSQLServer = New SQLServer
            oSQLServer.ConnectionString = _cnSQLServer

            Dim strResults As String = ""

            Try

                strResults = oSQLServer.DBLookUp("added_by", "categories", "id=" & NlTreeView1.SelectedNode.Key, "")

                If IsNumeric(strResults) Then

                End If


            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Accepts a drag only when it carries the `RenPrivateMessages` format. Otherwise the effect
    ''' stays at its default, and Windows Forms then raises no `DragDrop` on the grid.
    ''' </summary>
    Private Sub gridEmail_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridEmail.DragEnter

        If _traceIt = True Then
            Tracer()
        End If
        Try
            If e.Data.GetDataPresent("RenPrivateMessages") Then
                ' Records that the drop in progress is email, for any code that branches on
                ' `_DropType`.
                _DropType = DropDataTypes.Email
                e.Effect = DragDropEffects.All
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
        End Try
    End Sub

    Private Sub gridEmail_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridEmail.DragDrop
        If _traceIt = True Then
            Tracer()
        End If

        EmailDragDrop(sender, e)

    End Sub

    ''' <summary>
    ''' Imports each dropped Outlook item. The item is saved to the temp folder, checked for a
    ''' duplicate, stored, and linked to the selected category. Tab page 7 is shown while this runs
    ''' and is hidden again after the Try, on both success and failure.
    ''' </summary>
    Private Sub EmailDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        '----------------------------

        If _traceIt = True Then
            Tracer()
        End If

        ElTab1.TabPages(7).Visible = True
        Application.DoEvents()
        Me.Refresh()


        Try

            If ElModalBox1.IsShowing = False Then
                ElModalBox1.Show(Me, fProgressStatus)
            End If
            fProgressStatus.CurrentActionText = "Retrieving email from Outlook Storage... Please wait."

            Me.Refresh()


            Application.DoEvents()
            ' Wraps the drop data so the Outlook virtual-file formats can be read. Descriptors
            ' give the names and contents give the streams.
            Dim mydata As OutlookDataObject = New OutlookDataObject(e.Data)

            Dim iMessageID As Int32 = 0
            Dim bHasAttachments As Boolean = False

            'Outlook returns a FileDescriptor object which can be used to obtain
            'the filename and a FileContents object which returns a IO.Stream
            'which contains the data.

            '--- we get this to extract the filename from it...

            Dim fileDescriptors() As String = CType(mydata.GetData("FileGroupDescriptor"), String())
            ' The two arrays are parallel: index x of the descriptors names the stream at index x
            ' of the contents.
            Dim fileContents() As IO.MemoryStream = CType(mydata.GetData("FileContents"), IO.MemoryStream())
            Dim fileName As String

            If fileDescriptors.Length > 0 Then
                If ElModalBox1.IsShowing = False Then
                    ElModalBox1.Show(Me, fProgressStatus)
                End If
            End If
            'Loop through each file and write it out - there may be more than one.


            intFilesToBeProcessed = fileDescriptors.Length
            _intTotalFilesInFolders = fileDescriptors.Length
            intFilesProcessed = 0
            _intTotalFilesProcessed = 0


            For x As Integer = 0 To fileDescriptors.Length - 1
                intFilesProcessed += 1
                _intTotalFilesProcessed += 1
                fileName = fileDescriptors(x)
                Dim fs As IO.MemoryStream = fileContents(x)

                ' Only a dropped stream whose name ends in ".msg" is parsed as a message and stored.
                ' Anything else is skipped.
                Dim oMessage As OutlookStorage.Message = Nothing
                Try

                    ' The extension must be exactly `.msg` in the string comparison. Other dropped
                    ' files are counted but neither parsed nor stored.
                    If System.IO.Path.GetExtension(fileName) = ".msg" Then
                        oMessage = New OutlookStorage.Message(fs)
                        Dim strSubject As String
                        Dim strBodyText As String
                        Dim strSenderEmailAddress As String
                        Dim strHTMLBody As String
                        Dim sSendDate As Date
                        Dim sToWhom As String
                        'When saving the Outlook MAIL message, you can get the body in three
                        'different formats:
                        ' oMessage.BodyHtml
                        ' oMessage.BodyRtf
                        ' oMessage.BodyText
                        '-I choose the BodyText which is straight text just as it was 
                        ' written in the original eMail message (not preattached with 
                        ' the external address and warning, if the external eMail 
                        ' warning is set 

                        strSubject = oMessage.Subject
                        strBodyText = oMessage.BodyText
                        strSenderEmailAddress = oMessage.From
                        strHTMLBody = oMessage.BodyText
                        sSendDate = oMessage.ReceivedOrSentTime


                        sToWhom = ""

                        'process the message 
                        Dim rec As OutlookStorage.Recipient

                        Dim arrTo As ArrayList

                        ' Builds the recipient summary stored with the email, one `<type name>:
                        ' <display name>; ` entry per recipient, ending in a trailing separator.
                        ' With no recipients it stays empty.
                        For Each rec In oMessage.Recipients

                            arrTo = New ArrayList

                            arrTo.Add(rec.Type.ToString & ": " & rec.DisplayName)

                            sToWhom = sToWhom & rec.Type.ToString & ": " & rec.DisplayName & "; "

                        Next 'recipient

                        If System.IO.Path.GetExtension(fileName) = ".msg" Then
                            fileName = System.IO.Path.GetFileNameWithoutExtension(fileName)
                            fileName = RemoveIllegalChars(fileName) & ".msg"
                            ' The temp copy gets a random name with a `.msg` extension. That
                            ' avoids clashes in the temp folder, and the extension passed to
                            ' `AddSingleEmail` below stays `.msg`.
                            fileName = System.IO.Path.GetRandomFileName & ".msg"
                            ' `_tempPath` is joined by plain concatenation, so it must already end
                            ' with a directory separator.
                            oMessage.Save(_tempPath & fileName)
                            ShowProgress(intFilesProcessed, intFilesToBeProcessed, _tempPath & fileName)

                            '----------CALL AddEmail()
                            iMessageID = 0
                            Try

                                ' Duplicates are found by subject and send date. If the lookup
                                ' throws, the ID stays 0 and the message is treated as new.
                                iMessageID = EmailExistsInDatabase(strSubject, sSendDate)


                            Catch ex As Exception

                            End Try

                            bHasAttachments = HasEmailAttachments(oMessage)
                            ' Only new messages are stored and linked. A message already in the
                            ' database is not linked to the currently selected category.
                            If iMessageID = 0 Then

                                iMessageID = AddSingleEmail(_tempPath & fileName, strSubject, System.IO.Path.GetExtension(fileName), strSenderEmailAddress,
                                                            sSendDate, sToWhom, bHasAttachments, strBodyText)


                                ' A positive ID means the insert succeeded. The link row then ties
                                ' it to `_SelectedNodePKID`, which is the category the grid
                                ' currently shows.
                                If iMessageID > 0 Then

                                    Dim oDBTemp As Object = Nothing

                                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                                        oDBTemp = New VelriTo.VistaDBSQLText
                                        oDBTemp.ConnectionString = _gCN
                                    Else
                                        oDBTemp = New VelriTo.SQLServer
                                        oDBTemp.ConnectionString = _cnSQLServer
                                    End If
                                    Dim strSQL As String = "INSERT INTO EmailFilesToCategories (email_file_id, CategoryID) " &
                                                            "Values (" & iMessageID & "," & _SelectedNodePKID & ")"

                                    oDBTemp.ExecuteNonQuery(strSQL)

                                End If


                            End If


                            '----------END CALL AddEmail()

                        End If

                    End If

                Finally
                    ' Runs even when parsing or saving throws, so each message's storage is
                    ' released before the exception leaves the loop.
                    If Not oMessage Is Nothing Then oMessage.Dispose()
                    If Not oMessage Is Nothing Then oMessage = Nothing
                End Try
            Next 'file name
            If Not mydata Is Nothing Then mydata = Nothing
            'now reload data because it may have been added or updated

            LoadEmailGrid()
            LoadEmailAllGrid()
            Application.DoEvents()
            If ElModalBox1.IsShowing = True Then
                ElModalBox1.Close()
            End If

            ' Clears the counters so the next drop or export starts its progress from zero.
            intFilesToBeProcessed = 0
            _intTotalFilesInFolders = 0
            intFilesProcessed = 0
            _intTotalFilesProcessed = 0
        Catch ex As Exception
            ' Any failure stops the remaining dropped items. Items already stored stay in the
            ' database, and the counters are cleared the same way as on success.
            If ElModalBox1.IsShowing = True Then
                ElModalBox1.Close()
            End If

            intFilesToBeProcessed = 0
            _intTotalFilesInFolders = 0
            intFilesProcessed = 0
            _intTotalFilesProcessed = 0
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
        End Try
        ElTab1.TabPages(7).Visible = False
    End Sub

#End Region

#End Region

End Class
