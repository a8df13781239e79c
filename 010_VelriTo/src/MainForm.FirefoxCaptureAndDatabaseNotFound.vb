' Captures the page currently open in a browser reachable over DDE into an MHT archive and stores
' it under the selected folder node; it also runs the database chooser, the new-database dialog
' and folder drops on the top-level drop box. The capture routines read the address through
' GetURLFromFireFox, build a unique .mht path in _tempPath, and load, parse and save the page with
' aspNetMHT. They then pass the file to AddUpdateSingleFilesToFolders with _SelectedNodePKID
' before LoadAllGrids refreshes the view. Progress and cancellation go through fProgressStatus and
' _CancelUpload. ElModalBox1 hosts every chooser, dialog and message shown here, and the forms
' live in WithEvents fields whose handlers stay attached until the fields are set to Nothing.
#Region " Using "
Imports System.IO
#End Region
Imports System.Security.AccessControl
Imports System.Collections
Imports Draterio.Windows.Forms.v1
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports Draterio.Windows.Forms.v1.Common
Imports VistaDB.Provider
Imports Infralution.Licensing
Imports System.Data
Imports System.Drawing
Imports System.Text
Imports System.Math

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Form Level variables "
#End Region

#Region " Fields "
#End Region

#Region " Public Properties "
    '----------------------------------------------------------------------
    ' Property        : fCopyOrMove
    '----------------------------------------------------------------------
    Private WithEvents fCopyOrMove As CopyOrMove
    '----------------------------------------------------------------------
    ' Property        : fDialog1 
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : CancelUpload
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : fProgressStatus
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : fMessages
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : fDatabaseNotFound
    '----------------------------------------------------------------------

    '----------------------------------------------------------------------
    ' Property        : _blnDraggingNode 
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : _SelectedNodePKID
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : _SelectedPKIDS
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : _SelectedNode 
    '----------------------------------------------------------------------
    '----------------------------------------------------------------------
    ' Property        : _RecursiveKeys
    '----------------------------------------------------------------------

    Public Property SelectedPKIDS() As ArrayList
        Get
            ' The ArrayList is handed out by reference, so a caller that adds or removes keys
            ' changes the form's own selection list.
            Return _SelectedPKIDS
        End Get
        Set(ByVal value As ArrayList)
            ' Assigning stores the caller's list itself, so later changes the caller makes to that
            ' list show up here too.
            _SelectedPKIDS = value
        End Set
    End Property

    Public Property SelectedNode() As NLTreeNode
        Get
            Return _SelectedNode
        End Get
        Set(ByVal value As NLTreeNode)
            _SelectedNode = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object, so any value can be stored and readers must cast it to whatever they
    ''' expect.
    ''' </summary>
    Public Property RecursiveKeys() As Object
        Get
            Return _RecursiveKeys
        End Get
        Set(ByVal value As Object)
            _RecursiveKeys = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Works through five progress steps: build the target name, load the page, parse it, save the
    ''' .mht, then store it in the database; LoadAllGrids always runs at the end unless a cancel
    ''' check exits first. If GetURLFromFireFox fails it returns an empty string, and that empty
    ''' address is still passed to LoadUrl.
    ''' </summary>
    Private Sub CaptureWebPageFromFirefox()
        Dim sGoodFileName As String = GetURLFromFireFox()
        Dim sNewWebPageName As String
        Dim sRXHTML As String = ""
        Dim ebError As Boolean

        fProgressStatus.HeaderText = "Capturing Web Page"
        If Not fProgressStatus Is Nothing Then
            fProgressStatus.FileInformation.Text = "Accessing web site... - " & sGoodFileName
        End If

        fProgressStatus.CurrentActionText = "Working... Accessing, saving and converting web page:  - " & sGoodFileName
        fProgressStatus.ProgressMajorMax = 5
        fProgressStatus.ProgressMajorValue = 1
        ' DoEvents paints the new progress text and handles queued input before _CancelUpload is
        ' tested, so a cancel request can take effect between steps.
        Application.DoEvents()
        Me.Refresh()

        ' Leaving at this point writes nothing: the temp name has not been made yet and the grids
        ' are not reloaded.
        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        If Not fProgressStatus Is Nothing Then
            fProgressStatus.FileInformation.Text = "Aquiring web page... " & sGoodFileName.ToString
        End If

        Application.DoEvents()
        Me.Refresh()
        ' GetTempFileName creates an empty file with a unique name, and only that name is kept.
        ' For example, a temp path ending in tmpA1B2.tmp loses its .tmp, the rest goes through
        ' modCommon.FileNameOnlyFromFullPath, and the result is joined after _tempPath with .mht
        ' appended.
        Dim sTempFileName As String = Path.GetTempFileName
        sNewWebPageName = _tempPath & modCommon.FileNameOnlyFromFullPath(Replace(sTempFileName, ".tmp", "")) & ".mht"
        ' The placeholder is deleted straight away, so only its unique name is used and no empty
        ' .tmp file is left behind.
        File.Delete(sTempFileName)

        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        If Not fProgressStatus Is Nothing Then
            fProgressStatus.FileInformation.Text = "Preparing to save web page as: " & sNewWebPageName.ToString
        End If

        Application.DoEvents()
        Me.Refresh()
        Dim oMime As aspNetMHT.MHT
        aspNetMHT.MHT.LoadLicenseResource("aspNetMHT_xml")

        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        oMime = New aspNetMHT.MHT
        ' These options allow file-scheme addresses, stop the component from raising errors and
        ' ignore missing (404) linked resources, so one broken image does not stop the whole
        ' capture.
        oMime.AllowFileScheme = True
        oMime.ThrowException = False
        oMime.Ignore404 = True
        oMime.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322)"
        oMime.StreamEncoding = System.Text.Encoding.UTF8
        oMime.LoadUrl(sGoodFileName)

        'Load the webpage from the web server

        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        fProgressStatus.FileInformation.Text = "Web page aquired..."
        Application.DoEvents()
        Me.Refresh()

        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        ' ebError is set only by the outer Catch. Because Parse has its own Try, a failed Parse
        ' does not set it, and RawText is still read and the file still saved.
        ebError = False
        Try
            fProgressStatus.FileInformation.Text = "Parsing webpage..."
            fProgressStatus.ProgressMajorMax = 5
            fProgressStatus.ProgressMajorValue = 2
            Application.DoEvents()
            Me.Refresh()

            If _CancelUpload Then
                ElModalBox1.Close()
                Exit Sub
            End If

            Try
                ' Parse failures are dropped on purpose, so the page is kept with whatever
                ' resources were gathered before the failure.
                oMime.Parse()   'Locate each of the linked imagens and place those images into the MHT
            Catch ex As Exception
                'tough noogies
            End Try

            ' The raw text is kept so it can be passed to the database call together with the
            ' saved file.
            sRXHTML = oMime.RawText

        Catch ex As Exception
            ebError = True
        End Try

        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        If Not fProgressStatus Is Nothing Then
            fProgressStatus.FileInformation.Text = "Saving binary file to disk..."
        End If

        fProgressStatus.ProgressMajorMax = 5
        fProgressStatus.ProgressMajorValue = 3

        Application.DoEvents()
        Me.Refresh()
        oMime.ThrowException = False
        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        ' Save errors are swallowed here; the File.Exists check below decides whether anything is
        ' stored.
        Try
            If Not ebError Then oMime.SaveToFile(sNewWebPageName)
        Catch ex As Exception

        End Try

        If _CancelUpload Then
            ElModalBox1.Close()
            Exit Sub
        End If

        ' Both conditions must hold: a missing file or an earlier error skips the database step,
        ' but the grids are still reloaded below.
        If File.Exists(sNewWebPageName) And Not ebError Then
            If Not fProgressStatus Is Nothing Then
                fProgressStatus.FileInformation.Text = "Save file within database..."
            End If

            fProgressStatus.ProgressMajorMax = 5
            fProgressStatus.ProgressMajorValue = 4
            Application.DoEvents()
            Me.Refresh()

            ' The arguments are the folder key taken from the selected tree node, the local .mht
            ' path, the raw page text, sURL as the source address and the page title reported by
            ' the component.
            AddUpdateSingleFilesToFolders(_SelectedNodePKID, sNewWebPageName, sRXHTML, sURL, oMime.HtmlTitle)
        End If

        If Not fProgressStatus Is Nothing Then
            fProgressStatus.FileInformation.Text = "Reloading grid..."
        End If

        fProgressStatus.ProgressMajorMax = 5
        fProgressStatus.ProgressMajorValue = 5
        Application.DoEvents()
        Me.Refresh()

        ' Setting the variable to Nothing only drops this method's reference; the object is not
        ' disposed here.
        If Not oMime Is Nothing Then
            oMime = Nothing
        End If

        ' The grids are reloaded whether or not a file was stored, so they match the database
        ' after the attempt.
        LoadAllGrids()
        Me.Refresh()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Runs the capture inside one Try that swallows every error, then closes ElModalBox1 if it is
    ''' still showing. It parses the DDE reply as comma-separated quoted fields before loading the
    ''' page.
    ''' </summary>
    Private Sub CaptureWebPageFromFirefoxORG()

        Dim iQuoteCommaPos, iCommaPos As Integer
        Dim oMime As aspNetMHT.MHT
        Dim sGoodFileName As String 'get link from using NDDE
        Dim sNewWebPageName As String
        Dim sGoodFileNameWebAddress As String
        Dim sRXHTML As String
        Dim ebError As Boolean

        If _traceIt Then Tracer(Nothing)

        Try

            sGoodFileName = GetURLFromFireFox()

            If Not fProgressStatus Is Nothing Then
                fProgressStatus.FileInformation.Text = "Accessing web site... - " & sGoodFileName
            End If

            fProgressStatus.CurrentActionText = "Working... Accessing, saving and converting web page:  - " & sGoodFileName
            fProgressStatus.ProgressMajorMax = 4
            fProgressStatus.ProgressMajorValue = 1
            Application.DoEvents()
            Me.Refresh()

            sGoodFileNameWebAddress = ""

            If Not fProgressStatus Is Nothing Then
                fProgressStatus.FileInformation.Text = "Aquiring web page... " & sGoodFileName.ToString
            End If

            Application.DoEvents()
            Me.Refresh()

            iCommaPos = 0
            iQuoteCommaPos = 0
            iCommaPos = InStr(sGoodFileName, ",")
            sGoodFileNameWebAddress = Mid(sGoodFileName, iCommaPos + 2, sGoodFileName.Length)
            iQuoteCommaPos = InStr(sGoodFileNameWebAddress, """,")
            ' If the reply has no quote-comma pair, InStr returns 0, Mid gets a length of -1 and
            ' throws, and the outer Catch ends the capture with nothing stored.
            sGoodFileNameWebAddress = Mid(sGoodFileNameWebAddress, 1, iQuoteCommaPos - 1)
            sGoodFileNameWebAddress = RemoveIllegalChars(sGoodFileNameWebAddress)
            sGoodFileNameWebAddress = Replace(sGoodFileNameWebAddress, " ", "_")
            Dim sTempFileName As String = Path.GetTempFileName
            ' The name is replaced with the unique temp-file name here, so the .mht path in
            ' _tempPath never clashes with an earlier capture.
            sGoodFileNameWebAddress = FileNameOnlyFromFullPath(Replace(sTempFileName, ".tmp", ""))
            File.Delete(sTempFileName)

            sNewWebPageName = _tempPath & sGoodFileNameWebAddress & ".mht"

            If Not fProgressStatus Is Nothing Then
                fProgressStatus.FileInformation.Text = "Preparing to save web page as: " & sNewWebPageName.ToString
            End If

            Application.DoEvents()
            Me.Refresh()

            sGoodFileName = Mid(sGoodFileName, 2, iCommaPos - 2)
            sGoodFileName = Replace(sGoodFileName, """", "")

            aspNetMHT.MHT.LoadLicenseResource("aspNetMHT_xml")
            oMime = New aspNetMHT.MHT
            oMime.AllowFileScheme = True
            oMime.ThrowException = False
            oMime.Ignore404 = True
            oMime.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322)"
            oMime.StreamEncoding = System.Text.Encoding.UTF8
            oMime.AllowEmtpyBodies = True
            oMime.LoadUrl(sURL)

            'Load the webpage from the web server
            ebError = False
            Try
                fProgressStatus.FileInformation.Text = "Parsing webpage..."
                fProgressStatus.ProgressMajorMax = 5
                fProgressStatus.ProgressMajorValue = 2

                Application.DoEvents()
                Me.Refresh()
                oMime.Parse()   'Locate each of the linked images and place those images into the MHT
            Catch ex As Exception
                ' Unlike the five-step routine, a Parse failure here sets ebError, so the page is
                ' neither saved nor stored.
                ebError = True
                'tough noogies
            End Try

            sRXHTML = oMime.RawText

            If Not fProgressStatus Is Nothing Then
                fProgressStatus.FileInformation.Text = "Preparing to save file..."
            End If

            fProgressStatus.ProgressMajorMax = 4
            fProgressStatus.ProgressMajorValue = 2
            Application.DoEvents()
            Me.Refresh()

            If Not ebError Then oMime.SaveToFile(sNewWebPageName)


            'Save the MHT file to the HDD

            If Not fProgressStatus Is Nothing Then
                fProgressStatus.FileInformation.Text = "Preparing to save file to database..."
            End If

            fProgressStatus.ProgressMajorMax = 4
            fProgressStatus.ProgressMajorValue = 3

            Application.DoEvents()
            Me.Refresh()
            If File.Exists(sNewWebPageName) And Not ebError Then

                AddUpdateSingleFilesToFolders(_SelectedNodePKID, sNewWebPageName, sRXHTML, sURL, Trim(oMime.HtmlTitle))

            End If

            If Not fProgressStatus Is Nothing Then
                fProgressStatus.FileInformation.Text = "Reloading grid..."
            End If

            fProgressStatus.ProgressMajorMax = 4
            fProgressStatus.ProgressMajorValue = 4

            Application.DoEvents()
            Me.Refresh()

            If Not oMime Is Nothing Then
                oMime = Nothing
            End If

            LoadAllGrids()

        Catch ex As Exception

        End Try

        Me.Refresh()
        Application.DoEvents()
        ' This close runs on both success and failure, since the outer Catch falls through to
        ' these lines.
        If ElModalBox1.IsShowing = True Then ElModalBox1.Close()

    End Sub

    ''' <summary>
    ''' Opens a DDE conversation on topic WWW_GetWindowInfo and requests the URL item. The raw reply
    ''' is returned unparsed: the five-step capture passes it straight to LoadUrl, while
    ''' CaptureWebPageFromFirefoxORG splits it into fields.
    ''' </summary>
    Private Function GetURLFromFireFox() As String

        If _traceIt Then Tracer(Nothing)

        Dim ddeClient As NDde.Client.DdeClient = Nothing
        Dim sURL As String
        sURL = ""

        Try
            ddeClient = New NDde.Client.DdeClient("Firefox", "WWW_GetWindowInfo")
            ddeClient.Connect()
            ' The timeout is in milliseconds, so Integer.MaxValue (2,147,483,647) lets the request
            ' wait about 24.8 days for the browser to answer.
            Dim resultURL As String = ddeClient.Request("URL", Integer.MaxValue)
            ddeClient.Disconnect()
            sURL = resultURL

        Catch ex As System.Exception
            ' Any DDE failure, such as no browser listening, is dropped here and the empty string
            ' set above is returned.
            Application.DoEvents()
        Finally
            ' The Finally block disposes the client whether the request worked or threw, and the
            ' null check covers a constructor that failed.
            If ddeClient IsNot Nothing Then ddeClient.Dispose()
        End Try

        Return sURL

    End Function

    ''' <summary>
    ''' The chooser is closed and cleared only when the modal box is showing; otherwise it stays
    ''' referenced while Dialog1 is shown in the same host.
    ''' </summary>
    Private Sub fDatabaseNotFound_CreateNewDatabaseClicked() Handles fDatabaseNotFound.CreateNewDatabaseClicked
        If _traceIt Then Tracer(Nothing)

        If ElModalBox1.IsShowing = True Then
            ElModalBox1.Close()
            fDatabaseNotFound.Close()
            fDatabaseNotFound = Nothing
        End If

        fDialog1 = New Dialog1
        ' A form must have TopLevel set to False before it can be placed inside another control
        ' such as the modal box.
        fDialog1.TopLevel = False
        ElModalBox1.Show(Me, fDialog1)

    End Sub

    ''' <summary>
    ''' Closes the chooser in the same way as the create-new handler, then hands over to
    ''' ShowDecryptionForm.
    ''' </summary>
    Private Sub fDatabaseNotFound_EncryptedFileSelected() Handles fDatabaseNotFound.EncryptedFileSelected
        If _traceIt Then Tracer(Nothing)
        If ElModalBox1.IsShowing = True Then
            ElModalBox1.Close()
            fDatabaseNotFound.Close()
            fDatabaseNotFound = Nothing
        End If

        ShowDecryptionForm()

    End Sub

    ''' <summary>
    ''' The chooser has set the connection. Both load routines read the version-control setting.
    ''' </summary>
    Private Sub fDatabaseNotFound_DatabaseChanged() Handles fDatabaseNotFound.DatabaseChanged
        If _traceIt Then Tracer(Nothing)
        ' Unlike the create and decrypt handlers, this one closes and clears the chooser even when
        ' the modal box is not showing.
        If ElModalBox1.IsShowing = True Then ElModalBox1.Close()
        fDatabaseNotFound.Close()
        fDatabaseNotFound = Nothing
        If _bUseSQLServer Then
            LoadSQLDatabase()
        Else
            LoadDatabase()
        End If
        LoadTagsListBox()
        SortMRUList()
    End Sub

    Private Sub fDatabaseNotFound_CloseClicked() Handles fDatabaseNotFound.CloseClicked
        If _traceIt Then Tracer(Nothing)
        If ElModalBox1.IsShowing = True Then ElModalBox1.Close()
        fDatabaseNotFound.Close()
        fDatabaseNotFound = Nothing
        ' Closing without picking a database falls back to CheckForConnection to judge the current
        ' connection.
        CheckForConnection()
    End Sub

    ''' <summary>
    ''' Check-out and owner show only for SQL Server in the Enterprise edition, as in MainForm_Load.
    ''' </summary>
    Private Sub fDatabaseNotFound_SetMenuOptions() Handles fDatabaseNotFound.SetVistaDBModeMenuOptions, fDatabaseNotFound.SetSQLServerMenuOptions
        If _traceIt Then Tracer(Nothing)
        ' Not applies only to the bracketed comparison. For example, with _SQLEdition equal to
        ' VistaDB the result is False whatever _EnterpriseVersion holds, and any other edition
        ' needs _EnterpriseVersion to be True.
        Dim bSQLServer As Boolean = Not (_SQLEdition = SQLDatabaseType.VistaDB) And _EnterpriseVersion
        GridFiles_CheckOutSelected.Visible = bSQLServer
        GridFiles_UndoCheckOut.Visible = bSQLServer
        txtOwner.Visible = bSQLServer
        lblOwner.Visible = bSQLServer
    End Sub

    Private Sub btnOpenDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenDatabase.Click
        If _traceIt Then Tracer(Nothing)
        ' A new chooser is made on each click; because the Handles clauses above require a
        ' WithEvents field, assigning it here attaches those handlers.
        fDatabaseNotFound = New DatabaseNotFound
        fDatabaseNotFound.ImageList16 = ImageListMenu
        fDatabaseNotFound.TopLevel = False
        ElModalBox1.Show(Me, fDatabaseNotFound)
    End Sub

    Private Sub btnCreateNewDB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateNewDB.Click
        If _traceIt Then Tracer(Nothing)
        fDialog1 = New Dialog1
        fDialog1.TopLevel = False
        ElModalBox1.Show(Me, fDialog1)
    End Sub

    ''' <summary>
    ''' Dialog1 has already made the new file the connection (_gCN and My.Settings).
    ''' </summary>
    Private Sub fDialog1_DatabaseCreated() Handles fDialog1.DatabaseCreated
        If _traceIt Then Tracer(Nothing)
        ' Closing first clears fDialog1. LoadDatabase is then called on every path, whatever
        ' _bUseSQLServer holds.
        fDialog1_CloseClicked()
        LoadDatabase()
        LoadTagsListBox()
        SortMRUList()
    End Sub

    Private Sub fDialog1_CloseClicked() Handles fDialog1.CloseClicked
        If _traceIt Then Tracer(Nothing)
        If ElModalBox1.IsShowing Then ElModalBox1.Close()
        ' Setting the field to Nothing detaches the Handles-clause handlers from the closed
        ' dialog.
        fDialog1 = Nothing
    End Sub


    ''' <summary>
    ''' Accepts dropped files and grid rows as a copy and swaps the label image; other data is
    ''' marked as a node drag only when the incoming effect is already Move. If ImageList32 has
    ''' fewer than two images, the indexer throws before Effect is set and the swallowed error
    ''' leaves Effect unchanged.
    ''' </summary>
    Private Sub ElLabel1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ElLabel1.DragEnter

        If _traceIt Then Tracer(Nothing)

        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Or e.Data.GetDataPresent(GetType(System.Data.DataRowView)) Or e.Data.GetDataPresent(GetType(System.Windows.Forms.DataGridViewRow)) Then
                'Proper Data Type ..
                ElLabel1.BackgroundImage = ImageList32.Images(1)
                e.Effect = DragDropEffects.Copy
            Else
                If (e.Effect = DragDropEffects.Move) Then
                    _blnDraggingNode = True
                    e.Effect = DragDropEffects.Move

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' ExecuteDragDropOnTopLevelDropBox reads element 0, so this must hold at least one path before
    ''' that method is called.
    ''' </summary>
    Private Property FileDropFileNames() As String()
    Private Sub ExecuteDragDropOnTopLevelDropBox()
        If _traceIt Then Tracer(Nothing)

        Dim strInitialDirectory As String = ""
        ' The default stays Folder when the helpers report neither folders nor files, so such a
        ' drop takes the import branch.
        Dim DroppedType As DroppedType = DroppedType.Folder
        Dim sPath As String = FileDropFileNames(0)
        Dim fFileHelper As New FileHelper
        Dim bNewFolderExists As Boolean
        Dim bFileExists As Boolean
        Dim bNewFolder As Boolean

        fFileHelper.ConnectionString = _gCN

        bNewFolderExists = FolderExistsInDroppedFiles(FileDropFileNames)
        bFileExists = FileExistsInDroppedFiles(FileDropFileNames)
        bNewFolder = InStr(sPath, ".") = 0 And Directory.Exists(sPath) = True

        If bNewFolderExists = True And bFileExists = False Then
            DroppedType = DroppedType.Folder
        ElseIf bNewFolderExists = False And bFileExists Then
            DroppedType = DroppedType.FilesOnly
        ElseIf bNewFolderExists = True And bFileExists = True Then
            DroppedType = DroppedType.FolderAndFiles
        End If

        ' A drop that includes files is refused with the IllegalFolderDrop message while
        ' _bTopLevelDropBoxDropping is set. For example, a folder dropped together with a file
        ' counts as FolderAndFiles and only shows the message.
        If (DroppedType = DroppedType.FilesOnly Or DroppedType = DroppedType.FolderAndFiles) And _bTopLevelDropBoxDropping Then
            ' Any form already in ElModalBox1 is closed first, and the message is shown only if
            ' the box is no longer showing.
            If ElModalBox1.IsShowing = True Then ElModalBox1.Close()
            Application.DoEvents()
            fMessages = New Messages
            fMessages.TopLevel = False
            fMessages.RichTextBox1.Rtf = My.Resources.Resources.IllegalFolderDrop
            If ElModalBox1.IsShowing = False Then
                Application.DoEvents()
                ElModalBox1.Show(Me, fMessages)
                Application.DoEvents()
            End If
        Else
            Dim iFolderNumber As Integer

            fProgressStatus.AnimationOff()

            ' Only the first dropped path is walked and counted, even when several folders were
            ' dropped.
            Dim di As New IO.DirectoryInfo(FileDropFileNames(0))
            ' The recursive file count is stored before the walk starts. Subfolders that cannot
            ' be read are left out of the count.
            _intTotalFilesInFolders = CountReadableFiles(FileDropFileNames(0))
            ' The total is stored before this call so the walk can report progress against it.
            WorkWithDirectory(0, di, FileDropFileNames(0))

            iFolderNumber = _SelectedNodePKID
            ' The tree is rebuilt from the top so the imported folders appear.
            PopulateTreeView(0)

            ' The size label is refreshed only when SQL Server is not in use, from GetFileSize
            ' applied to _gCN.
            If _bUseSQLServer = False Then
                lblDBSize.Text = ConvertSize(GetFileSize(_gCN))
            End If

            Me.Refresh()
            NlTreeView1.DoRefresh()
            NlTreeView1.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Counts recursively. Each Try catches only UnauthorizedAccessException, so a folder whose
    ''' file list is denied can still have its subfolders counted. For example, a root with 3 files,
    ''' a readable subfolder with 2 and a denied one gives 5. Any other exception, such as a missing
    ''' folder, goes on to the caller.
    ''' </summary>
    Private Function CountReadableFiles(ByVal sFolder As String) As Integer
        Dim iCount As Integer = 0
        Try
            iCount = Directory.GetFiles(sFolder).Length
        Catch ex As UnauthorizedAccessException
        End Try
        Try
            For Each sSubFolder As String In Directory.GetDirectories(sFolder)
                iCount += CountReadableFiles(sSubFolder)
            Next
        Catch ex As UnauthorizedAccessException
        End Try
        Return iCount
    End Function

End Class
