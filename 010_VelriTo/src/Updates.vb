' Shows update information in a dialog. On load, an embedded browser opens the address held in
' sVersionInfo, and the Message property puts text from the caller into the label. The download
' handler takes the address in modCommon.sURL and asks the user for a folder. It saves the file
' there on the UI thread and then closes the form, or leaves the form open with the error shown.
Imports System.Net

Public Class Updates
    Private _Message As String

    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
            ' The label is updated on every set; the download status text below writes the label
            ' directly, so Message keeps its earlier value.
            lblMessage.Text = _Message
        End Set
    End Property


    Private Sub Updates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono has no browser engine: its WebBrowser throws on Navigate, and again when the window is
        ' enabled after the error box, which leaves the message loop stuck. The page is left out there.
        If Type.GetType("Mono.Runtime") Is Nothing Then WebBrowser1.Navigate(New Uri(sVersionInfo))
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim sURL As String = String.Empty
        Dim sFileName As String = String.Empty
        Dim sFileContents As String = ""

        Try
            Using Client As WebClient = New WebClient()

                sURL = modCommon.sURL
                ' Keeps the text after the last slash: a URL ending in /files/setup.exe gives
                ' setup.exe, and one with no slash is kept whole, since LastIndexOf returns -1.
                sFileName = sURL.Substring(sURL.LastIndexOf("/") + 1)

                Dim data As String = ""
                FolderBrowserDialog1.ShowDialog()
                data = FolderBrowserDialog1.SelectedPath

                ' An empty path means no folder was chosen, so nothing is downloaded, yet the form
                ' still closes below.
                If data.Length > 0 Then
                    lblMessage.Text = "Please wait while the update is downloaded to your computer." & vbCrLf & "Depending on your internet connection speed, this download may take a few minutes to complete." & vbCrLf & "NOTE: You will need to uninstall the previous version before you can install the newer version." & vbCrLf & "Download In Progress..."
                    ' DoEvents and Refresh paint the status text before DownloadFile blocks the UI
                    ' thread until the transfer ends.
                    Application.DoEvents()
                    Me.Refresh()

                    lblMessage.Dock = DockStyle.Fill
                    Me.Refresh()
                    Me.SuspendLayout()


                    Client.DownloadFile(sURL, data & "\" & sFileName)
                    Me.ResumeLayout()
                End If

                ' Skipped when an exception is thrown, so the form stays open to show the error
                ' text.
                Me.Close()
            End Using


        Catch ex As HttpListenerException
            Console.WriteLine("Error accessing " & sURL & " - " & ex.Message)
            Me.ResumeLayout()
            lblMessage.Text = "Error accessing " & sURL & " - " & ex.Message

        Catch ex As Exception
            Console.WriteLine("Error accessing " & sURL & " - " & ex.Message)
            Me.ResumeLayout()
            lblMessage.Text = "Error accessing " & sURL & " - " & ex.Message
        End Try

    End Sub

End Class
