Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Encrypts a database file to .enc and decrypts it back with a password (AES-256). The .enc file
''' is salt (16 bytes), password check (32), IV (16), then the cipher text; key and check come
''' from the password hash and the salt, so a wrong password is found before anything is written.
''' TransformFile runs on the calling thread and lets queued input run between blocks, so the
''' form's Cancel reaches CancelTransform. Progress and Finished are raised on that thread.
''' </summary>
Public Class EncryptionRoutines

    Public Enum ReturnType
        Success
        Cancelled
        IncorrectPassword
    End Enum

    Public Event Progress(ByVal prog As Integer, ByVal max As Integer, ByVal value As Integer)
    Public Event Finished(ByVal retType As ReturnType)

    Private _hash As Byte()
    Private _cancel As Boolean

    Public Function GenerateHash(ByVal password As String) As Byte()
        Using sha As SHA256 = SHA256.Create()
            Return sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(password))
        End Using
    End Function

    Public Sub Initialise(ByVal hash As Byte())
        _hash = hash
    End Sub

    Public Sub CancelTransform()
        _cancel = True
    End Sub

    Public Sub TransformFile(ByVal source As String, ByVal destination As String, ByVal encrypt As Boolean)
        _cancel = False
        Dim result As ReturnType = ReturnType.Success
        Using input As New FileStream(source, FileMode.Open, FileAccess.Read)
            Dim salt(15) As Byte, check(31) As Byte, iv(15) As Byte
            If encrypt Then
                Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                    rng.GetBytes(salt)
                End Using
            ElseIf input.Read(salt, 0, 16) < 16 OrElse input.Read(check, 0, 32) < 32 OrElse input.Read(iv, 0, 16) < 16 Then
                RaiseEvent Finished(ReturnType.IncorrectPassword)
                Return
            End If
            Dim derive As New Rfc2898DeriveBytes(_hash, salt, 10000)
            Dim key As Byte() = derive.GetBytes(32)
            Dim expected As Byte() = derive.GetBytes(32)
            If Not encrypt AndAlso Convert.ToBase64String(check) <> Convert.ToBase64String(expected) Then
                RaiseEvent Finished(ReturnType.IncorrectPassword)
                Return
            End If
            Using cipher As Aes = Aes.Create()
                cipher.Key = key
                If encrypt Then cipher.GenerateIV() Else cipher.IV = iv
                Using output As New FileStream(destination, FileMode.Create, FileAccess.Write)
                    If encrypt Then
                        output.Write(salt, 0, 16)
                        output.Write(expected, 0, 32)
                        output.Write(cipher.IV, 0, 16)
                    End If
                    Dim transform As ICryptoTransform = If(encrypt, cipher.CreateEncryptor(), cipher.CreateDecryptor())
                    Using crypto As New CryptoStream(output, transform, CryptoStreamMode.Write)
                        Dim buffer(65535) As Byte
                        Dim total As Long = Math.Max(input.Length, 1)
                        Dim read As Integer = input.Read(buffer, 0, buffer.Length)
                        While read > 0
                            crypto.Write(buffer, 0, read)
                            Dim percent As Integer = CInt(input.Position * 100 \ total)
                            RaiseEvent Progress(percent, 100, percent)
                            System.Windows.Forms.Application.DoEvents()
                            If _cancel Then
                                result = ReturnType.Cancelled
                                Exit While
                            End If
                            read = input.Read(buffer, 0, buffer.Length)
                        End While
                        If result = ReturnType.Success Then crypto.FlushFinalBlock()
                    End Using
                End Using
            End Using
        End Using
        RaiseEvent Finished(result)
    End Sub

End Class
