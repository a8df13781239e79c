''' <summary>
''' The start screen Form1 shows in its modal box once the window is up. A click on it, or three
''' seconds, raises CloseClicked; Form1 then runs the licence check.
''' </summary>
Public Class SplashScreen1
    Inherits System.Windows.Forms.Form

    Public Event CloseClicked()

    Private WithEvents lblTitle As New Label
    Private WithEvents tmrClose As New Timer With {.Interval = 3000}

    Public Sub New()
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        BackColor = Color.White
        lblTitle.Dock = DockStyle.Fill
        lblTitle.TextAlign = ContentAlignment.MiddleCenter
        lblTitle.Font = New Font(Font.FontFamily, 20)
        lblTitle.Text = "Database Management Console" & vbCrLf & "Version " & My.Application.Info.Version.ToString
        Controls.Add(lblTitle)
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        tmrClose.Enabled = Visible
    End Sub

    ''' <summary>The timer is stopped first, so CloseClicked is raised once.</summary>
    Private Sub Splash_Close(ByVal sender As Object, ByVal e As EventArgs) Handles lblTitle.Click, tmrClose.Tick
        tmrClose.Stop()
        RaiseEvent CloseClicked()
    End Sub

End Class
