''' <summary>
''' Presents a license holder name, a key and a trial-day count, with each property reading or
''' writing its text control directly. Listeners learn of dismissal through CloseClicked. The close
''' button first ends the whole application once the shared modCommon.intDaysInUse exceeds 30, while
''' authenticating raises the event only after the form actually closed.
''' </summary>
Public Class LicenseKeyForm

    Friend Event CloseClicked()
    Private _DaysInUse As Integer = 1

    Public Property LicensedTo() As String
        Get
            Return licensedToText.Text
        End Get
        Set(ByVal value As String)
            licensedToText.Text = value
        End Set
    End Property

    Public Property LicenseKey() As String
        Get
            Return txtLicense.Text
        End Get
        Set(ByVal value As String)
            txtLicense.Text = value
        End Set
    End Property

    Public Property DaysInUse() As Integer
        Get
            Return _DaysInUse
        End Get
        Set(ByVal value As Integer)
            _DaysInUse = value
            ' The label changes only through this setter, so the initial value of 1 is not shown
            ' until DaysInUse is assigned; for example, 5 gives "Trial Days 5 of 30".
            lblDaysInUse.Text = "Trial Days " + _DaysInUse.ToString + " of 30"
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Tests the shared counter, not _DaysInUse, so the two can disagree.
        If modCommon.intDaysInUse > 30 Then
            Application.Exit()
        End If
        RaiseEvent CloseClicked()

    End Sub

    Private Sub btnAuthenticate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAuthenticate.Click
        Me.Close()
        ' A key the Closing handler refused keeps the form open: only a closed form moves on.
        If Me.IsDisposed Then RaiseEvent CloseClicked()
    End Sub
End Class
