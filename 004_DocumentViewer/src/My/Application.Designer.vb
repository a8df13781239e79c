Namespace My

    Partial Friend Class MyApplication

        ' The viewer shows the file named on the command line. Its callers pass the path unquoted, so a
        ' path with spaces arrives as several arguments: they are joined back into one. Off Windows the
        ' picture view's native loader takes no backslash as a separator, so the path gets this system's.
        Protected Overrides Sub OnCreateMainForm()
            FileToOpen = String.Join(" ", My.Application.CommandLineArgs).Replace("\"c, IO.Path.DirectorySeparatorChar)
            Me.MainForm = New Global.DocumentViewer.DocumentViewer
        End Sub

        ' Callers start "<folder>\DocumentViewer.exe". Off Windows the backslash is no separator, so the
        ' runtime looks for the viewer's libraries one folder up: they are loaded from the exe's folder.
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim sFolder As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, IO.Path.DirectorySeparatorChar))
            AddHandler AppDomain.CurrentDomain.AssemblyResolve,
                Function(o, args)
                    Dim sFile As String = IO.Path.Combine(sFolder, New Reflection.AssemblyName(args.Name).Name & ".dll")
                    Return If(IO.File.Exists(sFile), Reflection.Assembly.LoadFrom(sFile), Nothing)
                End Function
        End Sub

    End Class

End Namespace
