''' <summary>
''' Turns clicks on the Go and Cancel buttons into Friend events, leaving the real work to whatever
''' code subscribes to them.
''' </summary>
Public Class IEBrowserTabSelection


    Friend Event GoClicked()
    Friend Event CloseClicked()

    ''' <summary>
    ''' If nothing has subscribed, RaiseEvent does nothing, so the click has no effect.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        RaiseEvent GoClicked()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CloseClicked()
    End Sub

End Class
