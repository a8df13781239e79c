Imports System.IO
Imports System.Windows.Forms
Imports ExceptionHandlerLibrary
Imports Infralution.Licensing

Public Class AppMgr

    <STAThread()> _
    Public Shared Sub Main(ByVal Optional args() As String = Nothing)

        Dim app As New My.MyApplication

        ' The database saved last opens at start, unless an argument names another.
        If My.Settings.ConnectionString <> "" Then modConnectionString._gCN = My.Settings.ConnectionString

        ' The default instance, so the classes that reach the main window as MainForm or
        ' My.Forms.MainForm reach this one.
        Dim startUpForm As Form = My.Forms.MainForm

        ' Any argument naming an existing file becomes the connection string and is saved to
        ' settings; if several exist, the last one wins.
        For Each sArg As String In args
            If File.Exists(sArg) Then
                modConnectionString._gCN = sArg
                My.Settings.ConnectionString = modConnectionString._gCN
                My.Settings.Save()
            End If
        Next

        ' Run main form so you know when all forms closed
        Try
            ' Application.Run blocks until the main form closes, so everything after it runs only
            ' at shutdown.
            Application.Run(startUpForm)
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ExtractSelectedFiles()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning, HandledExceptionManager.UserErrorDefaultButton.Button1)
        End Try

    End Sub


End Class
