Namespace My

    Partial Friend Class MyApplication

        ' The viewer shows the file named on the command line. Its callers pass the path unquoted, so a
        ' path with spaces arrives as several arguments: they are joined back into one.
        Protected Overrides Sub OnCreateMainForm()
            FileToOpen = String.Join(" ", My.Application.CommandLineArgs)
            Me.MainForm = New Global.DocumentViewer.DocumentViewer
        End Sub

    End Class

End Namespace
