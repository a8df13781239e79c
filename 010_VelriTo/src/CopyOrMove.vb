''' <summary>
''' Records whether the user chose Copy or Move in a string that the owner reads through f, and
''' raises CloseClicked from every button. Only Cancel closes the form itself and leaves the stored
''' choice unchanged.
''' </summary>
Public NotInheritable Class CopyOrMove
    Public Event CloseClicked() 'Message back to home form to close the form when Cancel button is selected
    Private Property _copyormove As String = ""
    Friend Property f() As String
        Get
            Return _copyormove
        End Get
        Set(ByVal value As String)
            _copyormove = value
        End Set
    End Property
    Private Sub CopyOrMove_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CloseClicked()
        Me.Close()
    End Sub
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        _copyormove = "Copy"
        ' The choice is stored before the event is raised, so a handler reading f already sees
        ' "Copy" or "Move".
        RaiseEvent CloseClicked()
    End Sub
    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMove.Click
        _copyormove = "Move"
        RaiseEvent CloseClicked()
    End Sub

End Class
