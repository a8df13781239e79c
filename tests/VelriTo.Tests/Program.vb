Imports System.Reflection
Imports VelriTo

''' <summary>
''' Runs the program's window as a user would: message boxes are answered with their default
''' button, the windows are found through the fields the program keeps them in.
''' </summary>
Friend Module Program

    ''' <summary>The tests' own xdg-open, first in PATH: a file or address the program opens waits there, unseen, until the tests end.</summary>
    Sub New()
        PutOpenerFirst("while kill -0 $PPID 2>/dev/null; do sleep 1; done")
    End Sub

    ''' <summary>Writes an xdg-open that runs the given shell lines into a folder of its own and puts that folder first in PATH; returns the folder.</summary>
    Friend Function PutOpenerFirst(ByVal sBody As String) As String
        Dim sDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "VelriToOpener" & Guid.NewGuid().ToString("N"))).FullName
        File.WriteAllText(Path.Combine(sDir, "xdg-open"), "#!/bin/sh" & vbLf & sBody & vbLf)
        Process.Start("chmod", "+x " & sDir & "/xdg-open").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", sDir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return sDir
    End Function

    ''' <summary>A copy of the blank template database, the way Dialog1 makes a new one.</summary>
    Friend Function NewDatabase() As String
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "VelriTo" & Guid.NewGuid().ToString("N") & ".vdb4")
        File.WriteAllBytes(sFile, VelriTo.My.Resources.MyDocumentsDB)
        Return sFile
    End Function

    ''' <summary>Lets the window run until done() holds or the time is up.</summary>
    Friend Function RunUntil(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 60000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not done()
            If sw.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    ''' <summary>A Private field or WithEvents property of the program's object.</summary>
    Friend Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = o.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(o, Nothing)
        Return o.GetType().GetField(name, flags).GetValue(o)
    End Function

    Friend ReadOnly Messages As New List(Of String)

    ''' <summary>Answers every message box with its default button and keeps its text.</summary>
    Friend Function AnswerMessageBoxes() As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       Messages.Add(f.Text & ": " & CStr(text.GetValue(f)))
                                       f.AcceptButton.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

End Module
