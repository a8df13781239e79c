''' <summary>
''' Turns its Cancel and Move button clicks into Friend events, so a listener in the same assembly
''' does the closing and moving.
''' </summary>
Public Class MoveNodeDialog

    Friend Event CloseClicked()
    Friend Event MoveNodeClicked()

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CloseClicked()
    End Sub

    Private Sub btnMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMove.Click
        RaiseEvent MoveNodeClicked()
    End Sub

End Class
