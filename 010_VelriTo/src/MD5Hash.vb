Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports ExceptionHandlerLibrary

Friend Module MD5Hash


    '''<summary>
    '''Computes a keyed checksum of a file so that it can be checked for tampering
    '''</summary>
    '''<param name="filePath">Path to the file that should be verified</param>
    '''<returns>The HMAC-SHA1 hash of the file's contents.</returns>
    Public Function GenerateFileChecksum(ByVal filePath As String) As Byte()
        If Not My.Computer.FileSystem.FileExists(filePath) Then
            Throw New System.IO.FileNotFoundException()
        End If

        ' Checksums match only when made with this same key; changing it makes every stored
        ' checksum fail to verify.
        Const SALT As String = "<YOUR-SALT>"


        ' make the key for the salt
        Dim saltAsBytes As Byte() = New UnicodeEncoding().GetBytes(SALT)

        ' now make the hasher
        Dim tool As New HMACSHA1(saltAsBytes, True)


        ' now compute the hash
        Dim oStream As New System.IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
        ' HMAC-SHA1 always yields 20 bytes, whatever the file size.
        Dim hash As Byte() = tool.ComputeHash(oStream)
        oStream.Close()

        'return our hash
        Return hash
    End Function

    Friend Function CompareFiles(ByVal FirstFile As String, ByVal SecondFile As String) As Boolean
        Dim ReturnValue As Boolean = False
        Try
            ' ReadFile returns an empty string for a file it cannot read, so an empty result never
            ' counts as a match.
            Dim FirstHash As String = ReadFile(FirstFile)
            If FirstHash <> "" AndAlso FirstHash = ReadFile(SecondFile) Then
                ReturnValue = True
            Else
                ReturnValue = False
            End If
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("InsertNewCategory()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
        Return ReturnValue
    End Function

    Friend Function CompareFilesFromDB(ByVal myData() As Byte, ByVal SecondFile As String) As Boolean
        ' Starts True, so after an error dialog the method still reports a match.
        Dim ReturnValue As Boolean = True
        Try
            Dim enc As New ASCIIEncoding
            ' get the bytes from file 1
            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
            Dim hash1 As String = enc.GetString(md5.ComputeHash(myData))
            Dim Match As Boolean = True
            ' get the bytes from file 2
            Dim file2 As String = ReadFile(SecondFile)
            Dim bytes2 As Byte() = enc.GetBytes(file2.ToString)
            Dim hash2 As String = enc.GetString(md5.ComputeHash(bytes2))
            ' report
            Select Case hash1
                Case file2
                    Match = True
                Case Else
                    Match = False
            End Select
            ReturnValue = Match
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("CompareFilesFromDB()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
        Return ReturnValue
    End Function

    Friend Function GetMD5HashForFile(ByVal sFile As String) As String
        Dim ReturnValue As String = ""
        Try
            Dim enc As New ASCIIEncoding
            ' get the bytes from file 1
            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
            Dim bytes1 As Byte() = enc.GetBytes(ReadFile(sFile).ToString)
            ' ReadFile already returns a hash string, so this is the MD5 of that string and
            ' differs from an MD5 taken over the raw file bytes.
            Dim hash1 As String = enc.GetString(md5.ComputeHash(bytes1))
            md5 = Nothing
            GC.Collect()
            ReturnValue = hash1
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GetMD5HashForFile()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
        Return ReturnValue
    End Function


    Friend Function ReadFile(ByVal Path As String) As String
        Dim ReturnValue As String = ""
        Try
            Dim enc As New ASCIIEncoding
            ' get the bytes from the file
            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()

            ' The file is opened for reading only, so a read-only file can be hashed.
            Using reader As New System.IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read)
                Using sr As New System.IO.StreamReader(reader)
                    ' The text is re-encoded as ASCII, so every non-ASCII character becomes '?'
                    ' before hashing. The stored HashData values are made the same way.
                    Dim bytes1 As Byte() = enc.GetBytes(sr.ReadToEnd)
                    Dim hash As String
                    ' Decoding the 16 hash bytes as ASCII turns each byte above 127 into '?', so
                    ' the result is not a hex string.
                    hash = enc.GetString(md5.ComputeHash(bytes1))
                    sr.Close()
                    reader.Close()

                    ReturnValue = hash
                End Using
            End Using
        Catch ex As Exception
            ' These three failures return an empty string without any dialog.
            If InStr(ex.Message, "System.OutOfMemoryException") > 0 Then
            ElseIf InStr(ex.Message, "being used by another process") > 0 Then
            ElseIf InStr(ex.Message, " is denied.") > 0 Then
            Else
                HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("ReadFile()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            End If
        End Try
        Return ReturnValue
    End Function

End Module
