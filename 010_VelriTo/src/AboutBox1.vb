Partial Public Class AboutBox1

  Friend Event CloseClicked()


  Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Set the title of the form.
    Dim ApplicationTitle As String
    ' An empty assembly title falls back to the assembly file name without its extension.
    If My.Application.Info.Title <> "" Then
      ApplicationTitle = My.Application.Info.Title
    Else
      ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
    End If
    Me.Text = String.Format("About {0}", "VelriTo 201X")
    ' Initialize all of the text displayed on the About Box.
    Me.LabelProductName.Text = _gApplicationName
    Me.LabelCopyright.Text = My.Application.Info.Copyright
    ' An empty company name leaves only the "Published By: " prefix.
    Me.LabelCompanyName.Text = "Published By: " + My.Application.Info.CompanyName

    Me.Refresh()
    ' Load the contents of the rich text box.
    Dim aFile As String = Application.StartupPath & "\eula.rtf"
    Me.TextBoxDescription.Text = ""
    ' Clearing Text first drops earlier content. The Rtf setter needs valid RTF markup, or the
    ' RichTextBox throws an ArgumentException.
    Me.TextBoxDescription.Rtf = My.Resources.EULA
    Me.lblVersion.Text = "Version: " + _gVersion
    Me.Refresh()
  End Sub

    ''' <summary>
    ''' Builds one CRLF-separated string. Each country section sits between two asterisk rows and
    ''' ends with a blank line, and a closing line without a trailing line break comes last.
    ''' </summary>
    Private Function GetCredits() As String
        Dim results As String = ""
        Dim Credits As String = ""
        Credits = "In no order of prefence..." & vbCrLf
        Credits += vbCrLf

        Credits += "Special Thanks to all of those who performed Beta Testing on this application and faithfully reported the issues they discovered or suggested improvements that made their way into this application." & vbCrLf
        Credits += vbCrLf

        Credits += "*************************" & vbCrLf
        Credits += "Turkey" & vbCrLf
        Credits += "*************************" & vbCrLf
        Credits += "Draterio!Soft" & vbCrLf
        Credits += "(http://www.kliksoft.com) " & vbCrLf
        Credits += " - DraterioSoft receives special credit for the powerful controls used in this application.: " & vbCrLf
        Credits += vbCrLf


        Credits += "*************************" & vbCrLf
        Credits += "Australia" & vbCrLf
        Credits += "*************************" & vbCrLf
        Credits += "Alex Sample (Certified Tax Accountant, Lecturer & Author" & vbCrLf
        Credits += vbCrLf

        Credits += "*************************" & vbCrLf
        Credits += "United States Of America" & vbCrLf
        Credits += "*************************" & vbCrLf
        Credits += "Jordan Tester (Experienced online games Beta Tester)" & vbCrLf
        Credits += "Casey Demo (Experienced Software and Industrial Hardare Engineer)" & vbCrLf
        Credits += "Morgan Trial (IT Specialist)" & vbCrLf
        Credits += vbCrLf

        Credits += "And the many others who reviewed this work and provided necessary feedback."

        results = Credits
        Return results
    End Function

  Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
    ' If no handler is attached to CloseClicked, RaiseEvent does nothing and the form stays open.
    RaiseEvent CloseClicked()

  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    ' Process.Start launches whatever ShellStartInfo builds from the address.
    Process.Start(ShellStartInfo("http://www.samplevendor.example"))
  End Sub

  Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
    Process.Start(ShellStartInfo("http://www.samplevendor.example"))
  End Sub

  Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs)

  End Sub

  Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
    Process.Start(ShellStartInfo("http://www.sampleapps.example"))
  End Sub

  Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Process.Start(ShellStartInfo("http://www.sampleapps.example"))
  End Sub

End Class
