Imports Dynamsoft.DotNet.TWAIN
Imports System.Data.SqlClient
Imports ExceptionHandlerLibrary
Imports Draterio.Windows.Forms.v1.EntryLib

Public Class ScannerForm

    Friend Event ScanCompleted()
    Friend Event CloseClicked()
    ''' <summary>
    ''' Set by btnRemoveCurrent_Click. While True, neither form load nor a new scan opens the source
    ''' selection dialog, even when no device name is saved.
    ''' </summary>
    Private _ImageRemoved As Boolean = False
    Private _CustomDataSetting() As Byte
    ''' <summary>
    ''' Page counter. ClearBuffer and form load set it to 0, a scan start sets it to 1, and each
    ''' OnPostTransfer adds 1. AllPagesHaveBeenScanned then overwrites it with the buffer's image
    ''' count.
    ''' </summary>
    Dim iDocumentCounter As Int32

    Private _selectedNodeID As Int32 = 0
    ''' <summary>
    ''' Passed as the first argument to MainForm.AddUpdateSingleFilesToFolders with every file this
    ''' form saves. The owner must set it before a scan completes.
    ''' </summary>
    Friend Property SelectedNodeID() As Int32
        Get
            Return _selectedNodeID
        End Get
        Set(ByVal value As Int32)
            _selectedNodeID = value
        End Set
    End Property

    ''' <summary>
    ''' Resets only the page counter. Images already in the TWAIN buffer stay there.
    ''' </summary>
    Friend Sub ClearBuffer()
        iDocumentCounter = 0
    End Sub

    ''' <summary>
    ''' Runs once per form load. It resets the page counter and restores the feeder checkbox from
    ''' settings. It then fills the device list from the TWAIN sources. If no device name is saved
    ''' yet, it selects the first entry and shows the source dialog; otherwise it reselects the
    ''' saved device by name.
    ''' </summary>
    Private Sub ScannerForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        iDocumentCounter = 0
        If My.Settings.AutomaticDocumentFeeder = True Then
            chkIfUseADF.Checked = True
        End If

        LoadTwainDriverListBox()

        ' `And` evaluates both sides. The first entry is selected only when the list has sources
        ' and no device name has been saved.
        If lbTwainDevices.Items.Count > 0 And My.Settings.TWAINDevice = "" Then
            lbTwainDevices.Items(0).Selected = True
        End If

        If lbTwainDevices.Items.Count > 0 And My.Settings.TWAINDevice = "" Then
            If Me.DynamicDotNetTwain1.HowManyImagesInBuffer = 0 And _
                _ImageRemoved = False Then
                DynamicDotNetTwain1.SelectSource()
                ' The saved name is the list box's selected item, which the previous block set to
                ' the first entry. It is not read back from the source dialog.
                My.Settings.TWAINDevice = CStr(lbTwainDevices.SelectedItem.Value)
                My.Settings.Save()
            End If
        Else
            ' Reselects the device by its stored name. This only works if the saved name still
            ' matches a listed source name.
            lbTwainDevices.SelectedValue = My.Settings.TWAINDevice
        End If

        '' add icons for rotate left and right
        cmdRotateLeft.ForegroundImageStyle.Image = MainForm.Images241.ImageList_24.Images(15)
        cmdRotateRight.ForegroundImageStyle.Image = MainForm.Images241.ImageList_24.Images(17)

    End Sub

    ''' <summary>
    ''' Adds one list item per TWAIN source. Value holds the source name and Key holds its position.
    ''' lbTwainDevices_SelectedIndexChanged passes Key back to SelectSourceByIndex, so the list
    ''' order must match the source order.
    ''' </summary>
    Private Sub LoadTwainDriverListBox()
        DynamicDotNetTwain1.OpenSource()
        Dim i As Long, sName As String, it As ELListBoxItem

        For i = 0 To DynamicDotNetTwain1.SourceCount - 1
            sName = DynamicDotNetTwain1.SourceNameItems(CShort(i)).ToString

            it = New ELListBoxItem
            it.Value = sName
            it.Key = i
            lbTwainDevices.Items.Add(it)

        Next
    End Sub

    ''' <summary>
    ''' The button caption acts as the scan state. "&amp;Scan" starts acquisition, "Ca&amp;ncel"
    ''' stops pending transfers, and "&amp;Save" writes the file. A file name is required before any
    ''' of these, including cancel.
    ''' </summary>
    Private Sub btnBeginScan_Click(sender As System.Object, e As System.EventArgs) Handles btnBeginScan.Click

        If txtFileName.Text.Length = 0 Then
            MsgBox("Please supply a name for this file.", MsgBoxStyle.Information, "File Name Required")
            Exit Sub
        End If

        ' While a scan is running the caption is "Ca&ncel". Clicking again cancels the transfers,
        ' resets the caption and clears the counter without saving anything.
        If btnBeginScan.Text = "Ca&ncel" Then
            DynamicDotNetTwain1.CancelAllPendingTransfers()
            btnBeginScan.Text = "&Scan"
            ClearBuffer()
            Exit Sub
        End If

        ' CInt throws if the page field is not numeric. When the field reads 0 the click only
        ' resets the counter. Because this check comes first, a "&Save" click with a page count of
        ' 0 does nothing.
        If CInt(txtPagesToScan.Text) = 0 And Not chkIfUseADF.CheckState Then
            ClearBuffer()
            Exit Sub
        End If

        If btnBeginScan.Text = "&Save" Then
            SaveAndClose()
            Exit Sub
        End If

        ' Both counts are tested, so the message appears only when no TWAIN source was found at
        ' all.
        If lbTwainDevices.Items.Count = 0 And lbTwainDevices.SelectedItems.Count = 0 Then
            MsgBox("TWAIN Device not found", MsgBoxStyle.Critical, "No TWAIN Device")
            Exit Sub
        End If

        ' Repeats the form load logic. With no saved device and nothing scanned or removed yet,
        ' the user picks a source and its name is stored in settings.
        If lbTwainDevices.Items.Count > 0 And My.Settings.TWAINDevice = "" Then
            If Me.DynamicDotNetTwain1.HowManyImagesInBuffer = 0 And _
                _ImageRemoved = False Then
                DynamicDotNetTwain1.SelectSource()
                My.Settings.TWAINDevice = CStr(lbTwainDevices.SelectedItem.Value)
                My.Settings.Save()
            End If
        Else
        End If

        ' The source stays enabled after acquiring, and a progress indicator is shown. The caption
        ' switches to cancel mode and counting restarts at 1 for the first page.
        DynamicDotNetTwain1.IfDisableSourceAfterAcquire = False
        DynamicDotNetTwain1.IfShowIndicator = True
        btnBeginScan.Text = "Ca&ncel"
        iDocumentCounter = 1

        DynamicDotNetTwain1.OpenSource()
        DynamicDotNetTwain1.MaxImagesInBuffer = 100
        ' The CheckState values are converted to Boolean. Checked turns on feeder, auto-feed or
        ' duplex, and Unchecked turns them off.
        DynamicDotNetTwain1.IfFeederEnabled = chkIfUseADF.CheckState
        DynamicDotNetTwain1.IfAutoFeed = chkIfUseADF.CheckState
        DynamicDotNetTwain1.IfDuplexEnabled = chkDuplex.CheckState

        ' A Duplex value of 0 means the opened source reports no duplex support. The checkbox and
        ' the setting are turned back off so the scan still runs single-sided.
        If DynamicDotNetTwain1.Duplex = 0 And chkDuplex.CheckState = CheckState.Checked Then
            MsgBox("Current source does not support duplex scan.", MsgBoxStyle.Information, "Duplex not detected")
            chkDuplex.CheckState = CheckState.Unchecked
            DynamicDotNetTwain1.IfDuplexEnabled = False
        End If

        ' Every scan is fixed at 32-bit colour depth and 600 dpi, whatever the source offers.
        DynamicDotNetTwain1.BitDepth = 32
        DynamicDotNetTwain1.Resolution = 600
        DynamicDotNetTwain1.IfShowUI = chkIfShowUI.CheckState

        ' In feeder mode, pages are appended to the buffer, and an XferCount of -1 asks the source
        ' for all available pages, up to 100 buffered images. Without the feeder, the settings
        ' made above are used as they are.
        If DynamicDotNetTwain1.IfAutoFeed = True Then
            DynamicDotNetTwain1.MaxImagesInBuffer = 100
            DynamicDotNetTwain1.IfAutoFeed = True
            DynamicDotNetTwain1.IfAppendImage = True
            DynamicDotNetTwain1.XferCount = -1
            DynamicDotNetTwain1.AcquireImage()
        Else
            DynamicDotNetTwain1.AcquireImage()
        End If

    End Sub

    ''' <summary>
    ''' Runs when the user clicks "&amp;Save". It writes the file only when the page field equals
    ''' the number of buffered images; otherwise it returns silently. Convert.ToInt16 throws above
    ''' 32767. BMP, JPEG and PNG save only the current image, while TIFF and PDF save every buffered
    ''' image.
    ''' </summary>
    Private Sub SaveAndClose()
        Dim CurrentKey As Integer = 0
        If Convert.ToInt16(txtPagesToScan.Text) = DynamicDotNetTwain1.HowManyImagesInBuffer Then
            If Not System.IO.Directory.Exists(_tempPath) Then
                System.IO.Directory.CreateDirectory(_tempPath)
            End If

            Dim strFileName As String = ""
            If optBMP.Checked Then
                ' An extension matching the chosen format is appended only when
                ' FileExtensionOnlyFromFullPath returns an empty string. For example, "invoice"
                ' becomes "invoice.bmp", but "invoice.png" is kept as typed even with BMP
                ' selected.
                If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                    txtFileName.Text = txtFileName.Text & ".bmp"
                End If

                strFileName = _tempPath & txtFileName.Text
                DynamicDotNetTwain1.SaveAsBMP(strFileName, DynamicDotNetTwain1.CurrentImageIndexInBuffer)
                CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                ' The raw description goes to AddUpdateSingleFilesToFolders. The copy for
                ' UpdateDescription has each single quote doubled, because it is embedded in a
                ' quoted SQL literal. The returned key picks the row to update.
                UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                DynamicDotNetTwain1.CloseSource()
                RaiseEvent ScanCompleted()
            Else
                If optJPEG.Checked Then

                    If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                        txtFileName.Text = txtFileName.Text & ".jpg"
                    End If

                    strFileName = _tempPath & txtFileName.Text
                    DynamicDotNetTwain1.SaveAsJPEG(strFileName, DynamicDotNetTwain1.CurrentImageIndexInBuffer)
                    CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                    UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))

                    DynamicDotNetTwain1.CloseSource()
                    RaiseEvent ScanCompleted()
                Else
                    If optPNG.Checked Then
                        If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                            txtFileName.Text = txtFileName.Text & ".png"
                        End If

                        strFileName = _tempPath & txtFileName.Text
                        DynamicDotNetTwain1.SaveAsPNG(strFileName, DynamicDotNetTwain1.CurrentImageIndexInBuffer)
                        CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                        UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                        DynamicDotNetTwain1.CloseSource()
                        RaiseEvent ScanCompleted()
                    Else
                        If optTIFF.Checked Then

                            If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                                txtFileName.Text = txtFileName.Text & ".tif"
                            End If

                            strFileName = _tempPath & txtFileName.Text
                            DynamicDotNetTwain1.SaveAllAsMultiPageTIFF(strFileName)
                            CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                            UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                            DynamicDotNetTwain1.CloseSource()
                            RaiseEvent ScanCompleted()
                        Else
                            If optPDF.Checked Then
                                If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                                    txtFileName.Text = txtFileName.Text & ".pdf"
                                End If

                                strFileName = _tempPath & txtFileName.Text
                                DynamicDotNetTwain1.SaveAllAsPDF(strFileName)
                                CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                                UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                                DynamicDotNetTwain1.CloseSource()
                                ' Only the PDF branch also closes the source manager and cancels
                                ' pending transfers after saving.
                                DynamicDotNetTwain1.CloseSourceManager()
                                DynamicDotNetTwain1.CancelAllPendingTransfers()
                                RaiseEvent ScanCompleted()
                            Else
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires once the source has delivered every page. AllPagesHaveBeenScanned saves the file and
    ''' leaves the button disabled with caption "&amp;Scan". Unless close-on-last-image is checked,
    ''' the button is then re-enabled as "&amp;Save".
    ''' </summary>
    Private Sub DynamicDotNetTwain1_OnPostAllTransfers() Handles DynamicDotNetTwain1.OnPostAllTransfers
        If _traceIt Then Tracer(Nothing)

        AllPagesHaveBeenScanned()

        If chkCloseOnLastImage.Checked = True Then
        Else
            btnBeginScan.Text = "&Save"
            btnBeginScan.Enabled = True
        End If
        ' Only exceptions raised by ScanCompleted handlers are caught here. For BMP, JPEG, PNG and
        ' TIFF, the event was already raised inside AllPagesHaveBeenScanned, so handlers receive
        ' it twice for one scan.
        Try
            RaiseEvent ScanCompleted()
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("fScannerForm.OnPostAllTransfers()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the scanned pages automatically at the end of a scan. It first copies the buffer's
    ''' image count into the page field, so a later SaveAndClose finds the counts equal. Any failure
    ''' while saving is shown in the exception dialog rather than thrown.
    ''' </summary>
    Private Sub AllPagesHaveBeenScanned()
        Dim CurrentKey As Integer = 0
        If _traceIt Then Tracer(Nothing)

        Try
            ' An Integer is assigned to a Text property and converted implicitly. For example, 3
            ' buffered pages make the field "3" and the counter 3.
            txtPagesToScan.Text = CInt(DynamicDotNetTwain1.HowManyImagesInBuffer)

            iDocumentCounter = CInt(txtPagesToScan.Text)

            If Not System.IO.Directory.Exists(_tempPath) Then
                System.IO.Directory.CreateDirectory(_tempPath)
            End If

            Dim strFileName As String = ""
            If optBMP.Checked Then
                If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                    txtFileName.Text = txtFileName.Text & ".bmp"
                End If

                strFileName = _tempPath & txtFileName.Text
                DynamicDotNetTwain1.SaveAsBMP(strFileName, DynamicDotNetTwain1.CurrentImageIndexInBuffer)
                CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                DynamicDotNetTwain1.CloseSource()
                RaiseEvent ScanCompleted()
            Else
                If optJPEG.Checked Then

                    If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                        txtFileName.Text = txtFileName.Text & ".jpg"
                    End If

                    strFileName = _tempPath & txtFileName.Text
                    DynamicDotNetTwain1.SaveAsJPEG(strFileName, DynamicDotNetTwain1.CurrentImageIndexInBuffer)
                    CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                    UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))

                    DynamicDotNetTwain1.CloseSource()
                    RaiseEvent ScanCompleted()
                Else
                    If optPNG.Checked Then
                        If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                            txtFileName.Text = txtFileName.Text & ".png"
                        End If

                        strFileName = _tempPath & txtFileName.Text
                        DynamicDotNetTwain1.SaveAsPNG(strFileName, DynamicDotNetTwain1.CurrentImageIndexInBuffer)
                        CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                        UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                        DynamicDotNetTwain1.CloseSource()
                        RaiseEvent ScanCompleted()
                    Else
                        If optTIFF.Checked Then

                            If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                                txtFileName.Text = txtFileName.Text & ".tif"
                            End If

                            strFileName = _tempPath & txtFileName.Text
                            DynamicDotNetTwain1.SaveAllAsMultiPageTIFF(strFileName)
                            CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                            UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                            DynamicDotNetTwain1.CloseSource()
                            RaiseEvent ScanCompleted()
                        Else
                            If optPDF.Checked Then
                                ' Both branches save the same way whether or not auto-feed was on.
                                ' Neither raises ScanCompleted; the OnPostAllTransfers handler
                                ' raises it afterwards.
                                If DynamicDotNetTwain1.IfAutoFeed = True Then

                                    If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                                        txtFileName.Text = txtFileName.Text & ".pdf"
                                    End If

                                    strFileName = _tempPath & txtFileName.Text
                                    DynamicDotNetTwain1.SaveAllAsPDF(strFileName)
                                    CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                                    UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                                    DynamicDotNetTwain1.CloseSource()
                                    DynamicDotNetTwain1.CloseSourceManager()

                                Else
                                    If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
                                        txtFileName.Text = txtFileName.Text & ".pdf"
                                    End If

                                    strFileName = _tempPath & txtFileName.Text
                                    DynamicDotNetTwain1.SaveAllAsPDF(strFileName)
                                    CurrentKey = MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, txtDesc.Text, "", "")
                                    UpdateDescription(CurrentKey, Replace(txtDesc.Text, "'", "''"))
                                    DynamicDotNetTwain1.CloseSource()
                                    DynamicDotNetTwain1.CloseSourceManager()

                                End If
                            Else
                            End If
                        End If
                    End If
                End If
            End If

            ' The button is disabled here. OnPostAllTransfers re-enables it as "&Save" when the
            ' form stays open.
            btnBeginScan.Enabled = False
            btnBeginScan.Text = "&Scan"
            lblNumScanned.Text = DynamicDotNetTwain1.HowManyImagesInBuffer.ToString & " page(s) scanned"

            If Convert.ToInt16(txtPagesToScan.Text) = DynamicDotNetTwain1.HowManyImagesInBuffer Then
                Exit Sub
            Else
            End If

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("fScannerForm.OnPostAllTransfers()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub

    ''' <summary>
    ''' Adds 1 for each page the source transfers. Since a scan starts the counter at 1, it ends one
    ''' above the page count until AllPagesHaveBeenScanned overwrites it.
    ''' </summary>
    Private Sub DynamicDotNetTwain1_OnPostTransfer() Handles DynamicDotNetTwain1.OnPostTransfer
        If _traceIt Then Tracer(Nothing)
        iDocumentCounter += 1
    End Sub

    ''' <summary>
    ''' Writes the description for one BinaryFileInfo row by id. It uses a VistaDBSQLText or
    ''' SQLServer command depending on _SQLEdition, both late-bound through Object. The text is
    ''' placed between single quotes as given, so callers double its quotes first. For example,
    ''' "Bob's memo" becomes Set Description = 'Bob''s memo'.
    ''' </summary>
    Private Sub UpdateDescription(id As Integer, sText As String)
        Dim cmd As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            cmd = New VistaDBSQLText
            cmd.ConnectionString = _gCN
        Else
            cmd = New SQLServer
            cmd.ConnectionString = _cnSQLServer
        End If

        Dim sSQL As String = ""
        sSQL = ""
        sSQL = "Update BinaryFileInfo "
        sSQL = sSQL & "Set Description = '" & sText & "' "
        sSQL = sSQL & "WHERE id = " & CStr(id)
        cmd.ExecuteNonQuery(sSQL)
    End Sub

    ''' <summary>
    ''' The form does not close itself; the owner decides what to do with CloseClicked.
    ''' </summary>
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

    ''' <summary>
    ''' Acquires more pages and appends them to the images already in the buffer, using the current
    ''' show-UI choice.
    ''' </summary>
    Private Sub ElButton1_Click(sender As System.Object, e As System.EventArgs)

        DynamicDotNetTwain1.IfAppendImage = True

        DynamicDotNetTwain1.IfShowUI = chkIfShowUI.CheckState

        DynamicDotNetTwain1.AcquireImage()
    End Sub

    ''' <summary>
    ''' Saves every buffered image as one PDF, adding ".pdf" when no extension is found. The
    ''' description is left empty and UpdateDescription is not called.
    ''' </summary>
    Private Sub ElButton2_Click(sender As System.Object, e As System.EventArgs)
        If FileExtensionOnlyFromFullPath(txtFileName.Text) = "" Then
            txtFileName.Text = txtFileName.Text & ".pdf"
        End If

        Dim strFileName As String
        strFileName = _tempPath & txtFileName.Text
        DynamicDotNetTwain1.SaveAllAsPDF(strFileName)
        MainForm.AddUpdateSingleFilesToFolders(_selectedNodeID, strFileName, "", "", "")
        RaiseEvent ScanCompleted()
    End Sub

    ''' <summary>
    ''' Each format option resets the page count to 1. Only PDF leaves the field visible for a
    ''' multi-page count; TIFF hides it even though it saves every page.
    ''' </summary>
    Private Sub optBMP_Click(sender As System.Object, e As System.EventArgs) Handles optBMP.Click
        txtPagesToScan.Text = "1"
        txtPagesToScan.Visible = False
    End Sub

    Private Sub optJPEG_Click(sender As System.Object, e As System.EventArgs) Handles optJPEG.Click
        txtPagesToScan.Text = "1"
        txtPagesToScan.Visible = False
    End Sub

    Private Sub optPNG_Click(sender As System.Object, e As System.EventArgs) Handles optPNG.Click
        txtPagesToScan.Text = "1"
        txtPagesToScan.Visible = False
    End Sub

    Private Sub optTIFF_Click(sender As System.Object, e As System.EventArgs) Handles optTIFF.Click
        txtPagesToScan.Text = "1"
        txtPagesToScan.Visible = False
    End Sub

    Private Sub optPDF_Click(sender As System.Object, e As System.EventArgs) Handles optPDF.Click
        txtPagesToScan.Text = "1"
        txtPagesToScan.Visible = True
    End Sub

    ''' <summary>
    ''' Refreshes the preview control by moving the current buffer image through the clipboard:
    ''' remove the old view, copy, then load. The clipboard is cleared before and after, which
    ''' discards whatever the user had copied, and errors from clearing are ignored.
    ''' </summary>
    Private Sub UpdateImageInfo()
        Try
            My.Computer.Clipboard.Clear()
        Catch ex As Exception
        End Try
        Me.dynamicDotNetTwainView.RemoveAllImages()
        Me.DynamicDotNetTwain1.CopyToClipboard(DynamicDotNetTwain1.CurrentImageIndexInBuffer)
        Me.dynamicDotNetTwainView.LoadDibFromClipboard()

        dynamicDotNetTwainView.Refresh()
        Try
            My.Computer.Clipboard.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each edit acts on the buffer's current image in place, then redraws the preview so it shows
    ''' the change.
    ''' </summary>
    Private Sub cmdRotateLeft_Click(sender As System.Object, e As System.EventArgs) Handles cmdRotateLeft.Click
        DynamicDotNetTwain1.RotateLeft(DynamicDotNetTwain1.CurrentImageIndexInBuffer)
        UpdateImageInfo()
    End Sub

    Private Sub cmdRotateRight_Click(sender As System.Object, e As System.EventArgs) Handles cmdRotateRight.Click
        DynamicDotNetTwain1.RotateRight(DynamicDotNetTwain1.CurrentImageIndexInBuffer)
        UpdateImageInfo()
    End Sub

    Private Sub btnFlip_Click(sender As System.Object, e As System.EventArgs) Handles btnFlip.Click
        DynamicDotNetTwain1.Flip(DynamicDotNetTwain1.CurrentImageIndexInBuffer)
        UpdateImageInfo()
    End Sub

    ''' <summary>
    ''' Removes the current image and lowers the page field by 1. This keeps SaveAndClose's count
    ''' check equal to the buffer size. For example, 4 pages with one removed leaves "3" and 3
    ''' images. CInt throws if the field is not numeric.
    ''' </summary>
    Private Sub btnRemoveCurrent_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveCurrent.Click
        DynamicDotNetTwain1.RemoveImage(DynamicDotNetTwain1.CurrentImageIndexInBuffer)
        UpdateImageInfo()
        txtPagesToScan.Text = CInt(txtPagesToScan.Text) - 1
        DynamicDotNetTwain1.IfShowUI = chkIfShowUI.CheckState
        _ImageRemoved = True
    End Sub

    Private Sub ScannerForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        txtFileName.Focus()
    End Sub

    ''' <summary>
    ''' Stores the feeder choice as soon as it changes, converting CheckState to the Boolean
    ''' setting. The page field is disabled while the feeder is on, because feeder scans take every
    ''' available page.
    ''' </summary>
    Private Sub chkIfUseADF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkIfUseADF.CheckedChanged
        My.Settings.AutomaticDocumentFeeder = chkIfUseADF.CheckState
        My.Settings.Save()
        If chkIfUseADF.Checked = True Then
            txtPagesToScan.Enabled = False
        Else
            txtPagesToScan.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Key holds the source index set in LoadTwainDriverListBox. The selected name is saved so the
    ''' next form load can reselect it.
    ''' </summary>
    Private Sub lbTwainDevices_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbTwainDevices.SelectedIndexChanged
        DynamicDotNetTwain1.SelectSourceByIndex(lbTwainDevices.SelectedKey)
        My.Settings.TWAINDevice = lbTwainDevices.SelectedValue
        My.Settings.Save()
    End Sub

    Private Sub DynamicDotNetTwain1_OnPreTransfer() Handles DynamicDotNetTwain1.OnPreTransfer

    End Sub

    ''' <summary>
    ''' Releases the TWAIN component when the form closes.
    ''' </summary>
    Private Sub ScannerForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DynamicDotNetTwain1.Dispose()
    End Sub

End Class
