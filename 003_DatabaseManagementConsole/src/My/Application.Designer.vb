Namespace My

    Partial Friend Class MyApplication

        ' Form1 is the console's start form: it hosts the splash, the licence check and the login.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.DatabaseManagementConsole.Form1
        End Sub

    End Class

End Namespace
