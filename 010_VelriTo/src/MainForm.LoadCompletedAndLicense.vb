' Runs the main form's startup and licensing flow. LoadCompleted shows a splash form inside
' ElModalBox1. When the splash close is clicked, the settings are loaded and the stored key is
' validated. A key that does not validate leads to an embedded license key form, seeded with
' evaluation days from a registry monitor, and that form's Closing handler validates, saves and
' then opens the database. A valid key opens the database file at _gCN directly. _license,
' _settings and intDaysInUse carry state between these handlers and FormClosing, which skips the
' exit prompt for an expired, unlicensed trial.
Imports System.IO
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Private Events"

    '*******************************************************************************************************************
    'INITIAL LOAD ROUTINES.
    '*******************************************************************************************************************
    Private Sub Splash_CloseClicked() Handles fSplash.CloseClicked

        ' The order matters: the splash has to leave ElModalBox1 before the license form or the
        ' DatabaseNotFound form can be shown in the same box further down.
        Try

            If _traceIt Then Tracer(Nothing)
            ' The modal box is closed before the splash it hosts, and fSplash is cleared so the
            ' closed form is not used again.
            ElModalBox1.Close()
            fSplash.Close()
            fSplash = Nothing

            'Load license information
            _settings = Settings.Load()
            ' A Nothing result counts as unlicensed, both in the branch just below and in the
            ' choice after the outer Try that decides between the key form and the database.
            _license = _licenseProvider.ValidateLicenseKey(LICENSE_PARAMETERS, _settings.LicenseKey)
            UpdateLicenseInfo()

            If _license Is Nothing Then

                fLicenseKeyForm = New LicenseKeyForm
                ' The form is created here at run time, so its Closing handler is attached by
                ' hand; that handler validates the key and then takes over the database load.
                AddHandler fLicenseKeyForm.Closing, AddressOf OnCustomLicenseFormClosing

                fLicenseKeyForm.LicensedTo = _settings.LicensedTo
                If Not _license Is Nothing Then
                    fLicenseKeyForm.LicenseKey = _license.LicenseKey
                End If

                ' Declared as Object so the same late-bound DaysInUse call works whichever monitor
                ' is built; this relies on late binding being allowed in this file.
                Dim mon As Object = Nothing

                ' Each edition counts its trial days under its own registry name. Enterprise is
                ' tested before Pro, so it wins if both flags are set.
                If _EnterpriseVersion = True Then
                    mon = New Infralution.Licensing.RegistryEvaluationMonitor _
                                ("VelriToEnterpriseTalraDexLLC", True, True)
                ElseIf _ProVersion = True Then
                    mon = New Infralution.Licensing.RegistryEvaluationMonitor _
                                ("VelriToProfessionalTalraDexLLC", True, True)
                Else
                    mon = New Infralution.Licensing.RegistryEvaluationMonitor _
                                ("VelriToTalraDexLLC", True, True)
                End If

                ' intDaysInUse is a class field, and MainForm_FormClosing reads it again later to
                ' decide whether to skip the exit confirmation.
                intDaysInUse = mon.DaysInUse
                fLicenseKeyForm.DaysInUse = intDaysInUse

                ' The test is strictly greater than 30: on day 31 the message is shown, on day 30
                ' it is not. The key form is still shown either way.
                If intDaysInUse > 30 Then
                    MsgBox("The Trial Period For This Application Has Ended." & vbCrLf & _
                           "Please go to the vendors website and purchase this product if you want to continue using it.", MsgBoxStyle.Information, "Trial Period Ended")
                End If

            End If

            ' The inner Try overwrites this text at once. If LicensedTo is Nothing or equals the
            ' trial string, the label reads "Registered To: Unregistered Trial Version" with no
            ' trailing bar; any other name gets " | " appended.
            lblRegisteredTo.Text = "Unregistered Trial Version | "
            Try
                lblRegisteredTo.Text = "Registered To: Unregistered Trial Version"
                If Not _settings.LicensedTo Is Nothing Then
                    If _settings.LicensedTo.ToString <> "Unregistered Trial Version" Then
                        lblRegisteredTo.Text = "Registered To: " & _settings.LicensedTo.ToString & " | "
                    End If
                End If
            Catch ex As Exception
                ' This inner handler lets a failure while setting the label be reported without
                ' skipping the rest of the outer Try.
                HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("CloseClicked()", _
                                                        "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                        HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("CloseClicked()", _
                                                    "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, _
                                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                    HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

        ' This runs after both Try blocks. The key form is embedded (TopLevel False) and hosted in
        ' the modal box; from there OnCustomLicenseFormClosing loads the database or shows
        ' DatabaseNotFound.
        If _license Is Nothing Then
            fLicenseKeyForm.TopLevel = False
            ElModalBox1.Show(Me, fLicenseKeyForm)
        Else
            ' The main form is painted after the splash is removed, before a database load that
            ' may take a while.
            Application.DoEvents()
            Me.Refresh()
            Try

                ' _gCN is tested as a file path. If no file is there, the DatabaseNotFound form is
                ' hosted in the modal box instead of loading.
                If File.Exists(_gCN) Then
                    LoadDatabase()
                Else
                    fDatabaseNotFound = New DatabaseNotFound
                    fDatabaseNotFound.TopLevel = False
                    ElModalBox1.Show(Me, fDatabaseNotFound)
                End If
            Catch ex As Exception
                HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("CloseClicked()", _
                                                        "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                        HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Hiding the form before Close matters. OnCustomLicenseFormClosing returns early only when the
    ''' key was refused and the form is still visible, so with the form hidden, Continue Trial goes
    ''' on to the database load despite the refused key.
    ''' </summary>
    Private Sub fLicenseKeyForm_CloseClicked() Handles fLicenseKeyForm.CloseClicked
        If _traceIt Then Tracer(Nothing)
        If ElModalBox1.IsShowing = True Then
            ElModalBox1.Close()
            fLicenseKeyForm.Hide()
            fLicenseKeyForm.Close()
            ' Its Closing refuses the empty key of Continue Trial; left open, it would refuse Mono's Application.Exit.
            fLicenseKeyForm.Dispose()
            ' Clearing the WithEvents field also detaches this CloseClicked handler from the
            ' disposed form.
            fLicenseKeyForm = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The splash is sized 2 pixels smaller than the form in each direction, so an 800x600 form
    ''' gives a 798x598 splash. The second Try then sets up the title, images and alerts while the
    ''' splash is showing.
    ''' </summary>
    Private Sub ME_LoadCompleted() Handles Me.LoadCompleted
        If _traceIt Then Tracer(Nothing)
        Try
            fSplash = New SplashScreen1
            fSplash.TopLevel = False
            fSplash.Width = Me.Width - 2
            fSplash.Height = Me.Height - 2
            fSplash.Enabled = True
            ElModalBox1.Show(Me, fSplash)
            Me.Refresh()
            ' DoEvents lets the splash paint before the slower setup in the second Try begins.
            Application.DoEvents()
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("LoadCompleted()", _
                                                    "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, _
                                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                    HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

        Try
            ' Email sending is turned off for unhandled errors, matching the EmailError = False
            ' set before each handled error dialog in this file.
            UnhandledExceptionManager.AddHandler(False)
            UnhandledExceptionManager.SendEmail = False

            Me.Text = _gApplicationName & " (Version: " & _gVersion & ")"
            If _traceIt Then Tracer(Nothing)
            _OS = OS_Version()
            ' Only the exact string "Windows XP" from OS_Version turns glass detection off.
            If _OS = "Windows XP" Then KFormManager1.DetectVistaGlass = False

            ' Both image lists must be assigned before SetMenuImages, which reads
            ' TreeView_ImageList for several buttons and tabs.
            TreeView_ImageList = Images241.ImageList_24

            ImageListBig = Images721.ImageList_72
            SetMenuImages()


            ' The two alert items are added only when the list is empty, so running this handler
            ' again does not duplicate them.
            If NlAlert1.Items.Count = 0 Then
                Dim oAlertItem As Draterio.Windows.Forms.v1.NavigationLib.NLAlertItem
                oAlertItem = New Draterio.Windows.Forms.v1.NavigationLib.NLAlertItem
                NlAlert1.Items.Add(oAlertItem)

                oAlertItem = New Draterio.Windows.Forms.v1.NavigationLib.NLAlertItem
                NlAlert1.Items.Add(oAlertItem)
            End If

            ElTab2.TabPages(1).Visible = True

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("LoadCompleted()", _
                                                    "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, _
                                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                    HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _traceIt Then Tracer(Nothing)
        ' Example: 31 days in use with isLicensed False leads to exit with no prompt, and the temp
        ' folder is not deleted. Otherwise the user must confirm with Yes.
        If intDaysInUse > 30 And isLicensed = False Then
            ' Not again from an exit under way: Mono's Application.Exit raises FormClosing anew each call.
            If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
        Else
            If MsgBox("Are you sure you want to close the application?", MsgBoxStyle.YesNo, "Exit") = MsgBoxResult.Yes Then

                Try
                    ' The temp folder and everything in it is removed. If that fails, an error is
                    ' shown, but the close still goes ahead because e.Cancel stays False.
                    If Directory.Exists(_tempPath) Then
                        Directory.Delete(_tempPath, True)
                    End If
                Catch ex As Exception
                    HandledExceptionManager.EmailError = False
                    HandledExceptionManager.ShowDialog("FormClosing()", _
                                                            "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, _
                                                            MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                            HandledExceptionManager.UserErrorDefaultButton.Default)

                End Try

            Else
                ' Answering No cancels the close, and the temp folder is kept.
                e.Cancel = True
            End If
        End If

    End Sub
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If _traceIt Then Tracer(Nothing)
        ' Closing goes through Me.Close so the FormClosing trial check and confirmation apply here
        ' too.
        Me.Close()
    End Sub
    Private Sub MainForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If _traceIt Then Tracer(Nothing)
        ' The grid is rebuilt only while the Files tab is selected. SizeChanged fires on each
        ' resize step, so LoadGrid can run many times during one drag.
        If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then
            LoadGrid()
            GridFiles.DoRefresh()
        End If

        Application.DoEvents()

    End Sub

    '*******************************************************************************************************************
    'LICENSING ROUTINES.
    '*******************************************************************************************************************
    Private Sub UpdateLicenseInfo()
        ' The licensee text and processor count are derived from _license. A key that decodes but
        ' whose checksum does not match _settings.LicensedTo gives "INVALID LICENSE KEY"; no
        ' license gives "NOT LICENSED" and 0.
        Dim licensedTo As String = "NOT LICENSED"
        Dim intProcessors As Integer = 0
        If Not _license Is Nothing Then
            If ValidLicense(_license, _settings.LicensedTo) = True Then
                licensedTo = _settings.LicensedTo
                intProcessors = NumProcessors(_license)
            Else
                licensedTo = "INVALID LICENSE KEY"
            End If
        End If
    End Sub
    ''' <summary>
    ''' The first character of ProductInfo is read as a digit, so "4..." gives 4 and a non-digit
    ''' gives 0 through the Catch. It is only called after ValidLicense has confirmed at least two
    ''' characters.
    ''' </summary>
    Private Function NumProcessors(ByVal license As Infralution.Licensing.EncryptedLicense) As Integer
        Dim str As String = license.ProductInfo.Substring(0, 1)
        Try
            Return Convert.ToInt32(str)
        Catch
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' ProductInfo holds one leading character followed by a checksum of the licensee name. The
    ''' string compare is exact and case-sensitive, so the name entered must match the one the key
    ''' was issued for character for character.
    ''' </summary>
    Private Function ValidLicense(ByVal license As Infralution.Licensing.EncryptedLicense, _
                                  ByVal licensedTo As String) As Boolean
        ' Fewer than two characters leaves no checksum to compare, so the key is rejected.
        If license.ProductInfo.Length < 2 Then
            Return False
        End If
        Dim checksum As String = license.ProductInfo.Substring(1)
        Return checksum = Infralution.Licensing.LicenseUtilities.Checksum(licensedTo)
    End Function
    ''' <summary>
    ''' Builds the license parameter XML for the edition, using the same Enterprise, then Pro, then
    ''' standard precedence as the evaluation monitors.
    ''' </summary>
    Private Function GetLicenseParams() As String
        Dim lParams As String = ""
        If _EnterpriseVersion = True Then
            lParams = _
             "<EncryptedLicenseParameters>" & _
                "  <ProductName>VelriTo 2012 Enterprise</ProductName>" & _
                "  <RSAKeyValue>" & _
                    "    <Modulus>pXRKB0rNaX3o36qc+UT9UzZvlhPBeZP99VPXasOchzMKUhfrDwhf0AIbt/ee+mFH3uO9041rywU/vRRoPt7VKkq7adTQclILzUfQ2joj3NPYfCMp2wc0rg9v0Ya1iZQza1tuOW3IvAJ+3f07N1VMLtZFnVYHu57zI4prES4QT2U=</Modulus>" & _
                    "    <Exponent>AQAB</Exponent>" & _
                "  </RSAKeyValue>" & _
                "  <DesignSignature>YOUR_DESIGN_SIGNATURE</DesignSignature>" & _
                "  <RuntimeSignature>YOUR_RUNTIME_SIGNATURE</RuntimeSignature>" & _
                "  <KeyStrength>7</KeyStrength>" & _
            "</EncryptedLicenseParameters>"
        ElseIf _ProVersion = True Then
            lParams = _
             "<EncryptedLicenseParameters>" & _
                "  <ProductName>VelriTo 2012 Professional</ProductName>" & _
                "  <RSAKeyValue>" & _
                    "    <Modulus>wB+ODg4BnHy4uU5Ux6pNhL6w+pSRooZuMvjXhsPz+Gydta69M7NKl3AcYdD/A2wPjqHxGfoJ9ROGR9Wr5hblFImZOSCPOMbeFIoF5HcZ8/+4Gwqy1Yl1JV6z8TSfNSUfd3N7IOG8ZD/6g7jWU01Hork0DZaVf+KN7Ik/IYupc/M=</Modulus>" & _
                    "    <Exponent>AQAB</Exponent>" & _
                "  </RSAKeyValue>" & _
                "  <DesignSignature>YOUR_DESIGN_SIGNATURE</DesignSignature>" & _
                "  <RuntimeSignature>YOUR_RUNTIME_SIGNATURE</RuntimeSignature>" & _
                "  <KeyStrength>7</KeyStrength>" & _
            "</EncryptedLicenseParameters>"
        Else
            lParams = _
             "<EncryptedLicenseParameters>" & _
                "  <ProductName>VelriTo 2012</ProductName>" & _
                "  <RSAKeyValue>" & _
                    "    <Modulus>tq7TUfgsIdOpGeUtmhCB+rbBGGvBeAnAWUTJafOIcZAL6zX/yFGv5M2OLZs/COkbpCMcZUg8vGWF0MBdMiMMT6vXQnb5Spj4mlz4qnfSgSCfuJOMcAxR/jSvpWaQaihRcbTzb2QYHipDk0/exN8hpCxCmx8lW7ZHMg++VxDHs28=</Modulus>" & _
                        "    <Exponent>AQAB</Exponent>" & _
                "  </RSAKeyValue>" & _
                "  <DesignSignature>YOUR_DESIGN_SIGNATURE</DesignSignature>" & _
                "  <RuntimeSignature>YOUR_RUNTIME_SIGNATURE</RuntimeSignature>" & _
                "  <KeyStrength>7</KeyStrength>" & _
            "</EncryptedLicenseParameters>"
        End If
        Return lParams
    End Function
    ''' <summary>
    ''' Runs when the license key form closes. A key that does not validate cancels the close. A
    ''' valid key with a mismatched name shows an error and cancels. A matching key is stored in
    ''' _license and the settings, then the database load proceeds.
    ''' </summary>
    Private Sub OnCustomLicenseFormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            Dim licenseForm As LicenseKeyForm = CType(sender, LicenseKeyForm)

            ' Check if the new license key is valid
            Dim newLicense As Infralution.Licensing.EncryptedLicense = _
              _licenseProvider.ValidateLicenseKey(licenseForm.LicenseKey)
            ' Here only the key is passed for validation, whereas startup also passes
            ' LICENSE_PARAMETERS; a Nothing result is treated as a refused key.
            If newLicense Is Nothing Then
                e.Cancel = True
            Else
                ' Check that it matches the licensed to
                If ValidLicense(newLicense, licenseForm.LicensedTo) = True Then
                    ' Save the new license key
                    _license = newLicense
                    _settings.LicensedTo = licenseForm.LicensedTo
                    _settings.LicenseKey = newLicense.LicenseKey
                    ' Saving the settings lets the next startup's Settings.Load and key validation
                    ' find the new key.
                    _settings.Save()
                    ' Update the UI
                    UpdateLicenseInfo()
                Else
                    MessageBox.Show("This license key was not issued to the company or person you have entered", _
                                    "Licence Key Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                End If
            End If

            ' A refused key keeps the key form up; Continue Trial hides it first and goes on. The
            ' DatabaseNotFound form is shown when the file at _gCN does not exist.
            If e.Cancel And licenseForm.Visible Then Exit Sub
            Dim bExist = File.Exists(_gCN)
            If bExist = True Then
                LoadDatabase()

                ' Declared as Object so ConnectionString and DBLookup bind late on either class.
                ' VistaDB gets the file path _gCN, while SQL Server gets _cnSQLServer.
                Dim oDatabase As Object = Nothing

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oDatabase = New VistaDBSQLText
                    oDatabase.ConnectionString = _gCN
                Else
                    oDatabase = New SQLServer
                    oDatabase.ConnectionString = _cnSQLServer
                End If

                ' Only the exact string "True" enables version control. Any other value leaves
                ' _UseVersionControl unchanged. LoadDatabase has already shown the stored state and
                ' SetVersionControl toggles it, so it runs only when the menu still offers to turn on
                ' what the database has on. The Open DB menu lists the recent databases from here on.
                Dim strData As String = oDatabase.DBLookup("VersionControl", "DatabaseInfo", "id=1", "")
                If strData = "True" Then
                    _UseVersionControl = True
                End If

                If _UseVersionControl And UseVersionControlToolStripMenuItem.Text = "Turn Version Control On" Then SetVersionControl()
                SortMRUList()
            Else
                fDatabaseNotFound = New DatabaseNotFound
                fDatabaseNotFound.ImageList16 = ImageListMenu
                fDatabaseNotFound.TopLevel = False
                ElModalBox1.Show(Me, fDatabaseNotFound)
            End If


        Catch ex As Exception
            ' Any failure here is shown as a bare message. It does not cancel the close unless
            ' e.Cancel was already set.
            MsgBox(ex.Message)
        End Try
    End Sub

    '*******************************************************************************************************************
    'VIEWER ROUTINES.
    '*******************************************************************************************************************
    Private Sub ToggleDocumentViewerEnabled(ByVal sFileExt As String)
        ' The viewer button starts enabled and is disabled only when no entry matches. UCase makes
        ' the match case-insensitive, so ".jpg" matches ".JPG" and ".CUR" matches the lower-case
        ' ".cur" entry.
        If _traceIt Then Tracer(Nothing)
        Dim bFound As Boolean = False
        btnDocumentViewer.Enabled = True
        For i As Integer = 0 To arrDocumentViewerFileExtensions.Count - 1
            If UCase(arrDocumentViewerFileExtensions(i)) = UCase(sFileExt) Then
                bFound = True
                ' A match repaints the form at once and stops the search.
                Application.DoEvents()
                Me.Refresh()
                Exit For
            End If
        Next

        If bFound = False Then
            btnDocumentViewer.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Entries are appended without clearing first. The lookup stops at the first match, so a
    ''' second call only adds duplicates without changing the result.
    ''' </summary>
    Private Sub LoadDocumentViewSupportedFileTypes()
        If _traceIt Then Tracer(Nothing)
        arrDocumentViewerFileExtensions.Add(".JPG")
        arrDocumentViewerFileExtensions.Add(".JPEG")
        arrDocumentViewerFileExtensions.Add(".PNG")
        arrDocumentViewerFileExtensions.Add(".GIF")
        arrDocumentViewerFileExtensions.Add(".BMP")
        arrDocumentViewerFileExtensions.Add(".TIF")
        arrDocumentViewerFileExtensions.Add(".TIFF")
        arrDocumentViewerFileExtensions.Add(".cur")

        arrDocumentViewerFileExtensions.Add(".TXT")
        arrDocumentViewerFileExtensions.Add(".WER")
        arrDocumentViewerFileExtensions.Add(".VB")
        arrDocumentViewerFileExtensions.Add(".SLN")
        arrDocumentViewerFileExtensions.Add(".RESX")
        arrDocumentViewerFileExtensions.Add(".XML")
        arrDocumentViewerFileExtensions.Add(".VBPROJ")
        arrDocumentViewerFileExtensions.Add(".CS")

        arrDocumentViewerFileExtensions.Add(".MHT")
        arrDocumentViewerFileExtensions.Add(".HTM")
        arrDocumentViewerFileExtensions.Add(".HTML")
        arrDocumentViewerFileExtensions.Add(".PDF")
    End Sub

    '*******************************************************************************************************************
    Private Sub fMessages_CloseClicked() Handles fMessages.CloseClicked
        ' The modal box is closed only if something is showing, but fMessages is closed and
        ' cleared in every case, so it must not be Nothing when this runs.
        If _traceIt Then Tracer(Nothing)
        If ElModalBox1.IsShowing = True Then
            ElModalBox1.Close()
        End If
        fMessages.Close()
        fMessages = Nothing
    End Sub
    '*******************************************************************************************************************
    Private Sub SetMenuImages()
        ' Every index here must exist in its image list, or an out-of-range error is raised.
        ' LoadCompleted calls this inside its Try, where such an error is reported.
        ' lblAllFilesComments is assigned twice, and the later MenuImageList24 image is the one
        ' that stays.
        If _traceIt Then Tracer(Nothing)
        btnOpenDatabase.Text = "Open DB"
        btnBackupDB.Text = "DB Options"

        ElRichPanel3.HeaderText = "Description or Keywords"

        btnCreateNewDB.ForegroundImageStyle.Image = MenuImageList16.Images(0)
        btnBackupDB.ForegroundImageStyle.Image = MenuImageList16.Images(2)
        CompactDatabaseToolStripMenuItem.Image = MenuImageList16.Images(4)
        btnEncryptDB.ForegroundImageStyle.Image = MenuImageList16.Images(6)

        PurgeDatabaseToolStripMenuItem.Image = MenuImageList16.Images(8)
        btnOptions.ForegroundImageStyle.Image = MenuImageList16.Images(10)

        btnScan.ForegroundImageStyle.Image = MenuImageList24.Images(2)
        btnSearch.ForegroundImageStyle.Image = MenuImageList24.Images(6)
        ElButton1.ForegroundImageStyle.Image = MenuImageList24.Images(8)
        btnDocumentViewer.ForegroundImageStyle.Image = MenuImageList24.Images(4)

        btnOpenDatabase.ForegroundImageStyle.Image = MenuImageList24.Images(0)

        btnIEToMHT.ForegroundImageStyle.Image = Images241.ImageList_24.Images(63)
        btnFirefoxToMHT.ForegroundImageStyle.Image = Images241.ImageList_24.Images(63)

        btnExit.ForegroundImageStyle.Image = My.Resources._Exit

        btnSaveFileDetails.ForegroundImageStyle.Image = TreeView_ImageList.Images(0)

        lbTags.HeaderStyle.ButtonStyle.Buttons(0).ForegroundImageStyle.Image = ImageListMenu.Images(11)

        lblAllFilesComments.ForegroundImageStyle.Image = TreeView_ImageList.Images(30)

        ElTab1.TabPages(0).CaptionImageStyle.Image = MenuImageList24.Images(10)
        ElTab1.TabPages(1).CaptionImageStyle.Image = MenuImageList24.Images(11)
        ElTab1.TabPages(2).CaptionImageStyle.Image = MenuImageList24.Images(10)
        ElTab1.TabPages(3).CaptionImageStyle.Image = MenuImageList24.Images(11)

        ElTab1.TabPages(5).CaptionImageStyle.Image = TreeView_ImageList.Images(54)
        ElTab1.TabPages(4).CaptionImageStyle.Image = TreeView_ImageList.Images(39)
        ElTab1.TabPages(6).CaptionImageStyle.Image = TreeView_ImageList.Images(127)
        ' Tab page 6 is made visible here, while tab 7 is shown only by ShowFormProgress.
        ElTab1.TabPages(6).Visible = True

        ElTab2.TabPages(0).CaptionImageStyle.Image = TreeView_ImageList.Images(171)
        ElTab2.TabPages(1).CaptionImageStyle.Image = TreeView_ImageList.Images(41)
        ElTab2.TabPages(2).CaptionImageStyle.Image = Images241.ImageList_24.Images(138)

        ElTab4.TabPages(0).CaptionImageStyle.Image = MenuImageList24.Images(12)
        ElTab4.TabPages(1).CaptionImageStyle.Image = MenuImageList24.Images(13)

        ElTab5.TabPages(0).CaptionImageStyle.Image = MenuImageList24.Images(12)
        ElTab5.TabPages(1).CaptionImageStyle.Image = MenuImageList24.Images(13)

        lblAllFilesComments.ForegroundImageStyle.Image = MenuImageList24.Images(0)

        GridFiles.BackgroundImageStyle.Image = Images721.ImageList_72.Images(44)
        GridAllFiles.BackgroundImageStyle.Image = Images721.ImageList_72.Images(44)
        GridSearchFiles.BackgroundImageStyle.Image = Images721.ImageList_72.Images(44)

        GridEmail.BackgroundImageStyle.Image = Images721.ImageList_72.Images(88)
        GridAllEmail.BackgroundImageStyle.Image = Images721.ImageList_72.Images(88)
        GridSearchEmail.BackgroundImageStyle.Image = Images721.ImageList_72.Images(88)

        ElLabel1.ForegroundImageStyle.Image = Images241.ImageList_24.Images(116)

    End Sub

    ''' <summary>
    ''' Makes tab page 7 visible and prepares the embedded progress form, creating it only once and
    ''' reusing it afterwards.
    ''' </summary>
    Private Sub ShowFormProgress()

        If _traceIt Then Tracer(Nothing)
        Try
            ElTab1.TabPages(7).Visible = True
            Application.DoEvents()
            Me.Refresh()

            If fProgressStatus Is Nothing Then
                fProgressStatus = New ProgressStatus
                fProgressStatus.TopLevel = False
            Else
                fProgressStatus.TopLevel = False
            End If

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ShowFormProgress()", _
                                                    "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, _
                                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                    HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

        ' This runs after the Try even if it failed. The progress form is shown only when the
        ' modal box is not already hosting another form, otherwise nothing new appears.
        If ElModalBox1.IsShowing = False Then
            ElModalBox1.Show(Me, fProgressStatus)
        End If
        Application.DoEvents()

    End Sub

#End Region

End Class
