' Turns byte counts into readable size strings and keeps settings shared across the program.
' ConvertSize picks a unit from size thresholds and calls ConvertBytes, which uses the convTo
' member's numeric value as a power of 1024. FormatFileSize is a shorter whole-number format that
' stops at GB. GetFileSize reads a file's length from disk. The Friend fields at the end are
' module-level state that any code in the assembly can read or set.
Imports System.Data.SqlClient
Module modCommon


    ''' <summary>
    ''' The order of members matters: each one's underlying value (B=0, KB=1, MB=2, and so on up to
    ''' YI=8) is the exponent ConvertBytes applies to 1024.
    ''' </summary>
    Friend Enum convTo
        B
        KB
        MB
        GB
        TB
        PB
        EB
        ZI
        YI
    End Enum

    ''' <summary>
    ''' Returns the file's length in bytes. It returns 0 when the file does not exist or when any
    ''' exception occurs, for example on a malformed path, because the Catch is empty.
    ''' </summary>
    Friend Function GetFileSize(ByVal sFilePathName As String) As Long

        ' Step 1: - Create FileInfo Object
        GetFileSize = 0
        Try
            Dim myInfo As New System.IO.FileInfo(sFilePathName)
            ' Step 2: - Be certain that your application will not throw an Error.

            If System.IO.File.Exists(sFilePathName) = True Then
                ' Step 3: - Return File Information.
                GetFileSize = myInfo.Length
            End If
        Catch ex As Exception
        End Try

    End Function


    ''' <summary>
    ''' Chooses the unit band the size falls in, then appends the exact byte count with thousands
    ''' grouping. For example, 1536 falls in the KB band, ConvertBytes gives 1.5, and Math.Round
    ''' rounds to even, giving "2 KB (1,536 bytes)". B and KB are rounded to whole numbers, while MB
    ''' through TB keep one decimal place.
    ''' </summary>
    Public Function ConvertSize(ByVal fileSize As Long) As String
        Dim convertedValue As String = ""
        Dim Kb As Long = 1024 ' bytes
        Dim MB As Long = Kb * 1024 ' = 1048576 bytes
        Dim GB As Long = MB * 1024 ' = 1073741824 bytes
        Dim TB As Long = GB * 1024 ' = 1099511627776 bytes
        Dim PB As Long = TB * 1024 ' = 1125899906842624 bytes

        Try
            If fileSize < Kb Then
                Dim tempConv As Double = ConvertBytes(fileSize, convTo.B)
                If tempConv = -1 Then
                    convertedValue = Nothing
                    Return convertedValue
                End If
                Dim tempFileSize As String = Format(fileSize, "#,##0")

                convertedValue = Math.Round(tempConv) & " bytes" & " (" & tempFileSize & " bytes)"
            ElseIf fileSize >= Kb And fileSize < MB Then
                Dim tempConv As Double = ConvertBytes(fileSize, convTo.KB)
                If tempConv = -1 Then
                    convertedValue = Nothing
                    Return convertedValue
                End If
                Dim tempFileSize As String = Format(fileSize, "#,##0")

                convertedValue = Math.Round(tempConv) & " KB" & " (" & tempFileSize & " bytes)"
            ElseIf fileSize >= MB And fileSize < GB Then
                Dim tempConv As Double = ConvertBytes(fileSize, convTo.MB)
                If tempConv = -1 Then
                    convertedValue = Nothing
                    Return convertedValue
                End If
                Dim tempFileSize As String = Format(fileSize, "#,##0")

                convertedValue = Math.Round(tempConv, 1) & " MB" & " (" & tempFileSize & " bytes)"
            ElseIf fileSize >= GB And fileSize < TB Then
                Dim tempConv As Double = ConvertBytes(fileSize, convTo.GB)
                If tempConv = -1 Then
                    convertedValue = Nothing
                    Return convertedValue
                End If
                Dim tempFileSize As String = Format(fileSize, "#,##0")

                convertedValue = Math.Round(tempConv, 1) & " GB" & " (" & tempFileSize & " bytes)"
            ElseIf fileSize >= TB And fileSize < PB Then
                Dim tempConv As Double = ConvertBytes(fileSize, convTo.TB)
                If tempConv = -1 Then
                    convertedValue = Nothing
                    Return convertedValue
                End If
                Dim tempFileSize As String = Format(fileSize, "#,##0")

                convertedValue = Math.Round(tempConv, 1) & " TB" & " (" & tempFileSize & " bytes)"
            Else
                convertedValue = Nothing
            End If
        Catch ex As Exception

            Return convertedValue
        End Try
        Return convertedValue
    End Function
    ''' <summary>
    ''' For example, MB (2) divides by 1024^2 = 1048576. A value outside the enum yields the
    ''' sentinel -1.
    ''' </summary>
    Public Function ConvertBytes(ByVal bytes As Long, ByVal convertTo As convTo) As Double
        If [Enum].IsDefined(GetType(convTo), convertTo) Then
            ConvertBytes = bytes / Math.Pow(1024, convertTo)
        Else
            ConvertBytes = -1
        End If
    End Function
    ''' <summary>
    ''' Produces a whole-number result with no exact byte count. GB is the top unit, so 5 TB shows
    ''' as "5120 GB". For example, 1600 bytes gives 1.5625, which "0 KB" rounds to "2 KB".
    ''' </summary>
    Public Function FormatFileSize(ByVal byteLenght As Long) As String
        Select Case byteLenght
            Case Is < 1024
                Return byteLenght.ToString("0 bytes")
            Case Is < 1048576
                Return (byteLenght / 1024).ToString("0 KB")
            Case Is < 1073741824
                Return (byteLenght / 1048576).ToString("0 MB")
            Case Else
                Return (byteLenght / 1073741824).ToString("0 GB")
        End Select
    End Function
    ''' <summary>
    ''' These start empty, zero or fixed, so code elsewhere must assign them before relying on their
    ''' values.
    ''' </summary>
    Friend _cnSQLServer As String = ""
    Friend _ServerName As String = ""
    Friend _SAPassword As String = ""
    Friend intDaysInUse As Integer = 0
    Friend _userid As Integer = 0
    Friend _windowslogin As String = ""
    Friend _gCurrentDBVersion As String = "1.0"
    Friend _gUsersDBVersion As String = ""
    Friend _ProVersion As Boolean = False
    Friend _EnterpriseVersion As Boolean = True
End Module
