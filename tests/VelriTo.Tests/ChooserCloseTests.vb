Imports VelriTo
Imports Xunit

Public Class ChooserCloseTests

    ' Past Continue Trial no database opens; Close in the chooser, GO and Yes end the program: AppMgr.Main returns
    ' (the key form that Continue Trial hid no longer refuses Mono's Application.Exit).
    <Fact>
    Public Sub ChooserCloseEndsTheProgram()
        ' A new GUID names a file no earlier run left behind, so the database cannot open and the
        ' program goes on to the chooser.
        VelriTo.My.MySettings.Default.ConnectionString = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".vdb4")
        Dim chosen As Boolean = False, timedOut As Boolean = False
        Dim waited As Stopwatch = Stopwatch.StartNew()
        ' Every 200 ms this timer acts as the user while AppMgr.Main runs its message loop.
        Dim user As New Timer With {.Interval = 200}
        AddHandler user.Tick, Sub()
                                  Dim f As MainForm = Application.OpenForms.OfType(Of MainForm)().FirstOrDefault()
                                  ' After one minute the test stops waiting and ends the loop, so
                                  ' a hang fails the test instead of blocking it.
                                  If waited.Elapsed.TotalMinutes > 1 Then
                                      ' The program did not end.
                                      user.Stop()
                                      timedOut = True
                                      EndLoop()
                                  ElseIf f Is Nothing OrElse Nested() OrElse New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnShown") Then
                                  ElseIf Member(f, "fSplash") IsNot Nothing Then
                                      Call1(Member(f, "fSplash"), "Splash_Close", Nothing, EventArgs.Empty)
                                  ElseIf Member(f, "fLicenseKeyForm") IsNot Nothing Then
                                      CType(Member(f, "fLicenseKeyForm"), LicenseKeyForm).btnClose.PerformClick()
                                  ElseIf Member(f, "fDatabaseNotFound") IsNot Nothing And Not chosen Then
                                      Dim chooser As DatabaseNotFound = CType(Member(f, "fDatabaseNotFound"), DatabaseNotFound)
                                      ' Set before the clicks, because they may run further ticks
                                      ' before they return.
                                      chosen = True
                                      ClickControl(chooser.rbClose)
                                      chooser.btnClose.PerformClick()
                                  End If
                              End Sub
        Using answer As Timer = AnswerMessageBoxes()
            user.Start()
            ' Returns only when the program ends.
            AppMgr.Main(New String() {})
        End Using
        user.Dispose()
        Assert.True(chosen)
        ' No timeout means Main returned by the Close path, not by EndLoop.
        Assert.False(timedOut)
        Assert.Contains("Exit: Are you sure you want to close the application?", Messages)
    End Sub

End Class
