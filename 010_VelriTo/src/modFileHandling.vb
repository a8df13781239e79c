''' <summary>
''' Compares two files for identical content.
''' </summary>
Module modFileHandling


    Private Function CompareFiles(ByVal filePathOne As String, ByVal filePathTwo As String) As Boolean

        ' Equal path strings count as the same file without opening either one.
        If filePathOne = filePathTwo Then Return True

        Dim fs As New IO.FileStream(filePathOne, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim fs2 As IO.FileStream = Nothing
        Try
            fs2 = New IO.FileStream(filePathTwo, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Catch
            ' Closes the first stream before rethrowing so a failed open of the second file does
            ' not leave it open.
            fs.Close()
            Throw
        End Try

        If fs.Length <> fs2.Length Then
            fs.Close()
            fs2.Close()
            Return False
        End If

        Dim b As Integer
        Dim b2 As Integer
        Dim b1Equalsb2 As Boolean = True

        Do
            b = fs.ReadByte()
            b2 = fs2.ReadByte()
            ' The lengths already match, so both reads return -1 together at the end, and the loop
            ' ends with the files equal.
            If b <> b2 Then
                b1Equalsb2 = False
                Exit Do
            End If
        Loop Until b = -1

        fs.Close()
        fs2.Close()

        Return b1Equalsb2
    End Function


End Module
