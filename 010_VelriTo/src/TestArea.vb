Imports aspNetMHT

Public Class TestArea

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fn As String = "versionInfo"
        ' _tempPath is joined without a separator, so it must already end with one to give a path
        ' such as folder\versionInfo.mht.
        Dim f_name As String = _tempPath & fn & ".mht"
        Dim p As New aspNetMHT.MHT("http://www.vendor-site.example/docs/versionInfo.html")
        p.Ignore404 = True
        p.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322)"

        ' Pending UI messages are handled before the parse.
        Application.DoEvents()

        Dim parseError As Boolean = False
        Try
            Try
                p.Parse()
            Catch ex As Exception
                parseError = True
                ' Messages recorded in p.Exceptions are shown; if none were recorded, the
                ' exception's own message is shown.
                If p.Exceptions.Count > 0 Then
                    For Each a As String In p.Exceptions.ToArray
                        MsgBox(a.ToString, MsgBoxStyle.Exclamation, "Error while parsing")
                    Next
                Else
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error while parsing")
                End If
            End Try
        Catch ex As Exception
            ' This outer catch absorbs anything the inner handler itself throws, so the save below
            ' is still skipped.
            parseError = True
        End Try

        Application.DoEvents()
        Me.Refresh()
        p.ThrowException = False
        If parseError = False Then p.SaveToFile(f_name)
        If System.IO.File.Exists(f_name) = True And parseError = False Then
        End If
    End Sub
End Class
