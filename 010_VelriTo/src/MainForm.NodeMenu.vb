' Handles the folder tree's context-menu actions on the main form, and the follow-up when the
' process watching an extracted file exits. On that exit, the file's MD5 hash is compared with the
' one stored in BinaryFileInfo. On a mismatch the user may archive the old row, extract new
' searchable text by file extension and write the new blob; if they decline, a SQL Server
' enterprise checkout held by the current user is released. The menu handlers add, rename, delete,
' promote and re-image folders, and most then rebuild the tree with PopulateTreeView(0) or
' LoadFolderProperties. Deletion and image choice go through dialog forms whose events call back
' into this class, and each dialog is closed and its field set to Nothing when done. Each method
' starts by calling Tracer when _traceIt is True.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Text
Imports Draterio.Windows.Forms.v1.Common
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports System.Data.Common
Imports VistaDB
Imports ExceptionHandlerLibrary

#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Property Declarations"

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Runs when oProcessWaitForExit raises UpdateArchiveGrid and works on the file and row that
    ''' object names, through its FileName, PKID and FolderID.
    ''' </summary>
    Private Sub oProcessWaitForExit_UpdateArchiveGrid() Handles oProcessWaitForExit.UpdateArchiveGrid

        If _traceIt = True Then
            Tracer(Nothing)
        End If

        ' When the event names the grid "GridArchive" nothing is done; only other grids lead to
        ' the hash check and grid reload below.
        If oProcessWaitForExit.dgvDataGrid = "GridArchive" Then
        Else

            Dim bDataChanged As Boolean = False
            Dim lHashValue1 As String = ""
            Dim lHashvalueDatabase As String
            Dim oBinaryFileRoutines1 As Object = Nothing
            ' The query helper is held as a late-bound Object so the same DBLookup and
            ' ExecuteNonQuery calls work against either engine: VistaDB uses _gCN and SQL Server
            ' uses _cnSQLServer.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBinaryFileRoutines1 = New VistaDBSQLText()
                oBinaryFileRoutines1.ConnectionString = _gCN
            Else
                oBinaryFileRoutines1 = New SQLServer()
                oBinaryFileRoutines1.ConnectionString = _cnSQLServer
            End If

            ' The blob writer for VistaDB is local, but the SQL Server one is the form-level
            ' oSQLServerBinary; the save step below picks between them by _bUseSQLServer rather
            ' than _SQLEdition.
            Dim oBinaryDB As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBinaryDB = New VistaDBBinary(16384)
                oBinaryDB.ConnectionString = _gCN
            Else
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            Try
                'Check to see if the file was changed
                If _UseVersionControl = True Then

                    ' With version control off, no hash is taken and control goes straight to
                    ' clearing oProcessWaitForExit.
                    lHashValue1 = MD5Hash.GetMD5HashForFile(oProcessWaitForExit.FileName)

                    'Compare this value to the database value

                    Dim lHashValue2 As String = ""
                    Dim fi As IO.FileInfo
                    Dim dateLastModified As Date
                    Dim lFileVersion As String

                    Try
                        lHashValue2 = MD5Hash.GetMD5HashForFile(oProcessWaitForExit.FileName)
                    Catch ex1 As Exception
                    End Try

                    ' The stored hash is read for row PKID; any difference from the fresh file
                    ' hash is treated as an edit and offered for saving.
                    lHashvalueDatabase = oBinaryFileRoutines1.DBLookup("HashData", "BinaryFileInfo", "id=" & oProcessWaitForExit.PKID, "")
                    If lHashvalueDatabase <> lHashValue1 Then
                        If MsgBox("It appears that this file has changed and does not match the file originally extracted." & ControlChars.NewLine & _
                               "Do you want to update the file located in the database with the changed file?", _
                            MsgBoxStyle.YesNo, _
                            "File Changed") = MsgBoxResult.Yes Then

                            ' Size, write time and current version are captured before the row is
                            ' touched, so UpdateBinaryFile can record them; a file over Integer's
                            ' range makes the Long-to-Integer conversion throw, and the outer
                            ' Catch reports it.
                            fi = New IO.FileInfo(oProcessWaitForExit.FileName)
                            Dim lSize As Integer = fi.Length
                            dateLastModified = fi.LastWriteTime
                            lFileVersion = oBinaryFileRoutines1.DBLookup("version", "BinaryFileInfo", "id=" & oProcessWaitForExit.PKID, "")

                            'Step #1: Archive the previous binary file
                            ArchiveBinaryFile(oProcessWaitForExit.PKID)

                            'Step #2: Update the binary file with the new edited file and pass the parsed text
                            Dim sDocument_Text As String = ""
                            ' ArchiveBinaryFile has already copied the old version, so the row can
                            ' now be overwritten. Text extraction is chosen by exact extension
                            ' match; unlisted types such as .xls leave sDocument_Text empty, but
                            ' the file is still saved.
                            Dim sExt As String = FileExtensionOnlyFromFullPath(oProcessWaitForExit.FileName)

                            If sExt = ".txt" Or sExt = ".eml" Then
                                sDocument_Text = GetFileContents(oProcessWaitForExit.FileName, "")
                            ElseIf sExt = ".rtf" Then
                                ' The RTF is loaded into the RichTextBoxConverter control, whose
                                ' Text property gives the content without formatting codes.
                                RichTextBoxConverter.LoadFile(oProcessWaitForExit.FileName)
                                sDocument_Text = RichTextBoxConverter.Text
                            ElseIf sExt = ".htm" Or _
                                      sExt = ".html" Or _
                                      sExt = ".mht" Then
                                Dim sHTML_Text As String = GetFileContents(oProcessWaitForExit.FileName, "")
                                ' The lazy match strips each tag separately, and (.|\n) lets a tag
                                ' span several lines. For example, "<p>Hi</p>" becomes "Hi".
                                ' Entities such as &amp; are left in the text.
                                sDocument_Text = System.Text.RegularExpressions.Regex.Replace(sHTML_Text, "<(.|\n)*?>", String.Empty)
                            ElseIf sExt = ".pdf" Then
                                sDocument_Text = parseUsingPDFBox(oProcessWaitForExit.FileName)
                            ElseIf sExt = ".doc" Or sExt = ".docx" Then
                                ' The Using block disposes the document even if reading fails.
                                ' Each non-null paragraph is followed by a newline, so paragraphs
                                ' "A" and "B" yield "A" & vbCrLf & "B" & vbCrLf.
                                Using oBSDocument As New Bytescout.Document.Document
                                    oBSDocument.Open(oProcessWaitForExit.FileName)
                                    Dim sb As New StringBuilder

                                    For i As Int32 = 0 To oBSDocument.ParagraphCount - 1
                                        Dim oParagraph As Bytescout.Document.Paragraph = oBSDocument.GetParagraph(i)


                                        If Not oParagraph Is Nothing Then
                                            sb.Append(oParagraph.ToString())
                                            sb.AppendLine()
                                        End If
                                    Next

                                    sDocument_Text = sb.ToString()
                                End Using
                            End If

                            ' Metadata and extracted text go through UpdateBinaryFile; the file
                            ' bytes themselves are written separately in the next step.
                            UpdateBinaryFile(oProcessWaitForExit.FileName, _
                                             lFileVersion, _
                                            lSize, _
                                            dateLastModified, _
                                            oProcessWaitForExit.PKID, _
                                            oProcessWaitForExit.FolderID, _
                                            sDocument_Text)

                            If _bUseSQLServer = False Then
                                oBinaryDB.SaveBLOBToDB(oProcessWaitForExit.PKID, oProcessWaitForExit.FileName)
                            Else
                                oSQLServerBinary.SaveBLOBToDB(oProcessWaitForExit.PKID, oProcessWaitForExit.FileName, "id", "BinaryFileInfo", "document_blob")
                            End If
                            bDataChanged = True

                            ' _UseVersionControl is always True at this point, so the archive grid
                            ' is reloaded after every saved change and shows the copy
                            ' ArchiveBinaryFile made.
                            If _UseVersionControl = True Then
                                LoadArchiveGrid()
                            End If

                        Else

                            ' The user declined to save the edited file. An unchanged file never
                            ' reaches this branch, so its checkout is left as it is.
                            bDataChanged = False

                            ' Checkout release applies only to a non-VistaDB database with
                            ' _EnterpriseVersion set.
                            If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                                Dim sAddedBy As String = oBinaryFileRoutines1.DBLookup("added_by", "BinaryFileInfo", "id=" & oProcessWaitForExit.PKID, "")
                                Dim sCheckedout As String = oBinaryFileRoutines1.DBLookup("isCheckedOut", "BinaryFileInfo", "id=" & oProcessWaitForExit.PKID, "")
                                Dim iCheckedoutBy As String = oBinaryFileRoutines1.DBLookup("CheckedOutByID", "BinaryFileInfo", "id=" & oProcessWaitForExit.PKID, "")
                                Dim sSQLDeletePermission As String = oBinaryFileRoutines1.DBLookUp("canDelete", "BinaryFileInfo_Access", "binaryfileinfo_id=" & oProcessWaitForExit.PKID & " And UserID = " & _UserID, "")
                                Dim sSQLCheckedInOutPermission As String = oBinaryFileRoutines1.DBLookUp("canCheckInOut", "BinaryFileInfo_Access", "binaryfileinfo_id=" & oProcessWaitForExit.PKID & " And UserID = " & _UserID, "")

                                ' Empty lookup results become "0" or "False", so a file that was
                                ' never checked out compares as held by no one.
                                If iCheckedoutBy = "" Then iCheckedoutBy = "0"
                                If sCheckedout = "" Then sCheckedout = "False"
                                If sSQLDeletePermission = "" Then sSQLDeletePermission = "False"
                                If sSQLCheckedInOutPermission = "" Then sSQLCheckedInOutPermission = "False"


                                ' The checkout is cleared only when the current user holds it. For
                                ' example, CheckedOutByID "7", _UserID 7 and isCheckedOut "True"
                                ' reset all four checkout columns and reload the grids.
                                If iCheckedoutBy = _UserID.ToString And sCheckedout = "True" Then
                                    Dim strSQL As String = "Update BinaryFileInfo Set isCheckedOut = 0, CheckedOutByID = NULL, DateCheckedOut = NULL, CheckedOutBy = NULL where id = " & oProcessWaitForExit.PKID
                                    oBinaryFileRoutines1.ExecuteNonQuery(strSQL)
                                    LoadAllGrids()
                                End If

                            End If

                        End If
                    End If


                End If
                ' Cleared only after the block succeeds; if an exception is caught,
                ' oProcessWaitForExit stays set.
                oProcessWaitForExit = Nothing
            Catch ex As Exception
                HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("oProcessWaitForExit_UpdateArchiveGrid()", _
                    "txtHowUserAffected.Text", _
                    "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            ' This is a separate Try, so a reload requested through modCommon.oProcessLoadGrids
            ' still runs when the hash check failed. The flag is reset only after LoadAllGrids
            ' succeeds, so a failed reload leaves the request pending.
            Try
                If modCommon.oProcessLoadGrids = True Then
                    LoadAllGrids()
                    modCommon.oProcessLoadGrids = False
                End If
            Catch ex As Exception
                HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("oProcessWaitForExit_UpdateArchiveGrid()", _
                    "txtHowUserAffected.Text", _
                    "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If

    End Sub

    Private Sub AddTopLevelNodeToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddTopLevelNodeToolStripMenuItem1.Click

        If _traceIt = True Then
            Tracer(Nothing)
        End If
        ' Any failure in adding or loading is reported to the user.
        Try
            ' LoadFolderProperties runs after the add so the folder details reflect the tree after
            ' the change.
            AddTopLevelNode()
            LoadFolderProperties()
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("AddTopLevelNodeToolStripMenuItem1_Click()", _
                "The new folder may not have been added.", _
                "Refresh the folder tree and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub fTreeViewImageSelection_CloseClicked() Handles fTreeViewImageSelection.CloseClicked
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        ' Closing the form and clearing the field lets the Is Nothing test in
        ' fTreeViewImageSelection_NodeImageSelectionChanged see that the form is gone.
        If Not fTreeViewImageSelection Is Nothing Then
            fTreeViewImageSelection.Close()
            fTreeViewImageSelection = Nothing
        End If
    End Sub
    Private Sub AddSubNodeToolStripMenuItem_Click(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles AddSubNodeToolStripMenuItem.Click


        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try
            ' With no selection the first root node becomes the parent; on an empty tree Nodes(0)
            ' throws, the empty Catch swallows it and no folder is added.
            If NlTreeView1.SelectedNode Is Nothing Then NlTreeView1.SelectedNode = NlTreeView1.Nodes(0)
            AddSubNode()
            LoadFolderProperties()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RenamelNodeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenamelNodeToolStripMenuItem.Click

        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try
            MsgBox("To rename a folder, select the folder in the Category Explorer and press the F2 Key.", _
                   MsgBoxStyle.Information, "Press F2")
            ' The key goes to whichever control has focus once the message box closes, so the
            ' label edit starts only if the tree has it.
            SendKeys.Send("{F2}")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DeleteNodeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteNodeToolStripMenuItem.Click

        'Delete folder

        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Try
            If MsgBox("Are you certain you want to delete this folder?", MsgBoxStyle.YesNo, "Warning!") = MsgBoxResult.Yes Then

                ElLabel3.Text = ""
                ' The selected node's Key is saved in _SelectedNodePKID before the dialog opens;
                ' with no selection this line throws and the empty Catch ends the action silently.
                _SelectedNodePKID = NlTreeView1.SelectedNode.Key
                fDeleteNodeDialog = New DeleteNodeDialog()
                ' A form must not be top-level to be hosted as a child inside ElModalBox1 over
                ' this form; DoEvents and Refresh then paint it before the handler returns.
                fDeleteNodeDialog.TopLevel = False

                ElModalBox1.Show(Me, fDeleteNodeDialog)
                Application.DoEvents()
                Me.Refresh()

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub fDeleteNodeDialog_DeleteNodeClicked() Handles fDeleteNodeDialog.DeleteNodeClicked

        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Try

            ' The labels are changed and both buttons disabled, and DoEvents repaints the dialog
            ' before DeleteNode blocks the UI thread, so the user can neither repeat nor cancel
            ' the deletion.
            fDeleteNodeDialog.Label1.Text = "Folder && File Deletion In Progress..."
            fDeleteNodeDialog.Label2.Visible = False
            fDeleteNodeDialog.Label3.Visible = False
            fDeleteNodeDialog.btnPack.Enabled = False
            fDeleteNodeDialog.btnClose.Enabled = False
            Application.DoEvents()

            DeleteNode()

            'Reload the Category Explorer
            NlTreeView1.DataSource = Nothing
            ' The tree is unbound and emptied before PopulateTreeView(0) rebuilds it from the
            ' root, so no node of the deleted folder survives. ClearBinaryFileInfo empties the
            ' file details that belonged to it.
            NlTreeView1.Nodes.Clear()
            NlTreeView1.DoRefresh()
            Application.DoEvents()
            ClearBinaryFileInfo()
            PopulateTreeView(0)
            Application.DoEvents()
            fDeleteNodeDialog.packProgressBar.Animate = False
            ' The close handler is called directly, so closing after success follows the same path
            ' as the dialog's Close button.
            fDeleteNodeDialog_CloseClicked()

        Catch ex As Exception
            ' On failure the buttons come back so the user can retry or close. The Nothing test
            ' covers a failure raised after the dialog was already closed.
            If Not fDeleteNodeDialog Is Nothing Then
                fDeleteNodeDialog.packProgressBar.Animate = False
                fDeleteNodeDialog.btnPack.Enabled = True
                fDeleteNodeDialog.btnClose.Enabled = True
            End If
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("fDeleteNodeDialog_DeleteNodeClicked()", _
                "The folder may have been deleted only in part.", _
                "Refresh the folder tree to see what is left, then try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    Private Sub fDeleteNodeDialog_CloseClicked() Handles fDeleteNodeDialog.CloseClicked

        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try


            ' If fDeleteNodeDialog is already Nothing, Close throws and the empty Catch swallows
            ' it, so _bNodeWasDeleted is then left unchanged.
            HideFormProgress()

            fDeleteNodeDialog.Close()
            fDeleteNodeDialog = Nothing

            ' An empty tree after reloading means the last folder was removed, and
            ' _bNodeWasDeleted records that.
            If NlTreeView1.Nodes.Count = 0 Then
                _bNodeWasDeleted = True
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub ChangeToTopLevelNodeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChangeToTopLevelNodeToolStripMenuItem.Click

        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Try
            ' The procedure is given _SelectedNodePKID as last stored, not the tree's current
            ' selection.
            If MsgBox("Are you certain you want to make this sub-folder a top level folder?", MsgBoxStyle.YesNo, "Action Required") = MsgBoxResult.Yes Then

                Dim oSQLStoredProcedures As Object = Nothing
                Dim oDBParams As Object = Nothing

                ' The inner tests repeat the outer ones, so VistaDB always gets VistadbParams with
                ' DbType.Int32, and SQL Server gets SQLdbParams with SqlDbType.Int.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSQLStoredProcedures = New VistaDBStoredProcs()
                    oSQLStoredProcedures.ConnectionString = _gCN
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        oDBParams = New VistaDBStoredProcs.VistadbParams()
                    Else
                        oDBParams = New SQLdbParams()
                    End If
                Else
                    oSQLStoredProcedures = New SQLStoredProcedures()
                    oSQLStoredProcedures.ConnectionString = _cnSQLServer
                    oDBParams = New SQLdbParams()
                End If


                Dim lid As Integer = 0
                Dim sSPName As String = ""

                sSPName = "sp_u_CategoryToTopLevelNode"

                oSQLStoredProcedures.StoredProcedureName = sSPName
                ' ClearParams runs before Add so @NodeID is the only parameter passed to
                ' sp_u_CategoryToTopLevelNode.
                oSQLStoredProcedures.ClearParams()


                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        oDBParams.ColumnDataType = DbType.Int32
                    Else
                        oDBParams.ColumnDataType = SqlDbType.Int
                    End If
                Else
                    oDBParams.ColumnDataType = SqlDbType.Int
                End If

                oDBParams.Direction = ParameterDirection.Input
                oDBParams.ParamName = "@NodeID"
                oDBParams.SourceColumn = "id"
                oDBParams.ColumnDataValue = _SelectedNodePKID

                oSQLStoredProcedures.Add(oDBParams)
                oSQLStoredProcedures.ExecuteNonQuery()
                ' The tree is rebuilt from root 0 so the promoted folder appears at the top level.
                PopulateTreeView(0)
            Else

                Exit Sub

            End If

        Catch ex As Exception

        End Try


    End Sub
    Private Sub RefreshTreeViewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTreeViewToolStripMenuItem.Click

        If _traceIt = True Then
            Tracer(Nothing)
        End If

        ' There is no Try here, so an exception from PopulateTreeView reaches the caller of the
        ' menu event.
        PopulateTreeView(0)
    End Sub
    Private Sub SetNodeImageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetNodeImageToolStripMenuItem.Click

        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try

            ' A new selection form is created on every click; its field is what the CloseClicked
            ' and NodeImageSelectionChanged handlers test.
            fTreeViewImageSelection = New TreeViewImageSelection
            ' Unlike the delete dialog, this form is shown as its own window (a form is top-level
            ' unless told otherwise; under Mono setting TopLevel again recreates the window and its
            ' Load, which lists the images, never runs).
            fTreeViewImageSelection.Image_List = ImageListBig
            fTreeViewImageSelection.Show()
            fTreeViewImageSelection.BringToFront()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the selected folder's stored image index and applies that image to the header label
    ''' and the tree background, then resets the window title.
    ''' </summary>
    Private Sub SetCategoryImage()

        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Dim lImageindex As String

        Dim oSQL As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSQL = New VistaDBSQLText()
            oSQL.ConnectionString = _gCN
        Else
            oSQL = New SQLServer()
            oSQL.ConnectionString = _cnSQLServer
        End If

        ' The lookup returns text that CInt converts. For example "3" selects
        ' ImageListBig.Images(3); an empty result makes CInt throw, and nothing in this method
        ' catches it.
        lImageindex = oSQL.DBLookup("node_image_index", "Categories", "id = " & _SelectedNodePKID.ToString, "")

        ElLabel3.Text = NlTreeView1.SelectedNode.Text
        ElLabel3.ForegroundImageStyle.Image = ImageListBig.Images(CInt(lImageindex))
        NlTreeView1.ContainerStyle.BackgroundImageStyle.Image = ImageListBig.Images(CInt(lImageindex))
        ' The title is rebuilt from _gApplicationName and _gVersion, for example "App (Version:
        ' x)".
        Me.Text = _gApplicationName & " " & "(Version: " & _gVersion & ")"

        ' DoRefresh and DoEvents repaint the tree so the new background image appears at once.
        NlTreeView1.DoRefresh()
        Application.DoEvents()

    End Sub
    Private Sub fTreeViewImageSelection_NodeImageSelectionChanged() Handles fTreeViewImageSelection.NodeImageSelectionChanged
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        If Not fTreeViewImageSelection Is Nothing Then
            ' NodeImageUpdate runs first, because SetCategoryImage reads node_image_index back
            ' from Categories and shows whatever value is stored at that moment.
            NodeImageUpdate()
            SetCategoryImage()
        End If

    End Sub

#End Region

End Class
