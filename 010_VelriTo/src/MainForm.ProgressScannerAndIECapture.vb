' Drives the main form's modal progress box, the scanner dialog and the capture of web pages into
' .mht files stored under the selected folder node. Long steps run on the UI thread, so progress
' text is pushed into fProgressStatus. Application.DoEvents lets queued UI events run between
' steps, after which _CancelUpload is checked. ElModalBox1 hosts one child form at a time
' (progress panel, scanner or tab picker), each set non-top-level before it is shown, and the
' handlers close the box when that form reports done or close. A capture takes a URL from open
' browser windows or from GetURLFromFireFox, loads it with aspNetMHT, saves it to a temporary .mht
' file, imports it with AddUpdateSingleFilesToFolders and reloads all grids.
Imports System.IO
Imports VistaDB.DDA
Imports VistaDB.Provider
Imports System.Text
Imports System.Security.Principal
Imports System.Environment
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports Windows7.DesktopIntegration
Imports Windows7.DesktopIntegration.Windows7Taskbar
Imports Windows7.DesktopIntegration.WindowsForms
Imports ExceptionHandlerLibrary
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports SHDocVw
Imports Bytescout.Document

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Progress panel shown inside ElModalBox1. Declared WithEvents so this form can handle its
    ''' events. The update routines below write to it, and several of them assume it has already
    ''' been created.
    ''' </summary>
    Public WithEvents fProgressStatus As ProgressStatus
    ''' <summary>
    ''' The box closes only when it is showing and no message form is parented in it. DoEvents runs
    ''' in every case, so a close is painted before the caller goes on.
    ''' </summary>
    Private Sub HideFormProgress()
        If _traceIt = True Then Tracer(Nothing)
        ' Tab page 7 is hidden and the progress texts are cleared whenever the progress box
        ' closes. A note shown in the box (fMessages) stays there until its OK button.
        If Me.ElModalBox1.IsShowing = True And (fMessages Is Nothing OrElse fMessages.Parent Is Nothing) Then
            ElTab1.TabPages.Item(7).Visible = False
            Me.fProgressStatus.HeaderText = ""
            Me.fProgressStatus.CurrentActionText = ""
            Me.ElModalBox1.Close()
        End If
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Replaces all five parts of the progress display at once, including the action icon, and does
    ''' nothing while fProgressStatus has not been created. DoEvents followed by Refresh lets the
    ''' box repaint while the caller keeps the UI thread busy.
    ''' </summary>
    Friend Sub UpdateFormProgressMessage(ByVal sHeaderText As String, ByVal sCurrentAction As String, ByVal sFileInformation As String, ByVal sFooterText As String, ByVal ActionImage As Image)
        If _traceIt = True Then Tracer(Nothing)
        Try
            If Not (Me.fProgressStatus Is Nothing) Then
                Me.fProgressStatus.lblCurrentAction.ForegroundImageStyle.Image = ActionImage
                Me.fProgressStatus.HeaderText = sHeaderText
                Me.fProgressStatus.CurrentActionText = sCurrentAction
                Me.fProgressStatus.FileInformation.Text = sFileInformation
                Me.fProgressStatus.FooterText = sFooterText
                Application.DoEvents()
                Me.Refresh()
            Else
            End If
        Catch ex As Exception
            ' A failure while updating is reported in the handled-exception dialog with e-mailing
            ' switched off, and the caller then carries on.
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("UpdateFormProgressMessage()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        End Try
    End Sub
    ''' <summary>
    ''' File-batch overload. A ProgValue from 1 to ProgMaximum updates both bars. A ProgValue of 0
    ''' is the signal to close the progress box and clear the taskbar indicator. Negative values or
    ''' values above ProgMaximum change nothing but still pump events.
    ''' </summary>
    Private Sub ShowProgress(ByVal ProgValue As Integer, ByVal ProgMaximum As Integer, ByVal sFile As String)
        If _traceIt = True Then Tracer(Nothing)
        Try
            If ProgValue > 0 And ProgValue <= ProgMaximum Then
                Dim intFileSize As Integer = GetFileSize(sFile)
                ' The minor bar takes its maximum from intFilesToBeProcessed rather than
                ' ProgMaximum, which serves only the range test above. The major bar shows files
                ' processed overall against all files in the folders.
                Me.fProgressStatus.ProgressMinorMax = Me.intFilesToBeProcessed
                Me.fProgressStatus.ProgressMinorValue = ProgValue
                Me.fProgressStatus.ProgressMajorMax = _intTotalFilesInFolders
                Me.fProgressStatus.ProgressMajorValue = _intTotalFilesProcessed
                Me.fProgressStatus.RefreshAll()
                ' Overall fraction done: with 3 of 12 files processed, 3 / 12 gives 0.25, and the
                ' next line turns it into 25 for the taskbar percentage.
                Dim dPercentage = CDbl(_intTotalFilesProcessed / _intTotalFilesInFolders)
                Dim fTaskBarProgress As Single = Single.Parse(CStr(dPercentage)) * 100
                Try
                    ' The taskbar is touched only when _OS reads exactly "Windows 7". A failure
                    ' there is shown in the handled-exception dialog, while any other failure in
                    ' this block is swallowed.
                    If _OS = "Windows 7" Then Me.SetTaskbarProgress(fTaskBarProgress)
                Catch ex As Exception
                    HandledExceptionManager.EmailError = False
                    HandledExceptionManager.ShowDialog("ShowProgress()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
                End Try
            Else
            End If
            Application.DoEvents()
        Catch ex As Exception

        End Try
        Try
            ' Zero closes the progress box. The taskbar state is then set to Normal, then
            ' NoProgress, and its value to 0. Errors here are ignored.
            If ProgValue = 0 Then
                HideFormProgress()
                If _OS = "Windows 7" Then Me.SetTaskbarProgressState(Windows7Taskbar.ThumbnailProgressState.Normal)
                If _OS = "Windows 7" Then Me.SetTaskbarProgressState(Windows7Taskbar.ThumbnailProgressState.NoProgress)
                If _OS = "Windows 7" Then Me.SetTaskbarProgress(0)
            Else

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Text-only overload that sets the header and the current action without touching the bars.
    ''' </summary>
    Private Sub ShowProgress(ByVal sTitle As String, ByVal sMessage As String)
        If _traceIt = True Then Tracer(Nothing)
        Try
            Me.fProgressStatus.HeaderText = sTitle
            Me.fProgressStatus.CurrentActionText = sMessage
            Me.fProgressStatus.RefreshAll()
            Application.DoEvents()
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ShowProgress()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        End Try
        Try
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ShowProgress()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the progress panel back to its starting look (header, footer, cleared action,
    ''' animation, cancel button) before closing. fProgressStatus is kept, so its next showing
    ''' starts from that state rather than from the previous run's text. Nothing happens if the box
    ''' is not showing.
    ''' </summary>
    Private Sub CloseModalBox()
        If _traceIt = True Then Tracer(Nothing)
        If Me.ElModalBox1.IsShowing = True Then
            Me.fProgressStatus.HeaderText = "Preparing To Execute..."
            Me.fProgressStatus.FooterText = "..."
            Me.fProgressStatus.CurrentActionText = ""
            Me.fProgressStatus.AnimationOn()
            Me.fProgressStatus.CancelButtonVisible = True
            Me.fProgressStatus.RefreshAll()
            Me.ElModalBox1.Close()
        End If
    End Sub
    ''' <summary>
    ''' Each click builds a fresh ScannerForm bound to the selected node. TopLevel = False is
    ''' required before the form can be hosted as a child inside ElModalBox1.
    ''' </summary>
    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        If _traceIt = True Then Tracer(Nothing)
        fScannerForm = New ScannerForm
        fScannerForm.SelectedNodeID = _SelectedNodePKID
        fScannerForm.ClearBuffer()
        fScannerForm.TopLevel = False
        Me.ElModalBox1.Show(Me, fScannerForm)
    End Sub
    ''' <summary>
    ''' After a scan, the dialog closes the same way as with its close button, and the grids are
    ''' reloaded so the new items appear.
    ''' </summary>
    Private Sub fScannerForm_ScanCompleted() Handles fScannerForm.ScanCompleted
        If _traceIt = True Then Tracer(Nothing)
        fScannerForm_CloseClicked()
        LoadAllGrids()
    End Sub
    ''' <summary>
    ''' The scan button's text is reset and the button re-enabled before the form is hidden. The
    ''' Finally releases the form in every case, which also detaches its WithEvents handlers.
    ''' </summary>
    Private Sub fScannerForm_CloseClicked() Handles fScannerForm.CloseClicked
        If _traceIt = True Then Tracer(Nothing)
        Try
            If Me.ElModalBox1.IsShowing = True Then
                If Not (Me.fScannerForm Is Nothing) Then
                    Me.fScannerForm.Hide()
                    Me.fScannerForm.btnBeginScan.Enabled = True
                    Me.fScannerForm.btnBeginScan.Text = "&Scan"
                End If
                Me.ElModalBox1.Close()
            End If
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("fScannerForm.CloseClicked()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
            Me.fScannerForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' The menu item and the toolbar button share this handler.
    ''' </summary>
    Private Sub CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem.Click, btnIEToMHT.Click
        If _traceIt = True Then Tracer(Nothing)
        LoadIEWebPageCapture()
    End Sub
    ''' <summary>
    ''' Lists open browser windows in the tab-picker form and shows it in ElModalBox1. The picker is
    ''' reused if it still exists, so its list is cleared first to avoid entries from an earlier
    ''' opening.
    ''' </summary>
    Private Sub LoadIEWebPageCapture()
        If _traceIt = True Then Tracer(Nothing)
        If fIEBrowserTabSelection Is Nothing Then
            Me.fIEBrowserTabSelection = New IEBrowserTabSelection
        End If
        Me.fIEBrowserTabSelection.TopLevel = False
        Me.fIEBrowserTabSelection.lbIE.Items.Clear()
        Dim ShellWindows As New ShellWindows()
        Dim IE As InternetExplorer
        ' ShellWindows yields shell windows of more than one kind. Only those whose Name is
        ' "Windows Internet Explorer" are taken, and blank titles and the "about:Tabs" page are
        ' skipped.
        For Each IE In ShellWindows
            If IE.Name = "Windows Internet Explorer" Then
                If Not IE.LocationName = "" Then
                    If Not IE.LocationName = "about:Tabs" Then
                        Debug.Flush()
                        Debug.Print(IE.LocationName & " - " & IE.LocationURL)
                        ' The title becomes the item's Value with every "/" replaced by "_", so a
                        ' title a/b becomes a_b. The full URL goes into Description, and the Go
                        ' handler later captures from it.
                        Dim strName As String = IE.LocationName
                        strName = Replace(strName, "/", "_")
                        Dim siteUri As New Uri(IE.LocationURL)
                        Dim tabItem As New LLListBoxItem
                        tabItem.Value = strName
                        tabItem.Description = IE.LocationURL
                        Me.fIEBrowserTabSelection.lbIE.Items.Add(tabItem)

                    End If
                End If
            End If
        Next
        Me.ElModalBox1.Show(Me, Me.fIEBrowserTabSelection)

    End Sub
    ''' <summary>
    ''' Runs when the user confirms the picker. The box is closed first because each capture shows
    ''' and closes its own progress in ElModalBox1. Checked items are captured one after another in
    ''' list order, each from the URL held in its Description.
    ''' </summary>
    Private Sub fIEBrowserTabSelection_GoClicked() Handles fIEBrowserTabSelection.GoClicked
        If _traceIt = True Then Tracer(Nothing)
        Me.ElModalBox1.Close()
        For Each oItem As LLListBoxItem In Me.fIEBrowserTabSelection.lbIE.Items
            If oItem.CheckState = CheckState.Checked Then

                Dim sSavePath As String = oItem.Description
                If Mid(sSavePath, sSavePath.Length) = "/" Then
                    sSavePath = Replace(sSavePath, "http://www.", "")
                    sSavePath = Replace(sSavePath, "https://www.", "")
                    sSavePath = Replace(sSavePath, ".com", "")
                    sSavePath = Replace(sSavePath, ".net", "")
                    sSavePath = Replace(sSavePath, ".org", "")
                Else
                    Dim LastBackSlash As Integer = InstrLast(sSavePath, "/")
                    If LastBackSlash > 0 Then
                        sSavePath = Mid(sSavePath, LastBackSlash + 1, Len(sSavePath))
                        Dim Dot As Integer = InStr(sSavePath, ".")
                        If Dot > 0 Then
                            sSavePath = Mid(sSavePath, 1, Dot - 1)
                        End If
                    Else
                        If LastBackSlash > -1 Then
                            sSavePath = "default"

                        End If
                    End If
                End If
                SaveWebPageToMHT(oItem.Description)

            Else
            End If
        Next
        ' The picker is dropped so the next LoadIEWebPageCapture builds a new one.
        ' HideFormProgress then closes the box if a capture left it open.
        fIEBrowserTabSelection = Nothing
        HideFormProgress()
    End Sub
    ''' <summary>
    ''' Closing only shuts the box; the picker form and its list stay in place for reuse.
    ''' </summary>
    Private Sub fIEBrowserTabSelection_CloseClicked() Handles fIEBrowserTabSelection.CloseClicked
        If _traceIt = True Then Tracer(Nothing)
        Me.ElModalBox1.Close()
    End Sub
    ''' <summary>
    ''' Captures one URL: loads it with aspNetMHT, writes it to a temporary .mht file, imports it
    ''' into the selected node and reloads the grids. _CancelUpload is checked between steps, and
    ''' when it is set the box closes and the routine returns without importing.
    ''' </summary>
    Private Sub SaveWebPageToMHT(ByVal sURL As String)
        If _traceIt = True Then Tracer(Nothing)

        ' The licence is checked before the progress box opens: once aspNetMHT's evaluation is over it
        ' throws, and the box, which only this routine closes, would stay open.
        aspNetMHT.MHT.LoadLicenseResource("aspNetMHT_xml")
        ' Holds the page's raw text for the import. It stays empty if reading RawText fails.
        Dim sParsedString As String = ""
        ShowFormProgress()
        Me.UpdateFormProgressMessage("Capturing Web Page...", "Accessing web site...", sURL, "Please Wait...", My.Resources.ImportingWebPage)
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        Dim sTempMHTDocPath As String
        ' GetTempFileName creates a unique empty .tmp file on disk. Its name, without .tmp, is
        ' reused as the base of the .mht path under _tempPath. A path like ...\Temp\tmp4A2.tmp
        ' becomes _tempPath & "tmp4A2.mht". The empty .tmp file is then removed.
        Dim sTempFileName As String = System.IO.Path.GetTempFileName
        File.Delete(sTempFileName)
        sTempMHTDocPath = _tempPath & FileNameOnlyFromFullPath(Replace(sTempFileName, ".tmp", "")) & ".mht"
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        Me.UpdateFormProgressMessage("Capturing Web Page...", "Accessing web site...", sURL, "Saving web page as: " & sTempMHTDocPath.ToString, My.Resources.ImportingWebPage)
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        ' The options are set before LoadUrl is called, and the later Parse, RawText, SaveToFile
        ' and HtmlTitle calls work on what it loaded.
        Dim mht As New aspNetMHT.MHT

        mht.AllowFileScheme = True
        ' must be set for screenshot
        mht.ThrowException = False
        mht.Ignore404 = True
        mht.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322)"
        mht.StreamEncoding = Encoding.UTF8
        mht.LoadUrl(sURL)
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        Me.UpdateFormProgressMessage("Web Page Capture Complete...", "Parsing web-page...", sURL, sTempMHTDocPath.ToString, My.Resources.ImportingWebPage)
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        ' bError marks a failure while reading the parsed text. A failure inside Parse itself is
        ' swallowed by the inner Try and leaves it False.
        Dim bError As Boolean = False
        Try
            If _CancelUpload = True Then
                Me.ElModalBox1.Close()
                Exit Sub
            Else
            End If
            Me.UpdateFormProgressMessage("Web Page Capture Complete...", "Parsing web-page...", sURL, sTempMHTDocPath.ToString, My.Resources.ParsingFile)
            Try
                mht.Parse()
            Catch ex As Exception

            End Try
            sParsedString = mht.RawText

        Catch ex As Exception
            bError = True
        End Try
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        mht.ThrowException = False
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        Me.UpdateFormProgressMessage("Saving Web Page...", "Preparing web-page for insertion...", sURL, sTempMHTDocPath.ToString, My.Resources.SavingFileToDisk)
        Try

            ' Saving is skipped after an error, and a save failure is ignored here. The
            ' File.Exists test below decides whether anything is imported.
            If bError = False Then mht.SaveToFile(sTempMHTDocPath)


        Catch ex As Exception


        End Try
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        ' The import runs only when the .mht file exists and no error was flagged.
        If File.Exists(sTempMHTDocPath) And bError = False Then
            ' The title is cleaned for storage. It is trimmed, stripped of line breaks and tabs,
            ' trimmed again and cut to its first 249 characters, so a 300-character title keeps
            ' characters 1 to 249.
            Dim sHTML_PageTitle As String = Trim(mht.HtmlTitle)
            sHTML_PageTitle = Trim(sHTML_PageTitle)
            sHTML_PageTitle = Replace(sHTML_PageTitle, vbNewLine, "")
            sHTML_PageTitle = Replace(sHTML_PageTitle, vbTab, "")
            sHTML_PageTitle = Trim(sHTML_PageTitle)
            If sHTML_PageTitle.Length > 249 Then sHTML_PageTitle = Mid(sHTML_PageTitle, 1, 249)
            Me.UpdateFormProgressMessage("Storing Web Page...", "Importing web-page...", sURL, sTempMHTDocPath.ToString, My.Resources.ImportingFile)
            AddUpdateSingleFilesToFolders(_SelectedNodePKID, sTempMHTDocPath, sParsedString, sURL, sHTML_PageTitle)

        End If
        If Not (mht Is Nothing) Then mht = Nothing
        ' The grids are reloaded and the box is closed whether or not the import happened.
        Me.UpdateFormProgressMessage("Working...", "Loading All Grids...", "", "Please wait...", My.Resources.Refreshing)
        LoadAllGrids()
        Me.Refresh()
        If Me.ElModalBox1.IsShowing = True Then
            Me.ElModalBox1.Close()
        End If
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Runs the same capture sequence as SaveWebPageToMHT, but reports progress as steps 1 to 5 of
    ''' the major bar and puts status text in FileInformation. It does not open the progress box. It
    ''' needs fProgressStatus to exist, because several lines use it without a Nothing check. The
    ''' page title goes to the import uncleaned.
    ''' </summary>
    Private Sub SaveIEWebPageToMHT(ByVal sURL As String)
        If _traceIt = True Then Tracer(Nothing)

        ' Five steps: access, parse, save to disk, store in the database, reload.
        Dim ProgressMajorNumberOfItems As Integer = 5
        Dim sParsedString As String = ""
        Me.fProgressStatus.HeaderText = "Capturing Web Page"
        If Not (Me.fProgressStatus Is Nothing) Then
            Me.fProgressStatus.FileInformation.Text = "Accessing web site... - " & sURL
        Else
        End If
        Me.fProgressStatus.CurrentActionText = "Working... Accessing, saving and converting web page:  - " & sURL
        Me.fProgressStatus.ProgressMajorMax = ProgressMajorNumberOfItems
        Me.fProgressStatus.ProgressMajorValue = 1
        Application.DoEvents()
        Me.Refresh()
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        If Not (Me.fProgressStatus Is Nothing) Then
            Me.fProgressStatus.FileInformation.Text = "Aquiring web page... " & sURL.ToString
        Else
        End If
        Application.DoEvents()
        Me.Refresh()
        Dim sTempMHTDocPath As String
        ' Same temporary-path scheme as in SaveWebPageToMHT: a unique .tmp name becomes an .mht
        ' name under _tempPath.
        Dim sTempFileName As String = System.IO.Path.GetTempFileName
        File.Delete(sTempFileName)
        sTempMHTDocPath = _tempPath & FileNameOnlyFromFullPath(Replace(sTempFileName, ".tmp", "")) & ".mht"
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        If Not (Me.fProgressStatus Is Nothing) Then
            Me.fProgressStatus.FileInformation.Text = "Preparing to save web page as: " & sTempMHTDocPath.ToString
        Else
        End If
        Application.DoEvents()
        Me.Refresh()
        aspNetMHT.MHT.LoadLicenseResource("aspNetMHT_xml")
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else

        End If
        Dim mht As New aspNetMHT.MHT

        mht.AllowFileScheme = True ' must be set for screenshot
        mht.ThrowException = False
        mht.Ignore404 = True
        mht.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322)"
        mht.StreamEncoding = Encoding.UTF8
        mht.LoadUrl(sURL)
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        Me.fProgressStatus.FileInformation.Text = "Web page aquired..."
        Application.DoEvents()
        Me.Refresh()
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        ' As above, a Parse failure is swallowed, and bError is set only when reading RawText
        ' fails.
        Dim bError As Boolean = False
        Try
            Me.fProgressStatus.FileInformation.Text = "Parsing webpage..."
            Me.fProgressStatus.ProgressMajorMax = ProgressMajorNumberOfItems
            Me.fProgressStatus.ProgressMajorValue = 2
            Application.DoEvents()
            Me.Refresh()
            If _CancelUpload = True Then
                Me.ElModalBox1.Close()
                Exit Sub
            Else
            End If
            Try
                mht.Parse()
            Catch ex As Exception

            End Try
            sParsedString = mht.RawText

        Catch ex As Exception
            bError = True
        End Try
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        If Not (Me.fProgressStatus Is Nothing) Then
            Me.fProgressStatus.FileInformation.Text = "Saving binary file to disk..."
        Else
        End If
        Me.fProgressStatus.ProgressMajorMax = ProgressMajorNumberOfItems
        Me.fProgressStatus.ProgressMajorValue = 3
        Application.DoEvents()
        Me.Refresh()
        mht.ThrowException = False
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        Try

            If bError = False Then mht.SaveToFile(sTempMHTDocPath)


        Catch ex As Exception


        End Try
        If _CancelUpload = True Then
            Me.ElModalBox1.Close()
            Exit Sub
        Else
        End If
        ' Step 4 runs only when the file was written and no error was flagged; otherwise the bar
        ' goes from 3 straight to 5.
        If File.Exists(sTempMHTDocPath) And bError = False Then
            If Not (Me.fProgressStatus Is Nothing) Then
                Me.fProgressStatus.FileInformation.Text = "Save file within database..."
            Else
            End If
            Me.fProgressStatus.ProgressMajorMax = ProgressMajorNumberOfItems
            Me.fProgressStatus.ProgressMajorValue = 4
            Application.DoEvents()
            Me.Refresh()
            AddUpdateSingleFilesToFolders(_SelectedNodePKID, sTempMHTDocPath, sParsedString, sURL, mht.HtmlTitle)

        End If
        If Not (Me.fProgressStatus Is Nothing) Then
            Me.fProgressStatus.FileInformation.Text = "Reloading grid..."
        Else
        End If
        Me.fProgressStatus.ProgressMajorMax = ProgressMajorNumberOfItems
        Me.fProgressStatus.ProgressMajorValue = 5
        Application.DoEvents()
        Me.Refresh()
        If Not (mht Is Nothing) Then mht = Nothing
        LoadAllGrids()
        Me.Refresh()
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' The code treats GetURLFromFireFox's result as a quoted, comma-separated string whose first
    ''' field is the URL. For "abc","t" the quote-comma pair starts at position 5, so Mid from 2 for
    ''' 3 characters gives abc. A result of 0 (no pair) or 1 (the string starts with the pair)
    ''' leaves no URL, and the handler returns.
    ''' </summary>
    Private Sub CaptureWebpageAsMHTFromFirefoxToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaptureWebpageAsMHTFromFirefoxToolStripMenuItem.Click, btnFirefoxToMHT.Click
        If _traceIt = True Then Tracer(Nothing)
        Dim strFireFoxPath As String = GetURLFromFireFox()
        Dim Comma As Integer = InStr(strFireFoxPath, """,")
        If Comma < 2 Then Exit Sub
        Dim strURL As String = Mid(strFireFoxPath, 2, Comma - 2)
        SaveWebPageToMHT(strURL)
    End Sub
End Class
