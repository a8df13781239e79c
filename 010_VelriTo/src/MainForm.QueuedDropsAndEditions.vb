Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Queued drops"
    ' The drop handlers queue these with BeginInvoke, so the drag finishes first. Each keeps the
    ' dropped paths in FileDropFileNames and runs the import of its drop target.

    ''' <summary>Files and folders dropped on the folder tree (NlTreeView1_Dropping).</summary>
    Private Sub OpenFile(ByVal files As String())
        FileDropFileNames = files
        ExecuteDragDropOnTreeView()
    End Sub

    ''' <summary>Folders dropped on the top-level drop box (ElLabel1_DragDrop).</summary>
    Private Sub BeginOpenFile(ByVal files As String())
        FileDropFileNames = files
        ExecuteDragDropOnTopLevelDropBox()
    End Sub

    ''' <summary>Files and folders dropped on the file grid (GridFiles_DragDrop).</summary>
    Private Sub MainForm_OpenFiles(ByVal files As String())
        FileDropFileNames = files
        ExecuteDragDropOnGrid()
    End Sub
#End Region

#Region "Folder export"
    ''' <summary>
    ''' Extracts every file queued in lb (Key = binary_file_id, Description = file name, Value =
    ''' target folder, as GetFilePKIDsFromNode fills it), then empties the queue. bFolderExport:
    ''' the folder export counts each call as one folder on the major bar; the database export
    ''' counts its folders itself.
    ''' </summary>
    Private Sub DownloadNodeFiles(ByVal lb As Draterio.Windows.Forms.v1.EntryLib.ELListBox, ByVal bFolderExport As Boolean)
        If _traceIt Then Tracer(Nothing)
        Dim oBlob As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oBlob = New VistaDBBinary(16384)
            oBlob.ConnectionString = _gCN
        Else
            oSQLServerBinary = New SQLServerDBBinary
            oSQLServerBinary.ConnectionString = _cnSQLServer
        End If
        fProgressStatus.ProgressMinorMax = lb.Items.Count
        For i As Integer = 0 To lb.Items.Count - 1
            Dim sTarget As String = lb.Items(i).Value & "\" & Path.GetFileName(CStr(lb.Items(i).Description))
            fProgressStatus.CurrentActionText = "Extracting: " & sTarget
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBlob.RetrieveBLOBFromDB(CInt(lb.Items(i).Key), sTarget)
            Else
                oSQLServerBinary.RetrieveBLOBFromDB(CInt(lb.Items(i).Key), sTarget, "id", "BinaryFileInfo", "document_blob")
            End If
            fProgressStatus.ProgressMinorValue = i + 1
        Next
        lb.Items.Clear()
        If bFolderExport Then fProgressStatus.ProgressMajorValue += 1
    End Sub

    ''' <summary>
    ''' Exports every folder below oNode with its files and e-mails, each into a sub-folder named
    ''' after the node. An empty sPath means oNode's own folder is the one just created, held in
    ''' sFolderNameToCreate.
    ''' </summary>
    Private Sub GetAllChildren(ByVal oNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode, ByVal sPath As String, ByVal bFolderExport As Boolean)
        If _traceIt Then Tracer(Nothing)
        If sPath = "" Then sPath = sFolderNameToCreate
        For Each oChild As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode In oNode.Nodes
            Dim sFolder As String = sPath & "\" & oChild.Text
            fProgressStatus.CurrentActionText = "Creating Folder: " & sFolder
            CreateFolderForNode(sFolder)
            GetFilePKIDsFromNode(CInt(oChild.Key), sFolder)
            DownloadNodeFiles(lbNodeFileDownload, bFolderExport)
            ExportEmailFilesForNode(CInt(oChild.Key), sFolder)
            GetAllChildren(oChild, sFolder, bFolderExport)
        Next
    End Sub
#End Region

#Region "Open and menu rights"
    ''' <summary>
    ''' Web captures and e-mails are opened by the shell for reading only: they are not edited, so
    ''' nothing waits for the program to exit and nothing is checked out.
    ''' </summary>
    Private Function isProcessStartOnlyFile(ByVal sExtension As String) As Boolean
        Select Case LCase(sExtension)
            Case ".mht", ".htm", ".html", ".url", ".msg", ".eml"
                Return True
        End Select
        Return False
    End Function

    ''' <summary>VistaDB: one user, so there is no check-out.</summary>
    Private Sub SetMenuOptionsForPersonalEdition()
        GridFiles_CheckOutSelected.Visible = False
        GridFiles_UndoCheckOut.Visible = False
        ChangeOwnershipToolStripMenuItem.Visible = False
    End Sub

    ''' <summary>SQL Server, Professional: no check-out (as LoadDatabase sets it), properties.</summary>
    Private Sub SetMenuOptionsForProfessionalEdition(ByVal iPKID As Integer)
        SetMenuOptionsForPersonalEdition()
        GridFiles_Properties.Visible = True
    End Sub

    ''' <summary>
    ''' SQL Server, Enterprise: the file's owner, or a user with check-in/out rights, may check out
    ''' a file nobody holds; only the user holding it may undo that. Delete needs ownership or
    ''' delete rights; only the owner passes the file to another user.
    ''' </summary>
    Private Sub SetMenuOptionsForEnterpriseEdition(ByVal iPKID As Integer)
        Dim sAddedBy As String = "", sCheckedOutByID As String = "", sCanCheckInOut As String = "", sCanDelete As String = ""
        Try
            Using cn As IDbConnection = ProviderFactory.GetConnection(_cnSQLServer, EnumProviders.SQLClient)
                Dim cmd As IDbCommand = ProviderFactory.GetCommand("SELECT f.added_by, f.CheckedOutByID, a.canCheckInOut, a.canDelete FROM BinaryFileInfo f " & _
                    "LEFT OUTER JOIN BinaryFileInfo_Access a ON a.binaryfileinfo_id = f.id AND a.UserID = @UserID WHERE f.id = @ID", CommandType.Text, 30, EnumProviders.SQLClient)
                cmd.Connection = cn
                cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@UserID", _UserID))
                cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@ID", iPKID))
                cn.Open()
                Using r As IDataReader = cmd.ExecuteReader()
                    If r.Read() Then
                        sAddedBy = r(0).ToString
                        sCheckedOutByID = r(1).ToString
                        sCanCheckInOut = r(2).ToString
                        sCanDelete = r(3).ToString
                    End If
                End Using
            End Using
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("SetMenuOptionsForEnterpriseEdition()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Button1)
        End Try
        Dim bOwner As Boolean = sAddedBy = CStr(_UserID)
        GridFiles_CheckOutSelected.Visible = True
        GridFiles_UndoCheckOut.Visible = True
        GridFiles_Properties.Visible = True
        GridFiles_CheckOutSelected.Enabled = sCheckedOutByID = "" And (bOwner Or sCanCheckInOut = "True")
        GridFiles_UndoCheckOut.Enabled = sCheckedOutByID = CStr(_UserID)
        GridFiles_DeleteSelected.Enabled = bOwner Or sCanDelete = "True"
        ChangeOwnershipToolStripMenuItem.Visible = bOwner
    End Sub
#End Region

End Class
