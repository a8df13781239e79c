Imports System.Data.SqlClient
Imports System.Net
Imports System.Reflection
Imports VelriTo

''' <summary>
''' The SQL Server stand-in (SqlServer.exe) on a free port of the loopback with a data folder of its own; MDDConnections
''' made by the console's own script, the user of the program's login in it, and SQL.cn beside the program, encrypted
''' with the console's key. Each document database is made by the console's script and opened from the chooser.
''' </summary>
Public NotInheritable Class SqlServerStandIn
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "SqlServer" & Guid.NewGuid().ToString("N"))
    Private ReadOnly console As New DatabaseManagementConsole.Form1
    Private ReadOnly port As Integer
    Friend Shared ReadOnly Login As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name.Split("\"c).Last()

    Public Sub New()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" pw {2}", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe"), folder, port)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine() ' it listens
        RunScript("MasterDBScript", "MDDConnections")
        Exec("MDDConnections", "INSERT INTO users (windows_login, first_name, last_name, isAdministrator) VALUES (@p0, 'Ann', 'Lee', 1)", Login)
        File.WriteAllText(Path.Combine(Application.StartupPath, "SQL.cn"), New Simple3Des(CStr(Member(console, "password"))).EncryptData(Cn("MDDConnections")))
    End Sub

    Friend Function Cn(ByVal db As String) As String
        Return "Data Source=127.0.0.1," & port & ";Initial Catalog=" & db & ";User Id=sa;Password=pw;"
    End Function

    ''' <summary>Runs one of the console's scripts: its first batch on master, the others on the new database.</summary>
    Private Sub RunScript(ByVal script As String, ByVal db As String)
        Dim batches As ArrayList = CType(GetType(DatabaseManagementConsole.Form1).GetMethod(script, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(console, New Object() {db}), ArrayList)
        For i As Integer = 0 To batches.Count - 1
            Exec(If(i = 0, "master", db), CStr(batches(i)))
        Next
    End Sub

    Friend Sub Exec(ByVal db As String, ByVal sql As String, ByVal ParamArray values As Object())
        Using c As New SqlConnection(Cn(db)), cmd As New SqlCommand(sql, c)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            c.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The rows of a query on a database, joined "a|b;c|d".</summary>
    Friend Function Rows(ByVal db As String, ByVal sql As String) As String
        Dim dt As New DataTable
        Using a As New SqlDataAdapter(sql, Cn(db))
            a.Fill(dt)
        End Using
        Return String.Join(";", From r As DataRow In dt.Rows Select String.Join("|", r.ItemArray))
    End Function

    ''' <summary>A new document database made as the console makes it, registered in MDDConnections; with access
    ''' Boolean the user may open it.</summary>
    Friend Function NewDocumentDatabase(Optional ByVal access As Boolean = True) As String
        Dim db As String = "Docs" & Guid.NewGuid().ToString("N").Substring(0, 8)
        RunScript("DocumentDBScript", db)
        Exec("MDDConnections", "INSERT INTO Connections (Connection_Name, Connection_String) VALUES (@p0, @p1)", db, Cn(db))
        If access Then Exec("MDDConnections", "INSERT INTO UsersToConnections (windows_login, user_id, connection_id) SELECT @p0, 1, id FROM Connections WHERE Connection_Name = @p1", Login, db)
        Return db
    End Function

    ''' <summary>Runs a job in the program started by AppMgr.Main in SQL Server mode: the chooser's SQL Server option
    ''' lists the databases, the given one is chosen and opened with GO. Returns the names listed. The mode and the server's
    ''' connections are put back to local afterwards.</summary>
    Friend Function RunProgram(ByVal db As String, ByVal job As Action(Of MainForm)) As String()
        Dim listed As String() = Nothing
        VelriTo.My.MySettings.Default.ConnectionString = ""
        modConnectionString._gCN = ""
        Try
            JobRunner.RunProgram(job, "SQL Server: " & db & " | ", Sub(chooser)
                                                                     listed = (From i In chooser.lbSQLDatabases.Items.Cast(Of Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem)() Select CStr(i.Value)).ToArray()
                                                                     chooser.lbSQLDatabases.SelectedIndex = Array.IndexOf(listed, db)
                                                                     If chooser.rbOpenSQL.Checked Then chooser.btnClose.PerformClick()
                                                                 End Sub)
        Finally
            VelriTo.My.MySettings.Default.DBNotFoundOption = "VistaDB"
            _SQLEdition = SQLDatabaseType.VistaDB
            _bUseSQLServer = False
            modConnectionString._cnSQLServer = ""
            modConnectionString._cnMaster = ""
            modConnectionString._ServerCN = ""
        End Try
        Return listed
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Path.Combine(Application.StartupPath, "SQL.cn"))
        server.Kill()
        server.WaitForExit()
        console.Dispose()
        Directory.Delete(folder, True)
    End Sub

End Class
