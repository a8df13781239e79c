' Runs the main form's startup and the master connections database work. Once the form is shown,
' OnShown raises LoadCompleted. That shows a splash screen in ElModalBox1. Closing the splash
' loads the saved settings and validates the stored license key against the edition-specific
' parameters built in Form1_Load. It then shows either the license key form or the Login form in
' the same modal box. A successful login tests the sa credentials against the server, copies them
' into the tab pages' text boxes and shared fields, and brings the master connections database
' schema up to its current version. The remaining methods create that database from a statement
' script, test whether databases exist and bind the list boxes to the stored connections.
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Infralution.Licensing
Imports System
Imports System.Security.Principal
Imports System.ComponentModel
Imports System.Threading.Thread
Imports System.Windows.Forms.Form

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the license key and licensee name loaded from saved settings; written back only after
    ''' a key passes OnCustomLicenseFormClosing.
    ''' </summary>
    Private _settings As Settings
    ''' <summary>
    ''' The validated license, or Nothing when no key is stored, the key fails validation or its
    ''' checksum does not match the licensee name.
    ''' </summary>
    Private _license As EncryptedLicense

    ''' <summary>
    ''' Declared WithEvents so fLicenseKeyForm_CloseClicked can handle its CloseClicked event; set
    ''' to Nothing once that handler swaps in the Login form.
    ''' </summary>
    Private WithEvents fLicenseKeyForm As LicenseKeyForm
    ''' <summary>
    ''' Created in ME_LoadCompleted and released in Splash_CloseClicked.
    ''' </summary>
    Private WithEvents fSplash As SplashScreen1

    ''' <summary>
    ''' Builds the license parameter XML for the current edition. Enterprise is tested first, so it
    ''' wins when both flags are set, and an empty string comes back when neither is set.
    ''' </summary>
    Private Function GetLicenseParams() As String
        Dim sLic As String = ""
        If _EnterpriseVersion Then
            sLic = "<EncryptedLicenseParameters>" & _
          "  <ProductName>VelriTo 2012 Enterprise</ProductName>" & _
          "  <RSAKeyValue>" & _
          "    <Modulus>pXRKB0rNaX3o36qc+UT9UzZvlhPBeZP99VPXasOchzMKUhfrDwhf0AIbt/ee+mFH3uO9041rywU/vRRoPt7VKkq7adTQclILzUfQ2joj3NPYfCMp2wc0rg9v0Ya1iZQza1tuOW3IvAJ+3f07N1VMLtZFnVYHu57zI4prES4QT2U=</Modulus>" & _
          "    <Exponent>AQAB</Exponent>" & _
          "  </RSAKeyValue>" & _
          "  <DesignSignature>HyDFRMPAT9rbgIP3fBOvIgQuw+7OE1ZCsMP8HGZ6IdMU7ZJ6EddS+39cdRX+rrIWzEvaUwo6pgNBQcz5o9mEXOUdFg/Zsx/mkjVSNB3H+MZ++19BdlAcCjfnNVjxIUXFt+0o/+Wjr7PkE1BdPpMecJ9SbhHAFTz/rbj0/jnE9ew=</DesignSignature>" & _
          "  <RuntimeSignature>FrDFctS9AXeHRA6wjwuFxK6K9IVbM7ESxQkvXeLwVw5J3MjpiqEVpTEXCfLcOeWp+9eWJaNSQ5kQ9xfx7j2rMks/tI9sVxH9lE45dhj1QVFgj4h9/RVOcHBByl1TYo+O0Keqyf28QrxjhMkRnlfXip0reoE6dXf5TyjmbWYg3L0=</RuntimeSignature>" & _
          "  <KeyStrength>7</KeyStrength>" & _
          "</EncryptedLicenseParameters>"
        ElseIf _ProVersion Then
            sLic = "<EncryptedLicenseParameters>" & _
          "  <ProductName>VelriTo 2012 Professional</ProductName>" & _
          "  <RSAKeyValue>" & _
          "    <Modulus>wB+ODg4BnHy4uU5Ux6pNhL6w+pSRooZuMvjXhsPz+Gydta69M7NKl3AcYdD/A2wPjqHxGfoJ9ROGR9Wr5hblFImZOSCPOMbeFIoF5HcZ8/+4Gwqy1Yl1JV6z8TSfNSUfd3N7IOG8ZD/6g7jWU01Hork0DZaVf+KN7Ik/IYupc/M=</Modulus>" & _
          "    <Exponent>AQAB</Exponent>" & _
          "  </RSAKeyValue>" & _
          "  <DesignSignature>NMfiKEHbltqSURTMSFKDHHIhCVg4CmrTgrITOG/F7IujmOOjHYOr3Se2dGmhtYTxXHZrA6FJVFo30IInK0UWV2TpFDEQYa7hT+1pEHJKCUk+K7M6ehxmkKqed5TtTBc9iUxOQbCYaJfFAai0tkLy4JYrnvoMYwumt/dwbmrlQEs=</DesignSignature>" & _
          "  <RuntimeSignature>uXnlshEKfQSxfoqcnvnrl/RM4flnnQ8vEXxsGwRsyL07kaAtiU6Ibeu6pjjfjo99k/Z8nO1QQ51lo2p+ayPJaEJGP/uA1L5RFTm+kGIPz5XFI5ENrTYP1VrT9lL+6eOCsAyCq1GjyhqnZKvsbr7S+VOoWg99PdPRaVj9Giw+naE=</RuntimeSignature>" & _
          "  <KeyStrength>7</KeyStrength>" & _
          "</EncryptedLicenseParameters>"
        End If

        ' Form1_Load stores this in LICENSE_PARAMETERS before any license key is validated.
        Return sLic
    End Function


    ''' <summary>
    ''' Runs when the splash is dismissed and decides whether the license key form or the Login form
    ''' comes next, based on whether a valid license could be restored from settings.
    ''' </summary>
    Private Sub Splash_CloseClicked() Handles fSplash.CloseClicked

        Try
            ElModalBox1.Close()
            fSplash.Close()
            fSplash = Nothing

            ' load saved settings - we use this to store the license key and
            ' company name that the license key is issued to
            _settings = Settings.Load()

            ' try and validate the license key stored in the settings
            _license = _licenseProvider.ValidateLicenseKey(LICENSE_PARAMETERS, _settings.LicenseKey)

            ' Check the license key status
            UpdateLicenseInfo()

            ' If the license key is invalid or the license has expired show the
            ' license form to allow entry of a new key
            If _license Is Nothing Then
                'set up the license form and assign defaults
                fLicenseKeyForm = New LicenseKeyForm
                ' The closing handler can cancel the close, so the form stays open until a key
                ' validates or the user gives up through CloseClicked.
                AddHandler fLicenseKeyForm.Closing, AddressOf OnCustomLicenseFormClosing
                fLicenseKeyForm.LicensedTo = _settings.LicensedTo
                If _license IsNot Nothing Then
                    fLicenseKeyForm.LicenseKey = _license.LicenseKey
                End If

                ' Declared as Object, so DaysInUse below is read through late binding; which
                ' registry name is used depends on the edition flag.
                Dim erem As Object = Nothing
                If _EnterpriseVersion Then
                    erem = New RegistryEvaluationMonitor("VelriToEnterpriseTalraDexLLC", True, True)
                ElseIf _ProVersion Then
                    erem = New RegistryEvaluationMonitor("VelriToProfessionalTalraDexLLC", True, True)
                End If

                ' The day count is also handed to the license key form so it can display the
                ' remaining trial.
                intDaysInUse = erem.DaysInUse

                'Pass the number of days the app has been installed on the pc to the license key form

                fLicenseKeyForm.DaysInUse = intDaysInUse

                ' From day 31 on, this only informs the user; the license key form is still shown
                ' below.
                If intDaysInUse > 30 Then
                    MsgBox("The Trial Period For This Application Has Ended." & vbCrLf & _
                           "Please go to the vendors website and purchase this product if you want to continue using it.", vbInformation, "Trial Period Ended")
                End If
            End If

            Try

            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

        ' Runs after the protected block, so the license form is shown even if an exception cut
        ' that block short while _license was still Nothing.
        If _license Is Nothing Then
            ElModalBox1.Close()
            Application.DoEvents()
            Me.Refresh()

            ' Created here when the block above did not get far enough to create it.
            If fLicenseKeyForm Is Nothing Then
                fLicenseKeyForm = New LicenseKeyForm
            End If

            ' The form must be non-top-level to be hosted inside ElModalBox1.
            fLicenseKeyForm.TopLevel = False
            ElModalBox1.Show(Me, fLicenseKeyForm)

        Else
            ' A valid stored license skips straight to the Login form.
            fLogin = New Login
            fLogin.TopLevel = False
            ElModalBox1.Show(Me, fLogin)
        End If

        ' The form is resized only after the splash has gone and the next dialog is hosted.
        Me.Height = 625
        Me.Width = 1200

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Works out the licensee label and processor count and clears _license when the key does not
    ''' belong to the saved licensee name, so callers treat a mismatched key like a missing one.
    ''' </summary>
    Private Sub UpdateLicenseInfo()

        ' default the company name and number of processors licensed
        ' to 0 for no valid license
        Dim company As String = "NOT LICENSED"
        Dim processors As Integer = 0

        ' Reaching this point with a license means the key itself validated; this step only checks
        ' the name binding.
        If _license IsNot Nothing Then
            ' If we have a license - validate it is properly issued to the
            ' company name.  This is to avoid people swapping their settings
            ' file so that they can run the same license key on different machines
            ' issued to different companies.
            If ValidLicense(_license, _settings.LicensedTo) Then
                company = _settings.LicensedTo
                processors = NumProcessors(_license)

            Else
                company = "INVALID LICENSE KEY"
                ' Dropping the license here is what sends Splash_CloseClicked to the license key
                ' form.
                _license = Nothing
            End If

        End If
    End Sub

    ''' <summary>
    ''' Takes the first character of ProductInfo as the licensed processor count. For example,
    ''' "3ABCD" gives 3, and a non-digit first character gives 0.
    ''' </summary>
    Private Function NumProcessors(ByVal license As EncryptedLicense) As Integer


        Dim NumProc As String = license.ProductInfo.Substring(0, 1)
        Dim num As Integer

        ' A conversion failure is mapped to zero processors rather than raised.
        Try
            num = Convert.ToInt32(NumProc)
        Catch
            num = 0
        End Try
        Return num

    End Function

    ''' <summary>
    ''' Checks that a key was issued to a given name. ProductInfo must hold at least two characters,
    ''' and everything after the first must equal the checksum of the name. For example, "3ABCD"
    ''' needs Checksum(licensedTo) to be "ABCD".
    ''' </summary>
    Private Function ValidLicense(ByVal license As EncryptedLicense, ByVal licensedTo As String) As Boolean

        If license.ProductInfo.Length < 2 Then
            Return False
        Else

            Dim num As String = license.ProductInfo.Substring(1)

            ' The comparison is on the whole string, so a checksum that differs only in length or
            ' case fails.
            Return num = LicenseUtilities.Checksum(licensedTo)

        End If

    End Function

    ''' <summary>
    ''' Attached as the license key form's Closing handler, so every attempt to close that form runs
    ''' this check.
    ''' </summary>
    Private Sub OnCustomLicenseFormClosing(ByVal sender As Object, ByVal e As CancelEventArgs)

        ' Intercept the closing event so that we can validate the license key
        Dim form As LicenseKeyForm = CType(sender, LicenseKeyForm)

        ' Try and validate the license key
        Dim license As EncryptedLicense = _licenseProvider.ValidateLicenseKey(form.LicenseKey)
        ' Setting e.Cancel keeps the license form open so the user can retry.
        If license Is Nothing Then
            ' Invalid license key
            e.Cancel = True
        ElseIf ValidLicense(license, form.LicensedTo) Then
            ' Valid License key and company - save to the settings and update the license
            _license = license
            ' Only a key that passes both validation and the name check is persisted, so the
            ' settings always hold a matching pair.
            _settings.LicensedTo = form.LicensedTo
            _settings.LicenseKey = license.LicenseKey
            _settings.Save()

            UpdateLicenseInfo()
        Else
            ' This license key was not issued to the name provided
            MessageBox.Show("This license key was not issued to the company or person you have entered", _
                            "Licence Key Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The form stays open after a name mismatch, just as after an invalid key.
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Swaps the license key form for the Login form; the guard skips the swap when the modal box
    ''' is no longer showing.
    ''' </summary>
    Private Sub fLicenseKeyForm_CloseClicked() Handles fLicenseKeyForm.CloseClicked

        If ElModalBox1.IsShowing Then
            ElModalBox1.Close()
            fLicenseKeyForm.Hide()
            fLicenseKeyForm.Close()
            fLicenseKeyForm = Nothing

            fLogin = New Login
            fLogin.TopLevel = False
            ElModalBox1.Show(Me, fLogin)
        End If


    End Sub

    ''' <summary>
    ''' Records the Windows user name without its domain, prepares the license parameters and hosts
    ''' the Login form before the splash appears.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim wp As WindowsPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent)
        _windowslogin = wp.Identity.Name
        Dim bs As Integer = InStr(_windowslogin, "\")
        If bs > 0 Then
            _windowslogin = Mid(_windowslogin, bs + 1, Len(_windowslogin))
        End If

        btnCreateMasterDB.Visible = True

        ' Must run before Splash_CloseClicked validates the stored key, which happens only after
        ' the form is shown.
        LICENSE_PARAMETERS = GetLicenseParams()

        ElTab1.TabPages(5).Visible = True
        fLogin = New Login
        fLogin.TopLevel = False
        ElModalBox1.Show(Me, fLogin)


        lblEncryptionInstructions.Text = "Ensure that the Server Name and SA Password parameters are provide in the text boxes above before attempting to create the Encrypted Connection Key."
        RichTextBox1.Rtf = My.Resources.MasterConnectionsDatabase
        RichTextBox2.Rtf = My.Resources.DocumentDatabaseManagement
        txtBackupLocation.Text = My.Settings.DatabaseBackupLocation

        lblBackupNotes.Text = "In order to perform a database backup, you must;" & vbCrLf & _
        "A) Start the DMC 'As Administrator', and" & vbCrLf & _
        "B) Have Full Permissions on the folder that the database resides in."
    End Sub


    ''' <summary>
    ''' Hosts a splash sized two pixels smaller than the form in both directions inside ElModalBox1,
    ''' then pumps messages so it paints at once.
    ''' </summary>
    Private Sub ME_LoadCompleted() Handles Me.LoadCompleted

        Try

            fSplash = New SplashScreen1
            fSplash.TopLevel = False
            fSplash.Width = Me.Width - 2
            fSplash.Height = Me.Height - 2
            fSplash.Enabled = True
            ElModalBox1.Show(Me, fSplash)

            Me.Refresh()

            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Lets pending window messages run after the form first appears, then raises LoadCompleted so
    ''' the splash is shown over a fully drawn form.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)

        Application.DoEvents()

        ' raise LoadCompleted Event
        OnLoadCompleted(EventArgs.Empty)
    End Sub

    ' The Event Methods
    Protected Overridable Sub OnLoadCompleted(ByVal e As EventArgs)
        RaiseEvent LoadCompleted()
    End Sub

    ''' <summary>
    ''' Raises LoadCompleted directly, without going through OnLoadCompleted, so derived overrides
    ''' of that method are bypassed here.
    ''' </summary>
    Private Sub BaseForm_Shown(sender As System.Object, e As System.EventArgs)


        Application.DoEvents()
        RaiseEvent LoadCompleted()
    End Sub

    ''' <summary>
    ''' Closing the Login form hides tab page 4 and ends the whole application rather than returning
    ''' to the main form.
    ''' </summary>
    Private Sub fLogin_CloseClicked() Handles fLogin.CloseClicked
        ElTab1.TabPages(4).Visible = False
        ElModalBox1.Close()
        fLogin = Nothing
        Application.Exit()

    End Sub

    Private Sub fLogin_LoginClicked() Handles fLogin.LoginClicked

        ' A login the server refuses shows its message and stays at Login.
        Using cn As New SqlClient.SqlConnection("Data Source=" & fLogin.ServerName & ";Initial Catalog=master;User Id=sa;Password=" & fLogin.SAPassword & ";")
            ' The connection exists only to test the credentials and is disposed when the Using
            ' block ends.
            Try
                cn.Open()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Login Failed")
                Exit Sub
            End Try
        End Using

        ' All four tab pages get their own copy of the server name and password so each can build
        ' connection strings independently.
        txtServerName.Text = fLogin.ServerName
        txtServerName2.Text = fLogin.ServerName
        txtServerName3.Text = fLogin.ServerName
        txtServerName4.Text = fLogin.ServerName

        txtSAPassword.Text = fLogin.SAPassword
        txtSAPassword2.Text = fLogin.SAPassword
        txtSAPassword3.Text = fLogin.SAPassword
        txtSAPassword4.Text = fLogin.SAPassword


        ' Kept in shared fields for other code that connects to this server.
        _ServerName = fLogin.txtServerName.Text
        _SAPassword = fLogin.txtSAPassword.Text


        ' Get and set the Userid for the user............
        Try
            ' The user id is looked up in the users table by Windows login, with single quotes
            ' doubled so a name like "a'b" becomes "a''b" inside the literal.
            txtUserLoginName.Text = _windowslogin

            Dim db As New SQLServer
            db.ConnectionString = "Data Source=" & txtServerName.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & txtSAPassword.Text & ";"
            Dim sID As String = db.DBLookup("id", "users", "windows_login = '" & Replace(_windowslogin, "'", "''") & "'", "", True)
            ' _userid keeps its previous value when no numeric id is found.
            If IsNumeric(sID) Then
                _userid = CInt(sID)
            End If
        Catch ex As Exception

        End Try

        ' Schema upgrade failures are swallowed, so login still completes.
        Try
            UpdateMasterConnectionsDB()
        Catch ex As Exception

        End Try


        ' Releasing the Login form here is what leaves the main form usable.
        ElModalBox1.Close()
        fLogin = Nothing

    End Sub

    ''' <summary>
    ''' Validates the inputs, then creates the master connections database by running the statements
    ''' from MasterDBScript one by one with a progress bar.
    ''' </summary>
    Private Sub btnCreateMasterDB_Click(sender As System.Object, e As System.EventArgs) Handles btnCreateMasterDB.Click

        Dim err As String = ""

        If txtServerName.Text.Length = 0 Then
            err = err & "* You must supply the name of your PC or Server" & vbCrLf
        End If

        If txtSAPassword.Text.Length = 0 Then
            err = err & "* You must supply the sa (System Administrator) password for the SQL Instance" & vbCrLf
        End If

        If txtMasterDBName.Text.Length = 0 Then
            err = err & "* You must supply the name for the Master Connections database"
        End If

        If txtMasterDBName.Text = "master" Then
            err = err & "* You cannot name the database master as this is a system reserved database used and maintained by SQL Server."
        End If

        ' All missing-input messages are collected first and shown together in one dialog.
        If err.Length > 0 Then
            MsgBox(err, vbOKOnly + MsgBoxStyle.Critical, "Missing Params")
            Exit Sub
        End If

        Dim cn As String = "Data Source=" & txtServerName.Text & ";Initial Catalog=master;User Id=sa;Password=" & txtSAPassword.Text & ";"
        _cnSQLServer = cn

        ' The existence check reads the SQL instance and password from saved settings, not from
        ' the text boxes.
        If Not MasterAlreadyExists() Then
            Dim alSQL As ArrayList = MasterDBScript(txtMasterDBName.Text)
            Dim db As New SQLServer
            db.ConnectionString = _cnSQLServer
            Me.ElProgress_Master.Maximum = alSQL.Count
            For i As Integer = 0 To alSQL.Count - 1

                ' Statement 0 runs against master; every later statement runs against the newly
                ' named database.
                If i > 0 Then
                    ' Pauses ten seconds once, before the first statement that targets the new
                    ' database.
                    If i = 1 Then Sleep(10000)
                    _cnSQLServer = "Data Source=" & txtServerName.Text & ";Initial Catalog=" & txtMasterDBName.Text & ";User Id=sa;Password=" & txtSAPassword.Text & ";"
                    db.ConnectionString = _cnSQLServer
                End If
                Try
                    ' A failing statement is reported and the loop moves on, so later statements
                    ' still run.
                    db.ExecuteNonQuery(alSQL(i))
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                Me.ElProgress_Master.Value += 1
                Me.Refresh()
                System.Windows.Forms.Application.DoEvents()

            Next
            Me.lblAlreadyExists.Text = "Master Connections Database Created"
            Me.lblAlreadyExists.Visible = True

            ' Resets the bar so a later run starts from zero.
            Me.ElProgress_Master.Value = 0

        Else
            Me.lblAlreadyExists.Text = "Master Connections Database Already Exists"
            Me.lblAlreadyExists.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Brings the master connections database to its current schema version using the name and
    ''' credentials in the main tab's text boxes.
    ''' </summary>
    Private Sub UpdateMasterConnectionsDB()


        Dim dbMaster As New SQLServer

        'Grab the current version number of the master database

        dbMaster.ConnectionString = "Data Source=" & txtServerName.Text & ";Initial Catalog=" & txtMasterDBName.Text & ";User Id=sa;Password=" & txtSAPassword.Text & ";"


        Dim sSQL As String = ""
        ' Trim is needed because DBVersion is nchar(10), so "1.0" comes back padded with spaces to
        ' ten characters.
        _gUsersDBVersion = dbMaster.DBLookup("DBVersion", "DatabaseInfo", "id=1", "", True)
        _gUsersDBVersion = Trim(_gUsersDBVersion)

        ' An empty version means the versioning table is absent or empty, so version 1.0 is
        ' created along with its table and stored procedure.
        If _gUsersDBVersion = "" Then
            sSQL = "CREATE TABLE [dbo].[DatabaseInfo]( " & vbCrLf
            sSQL = sSQL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
            sSQL = sSQL & "[DBVersion] [nchar](10) NULL, " & vbCrLf
            sSQL = sSQL & "CONSTRAINT [PK_DatabaseInfo] PRIMARY KEY CLUSTERED  " & vbCrLf
            sSQL = sSQL & "( " & vbCrLf
            sSQL = sSQL & "[id] ASC " & vbCrLf
            sSQL = sSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            sSQL = sSQL & ") ON [PRIMARY] " & vbCrLf
            dbMaster.ExecuteNonQuery(sSQL)

            sSQL = "Insert Into DatabaseInfo (DBVersion) Values ('1.0') "
            dbMaster.ExecuteNonQuery(sSQL)


            ' clearDBUsers ends every other session connected to the named database, rereading the
            ' lowest remaining spid after each KILL until none are left.
            sSQL = "CREATE PROCEDURE [dbo].[clearDBUsers]  " & vbCrLf
            sSQL = sSQL & "@dbName SYSNAME  " & vbCrLf
            sSQL = sSQL & "AS  " & vbCrLf
            sSQL = sSQL & "BEGIN  " & vbCrLf
            sSQL = sSQL & "SET NOCOUNT ON  " & vbCrLf
            sSQL = sSQL & "  " & vbCrLf
            sSQL = sSQL & "DECLARE @spid INT,  " & vbCrLf
            sSQL = sSQL & "@cnt INT,  " & vbCrLf
            sSQL = sSQL & "@sql VARCHAR(255)  " & vbCrLf
            sSQL = sSQL & "  " & vbCrLf
            sSQL = sSQL & "SELECT @spid = MIN(spid), @cnt = COUNT(*)  " & vbCrLf
            sSQL = sSQL & "FROM master..sysprocesses  " & vbCrLf
            sSQL = sSQL & "WHERE dbid = DB_ID(@dbname)  " & vbCrLf
            sSQL = sSQL & "AND spid != @@SPID  " & vbCrLf
            sSQL = sSQL & "  " & vbCrLf
            sSQL = sSQL & "PRINT 'Starting to KILL '+RTRIM(@cnt)+' processes.'  " & vbCrLf
            sSQL = sSQL & "      " & vbCrLf
            sSQL = sSQL & "WHILE @spid IS NOT NULL  " & vbCrLf
            sSQL = sSQL & "BEGIN  " & vbCrLf
            sSQL = sSQL & "PRINT 'About to KILL '+RTRIM(@spid)   " & vbCrLf
            sSQL = sSQL & "SET @sql = 'KILL '+RTRIM(@spid)  " & vbCrLf
            sSQL = sSQL & "EXEC(@sql)   " & vbCrLf
            sSQL = sSQL & "SELECT @spid = MIN(spid), @cnt = COUNT(*)  " & vbCrLf
            sSQL = sSQL & "FROM master..sysprocesses  " & vbCrLf
            sSQL = sSQL & "WHERE dbid = DB_ID(@dbname)  " & vbCrLf
            sSQL = sSQL & "AND spid != @@SPID   " & vbCrLf
            sSQL = sSQL & "PRINT RTRIM(@cnt)+' processes remain.'  " & vbCrLf
            sSQL = sSQL & "END  " & vbCrLf
            sSQL = sSQL & "END " & vbCrLf
            dbMaster.ExecuteNonQuery(sSQL)

        End If
        If _gUsersDBVersion = "1.0" Then
        End If


    End Sub


    ''' <summary>
    ''' Returns True only when reading the Connections table of MDDConnections returns a data set
    ''' and the helper records no errors.
    ''' </summary>
    Private Function MasterAlreadyExists() As Boolean
        Dim bExists As Boolean = False

        Try
            Dim db As New SQLServer
            Dim cnTemp As String = "Data Source=" & txtServerName.Text & ";Initial Catalog=master;User Id=sa;Password=" & txtSAPassword.Text & ";"
            db.ConnectionString = "Data Source=" & My.Settings.SQLInstance & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & Login.UnprotectSetting(My.Settings.SAPassword) & ";"
            Dim sSQL As String = "Select * From Connections"
            Dim dsData As DataSet = Nothing

            Try
                dsData = db.GetDataSet(sSQL)
            Catch ex As Exception

            End Try

            If Not dsData Is Nothing Then
                bExists = True
            End If

            ' Errors logged by the helper override a returned data set.
            If db.Errors.Count > 0 Then
                bExists = False
            End If

        Catch ex As Exception

        End Try

        Return bExists
    End Function
    ''' <summary>
    ''' Treats a database named in txtDocumentDBName as existing when its BinaryFileInfo table can
    ''' be read without errors.
    ''' </summary>
    Private Function DocumentDBAlreadyExists() As Boolean
        Dim bExists As Boolean = False

        Try
            Dim db As New SQLServer

            db.ConnectionString = "Data Source=" & My.Settings.SQLInstance & ";Initial Catalog=" & txtDocumentDBName.Text & ";User Id=sa;Password=" & Login.UnprotectSetting(My.Settings.SAPassword) & ";"
            Dim sSQL As String = "Select * From BinaryFileInfo"
            Dim dsData As DataSet = Nothing
            ' A failing query is an expected outcome here and is read back through db.Errors
            ' below.
            db.DisplayErrorDialog = False
            Try
                dsData = db.GetDataSet(sSQL)
            Catch ex As Exception

            End Try

            If Not dsData Is Nothing Then
                bExists = True
            End If

            If db.Errors.Count > 0 Then
                bExists = False
            End If


        Catch ex As Exception

        End Try
        Return bExists
    End Function


    ''' <summary>
    ''' Loads the stored connections, sorted by name, into the three database list boxes, using the
    ''' instance and password from saved settings.
    ''' </summary>
    Private Sub PopulateExistingDatabases()
        Dim cn As String = "Data Source=" & My.Settings.SQLInstance & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & Login.UnprotectSetting(My.Settings.SAPassword) & ";"
        ' Overwrites the shared connection string, so code that uses _cnSQLServer afterwards
        ' targets MDDConnections.
        _cnSQLServer = cn
        Dim db As New SQLServer

        db.ConnectionString = _cnSQLServer
        Dim sSQL As String = "Select id, connection_name FROM Connections ORDER BY connection_name"
        ' Bindings are removed before Items.Clear so the clear acts on unbound lists.
        lbExistingDocumentDatabases.DataSource = Nothing
        lbUserDatabaseAccess.DataSource = Nothing
        lbExistingDocumentDatabases.Items.Clear()
        lbUserDatabaseAccess.Items.Clear()
        Dim dtDatabases As DataTable = db.GetDataTable(sSQL)

        If Not dtDatabases Is Nothing Then
            lbExistingDocumentDatabases.DataSource = dtDatabases
            lbExistingDocumentDatabases.KeyMember = "id"
            lbExistingDocumentDatabases.ValueMember = "connection_name"

            ' All three lists share one DataTable instance.
            lbUserDatabaseAccess.DataSource = dtDatabases
            lbUserDatabaseAccess.KeyMember = "id"
            lbUserDatabaseAccess.ValueMember = "connection_name"

            lbDBsToPurge.DataSource = dtDatabases
            lbDBsToPurge.KeyMember = "id"
            lbDBsToPurge.ValueMember = "connection_name"
        End If


    End Sub


End Class
