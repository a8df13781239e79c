Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DatabaseManagementConsole
Imports Microsoft.Win32
Imports Xunit

Public Class ConsoleTests

    ''' <summary>The registry day the trial counts from, as the console's RegistryEvaluationMonitor keeps it.</summary>
    Private Shared Function FirstUse(ByVal value As Object) As Object
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\EvaluationMonitor\VelriToEnterpriseTalraDexLLC")
            Dim old As Object = key.GetValue("FirstUseDate")
            If value Is Nothing Then key.DeleteValue("FirstUseDate", False) Else key.SetValue("FirstUseDate", value)
            Return old
        End Using
    End Function

    Private Shared Function DaysAgo(ByVal days As Integer) As String
        Return Date.Today.AddDays(-days).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    Friend Shared Function RunUntil(ByVal done As Func(Of Boolean)) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not done()
            If sw.ElapsedMilliseconds > 30000 Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o, Nothing)
    End Function

    ''' <summary>The form Form1's modal box shows now, or Nothing.</summary>
    Friend Shared Function Showing(ByVal f As Form1) As Form
        Return (From box In f.Controls.Cast(Of Control)() From c In box.Controls.OfType(Of Form)() Where c.Visible Select c).FirstOrDefault()
    End Function

    ''' <summary>The folder the repository's parts are in.</summary>
    Friend Shared Function Root() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "010_VelriTo"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

    ''' <summary>Plays the user at start: clicks the splash, answers message boxes (keeping "title: text"), presses a key form button.</summary>
    Friend Shared Function PlayUser(ByVal f As Form1, ByVal messages As List(Of String), ByVal onKeyForm As Action(Of LicenseKeyForm)) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each m As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                   messages.Add(m.Text & ": " & CStr(m.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(m)))
                                   m.AcceptButton.PerformClick()
                               Next
                               ' Clicks come after the tick, so a message box they open is answered by the next one.
                               Dim splash As Object = Member(f, "fSplash")
                               If splash IsNot Nothing Then f.BeginInvoke(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Member(splash, "lblTitle"), New Object() {EventArgs.Empty}))
                               If TypeOf Showing(f) Is LicenseKeyForm AndAlso onKeyForm IsNot Nothing Then f.BeginInvoke(onKeyForm, Showing(f))
                           End Sub
        t.Start()
        Return t
    End Function

    ' With no key the splash leads to the trial's key form, which counts the days since the first
    ' use; a refused key keeps it open, Continue Trial moves on to the login, which names the server
    ' of the instance setting.
    <Fact>
    Public Sub TrialCountsItsDaysAndOnlyContinueTrialReachesTheLogin()
        Dim saved As Object = FirstUse(DaysAgo(9))
        Try
            Using f As New Form1, user As Timer = PlayUser(f, New List(Of String), Nothing)
                f.Show()
                Assert.True(RunUntil(Function() TypeOf Showing(f) Is LicenseKeyForm))
                user.Stop()
                Dim key As LicenseKeyForm = CType(Showing(f), LicenseKeyForm)
                Assert.Equal("Trial Days 10 of 30", key.lblDaysInUse.Text)
                key.LicensedTo = "Someone"
                key.LicenseKey = "ABCDE-FGHIJ-KLMNO"
                key.btnAuthenticate.PerformClick()
                Application.DoEvents()
                Assert.Same(key, Showing(f))
                key.btnClose.PerformClick()
                Assert.True(RunUntil(Function() TypeOf Showing(f) Is Login))
                Assert.Equal(DatabaseManagementConsole.My.MySettings.Default.SQLInstance, CType(Showing(f), Login).txtServerName.Text)
            End Using
        Finally
            FirstUse(saved)
            ' The key form whose close its Closing handler refused is left over: it goes without closing.
            For Each left As Form In Application.OpenForms.Cast(Of Form)().ToList()
                left.Dispose()
            Next
        End Try
    End Sub

    ' Past day 30 the console says the trial has ended, and Continue Trial ends the program
    ' without reaching the login.
    <Fact>
    Public Sub PastTheTrialTheProgramEnds()
        Dim saved As Object = FirstUse(DaysAgo(30))
        Dim messages As New List(Of String)
        Dim sawKeyForm As Boolean = False, sawLogin As Boolean = False
        Try
            Using f As New Form1, user As Timer = PlayUser(f, messages, Sub(k)
                                                                       If sawKeyForm Then Return
                                                                       sawKeyForm = True
                                                                       k.btnClose.PerformClick()
                                                                   End Sub)
                AddHandler user.Tick, Sub() sawLogin = sawLogin Or (sawKeyForm And TypeOf Showing(f) Is Login)
                ' The window's own loop: Application.Run under Mono can miss the quit that Application.Exit posts.
                f.Show()
                If Not RunUntil(Function() f.IsDisposed) Then messages.Add("still running")
            End Using
        Finally
            FirstUse(saved)
        End Try
        Assert.StartsWith("Trial Period Ended: ", Assert.Single(messages))
        Assert.True(sawKeyForm)
        Assert.False(sawLogin)
    End Sub

    ' The login, shown in the console's window as the console shows it, has its Login button
    ' within its client area.
    <Fact>
    Public Sub LoginShowsItsLoginButton()
        Using f As New Form1, login As New Login With {.TopLevel = False}
            f.Show()
            f.ElModalBox1.Show(f, login)
            Application.DoEvents()
            Dim button As Rectangle = login.RectangleToClient(login.btnLogin.Parent.RectangleToScreen(login.btnLogin.Bounds))
            Assert.True(login.ClientRectangle.Contains(button), button.ToString() & " is outside " & login.ClientRectangle.ToString())
        End Using
    End Sub

    ' A new document database: created from master under its bracketed name, then its tables
    ' (with the columns the console's purge and delete-user jobs read), procedures each alone in
    ' their batch, and the version row.
    <Fact>
    Public Sub DocumentDatabaseScriptCreatesTheDatabaseAndItsSchema()
        Dim script As ArrayList
        Using f As New Form1
            script = CType(GetType(Form1).GetMethod("DocumentDBScript", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {"Docs]2"}), ArrayList)
        End Using
        Dim batches As List(Of String) = script.Cast(Of String)().ToList()
        Assert.Equal("USE [master] " & vbCrLf & "CREATE DATABASE [Docs]]2] " & vbCrLf, batches(0))
        Dim fileInfo As String = batches.Single(Function(b) b.StartsWith("CREATE TABLE [dbo].[BinaryFileInfo]("))
        For Each column As String In {"[title]", "[file_name]", "[file_ext]", "[deleted]", "[added_by]"}
            Assert.Contains(column, fileInfo.ToLowerInvariant())
        Next
        Dim procedures As List(Of String) = batches.Where(Function(b) Regex.IsMatch(b, "CREATE\s+(PROCEDURE|FUNCTION)", RegexOptions.IgnoreCase)).ToList()
        Assert.Equal(69, procedures.Count)
        Assert.All(procedures, Sub(b) Assert.Equal(1, Regex.Matches(b, "CREATE\s+(PROCEDURE|FUNCTION)", RegexOptions.IgnoreCase).Count))
        Assert.Contains(batches, Function(b) b.Contains("'2.2'") And b.ToUpper().Contains("INSERT"))
    End Sub

End Class
