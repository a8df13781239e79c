Imports System.Reflection
Imports VelriTo
Imports Xunit

Public Class StartTests

    ''' <summary>Closes the main window as soon as it is up, so AppMgr.Main returns.</summary>
    Private Shared Sub RunMain(ByVal ParamArray args As String())
        Dim closing As EventHandler = Nothing
        closing = Sub()
                      Dim f As MainForm = Application.OpenForms.OfType(Of MainForm)().FirstOrDefault()
                      If f Is Nothing OrElse Not f.Visible OrElse Nested() Then Return
                      RemoveHandler Application.Idle, closing
                      f.Close()
                  End Sub
        AddHandler Application.Idle, closing
        AppMgr.Main(args)
    End Sub

    ''' <summary>Authenticate License with a made-up key: the key form stays over the window, no database opens.</summary>
    Private Shared Sub AuthenticateMadeUpKey(ByVal f As MainForm)
        Dim key As LicenseKeyForm = CType(Member(f, "fLicenseKeyForm"), LicenseKeyForm)
        key.LicensedTo = "Made Up"
        key.LicenseKey = "MADE-UP-KEY"
        key.btnAuthenticate.PerformClick()
        RunUntil(Function() False, 1000)
        Assert.Same(key, Member(f, "fLicenseKeyForm"))
        Assert.True(f.ElModalBox1.IsShowing And key.Visible)
        Assert.NotEqual(modConnectionString._gCN, f.lblDatabaseLocation.Text)
    End Sub

    Private Shared Sub ClickSplash(ByVal f As MainForm)
        Dim label As Object = Member(Member(f, "fSplash"), "lblTitle")
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(label, New Object() {EventArgs.Empty})
    End Sub

    ' AppMgr.Main saves the database its argument names; the next start without arguments opens it.
    <Fact>
    Public Sub MainSavesTheDatabaseItIsGivenAndOpensItNextTime()
        Dim sDB As String = NewDatabase()
        Using answer As Timer = AnswerMessageBoxes()
            RunMain(sDB)
            Assert.Equal(sDB, VelriTo.My.MySettings.Default.ConnectionString)
            modConnectionString._gCN = "none"
            RunMain()
        End Using
        Assert.Equal(sDB, modConnectionString._gCN)
    End Sub

    ' The splash's CloseClicked runs the licence check: with no key, the trial's key form; a made-up
    ' key stays on it, and Continue Trial opens the database given.
    <Fact>
    Public Sub SplashLeadsThroughTheTrialToTheDatabase()
        Dim sDB As String = NewDatabase()
        modConnectionString._gCN = sDB
        Using answer As Timer = AnswerMessageBoxes(), f As New MainForm
            f.Show()
            Assert.True(RunUntil(Function() Member(f, "fSplash") IsNot Nothing))
            ClickSplash(f)
            Assert.True(RunUntil(Function() Member(f, "fLicenseKeyForm") IsNot Nothing))
            Dim key As LicenseKeyForm = CType(Member(f, "fLicenseKeyForm"), LicenseKeyForm)
            Assert.InRange(key.DaysInUse, 1, 30)
            Assert.Equal("Trial Days " & key.DaysInUse & " of 30", key.lblDaysInUse.Text)
            AuthenticateMadeUpKey(f)
            key.btnClose.PerformClick()
            Assert.True(RunUntil(Function() f.lblDatabaseLocation.Text = sDB And Not f.ElModalBox1.IsShowing))
            Assert.True(f.lblDBSize.Visible)
        End Using
    End Sub

    ' Past day 30 the trial has ended: the program says so, a made-up key stays on the key form, and
    ' Continue Trial closes the program before the database opens.
    <Fact>
    Public Sub PastTheTrialContinueTrialClosesTheProgram()
        Dim sDB As String = NewDatabase()
        modConnectionString._gCN = sDB
        Dim saved As Object
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\EvaluationMonitor\VelriToEnterpriseTalraDexLLC")
            saved = key.GetValue("FirstUseDate")
            key.SetValue("FirstUseDate", Date.Today.AddDays(-30).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
        End Using
        Messages.Clear()
        ' Key forms left by earlier tests (their Closing refused the close) would refuse the exit too.
        For Each left As Form In Application.OpenForms.Cast(Of Form)().ToList()
            left.Dispose()
        Next
        Try
            ' The window's loop is the test's own: Mono's Application.Exit posts its quit to the closed window.
            Using answer As Timer = AnswerMessageBoxes(), f As New MainForm
                f.Show()
                Assert.True(RunUntil(Function() Member(f, "fSplash") IsNot Nothing))
                ClickSplash(f)
                Assert.True(RunUntil(Function() Member(f, "fLicenseKeyForm") IsNot Nothing))
                AuthenticateMadeUpKey(f)
                CType(Member(f, "fLicenseKeyForm"), LicenseKeyForm).btnClose.PerformClick()
                Assert.True(RunUntil(Function() f.IsDisposed, 10000))
                Assert.Contains(Messages, Function(m) m.StartsWith("Trial Period Ended: "))
                Assert.NotEqual(sDB, f.lblDatabaseLocation.Text)
            End Using
        Finally
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\EvaluationMonitor\VelriToEnterpriseTalraDexLLC")
                If saved Is Nothing Then key.DeleteValue("FirstUseDate", False) Else key.SetValue("FirstUseDate", saved)
            End Using
        End Try
    End Sub

End Class
