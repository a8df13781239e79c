Imports System.IO
Public Class FileDifference
    Private _file1Content As Integer
    Private _file2Content As Integer
    Private _filePosition As Long
    ''' <summary>
    ''' Create a new difference between two files.
    ''' </summary>
    ''' <param name="content1">The content of the first file.</param>
    ''' <param name="content2">The content of the second file.</param>
    ''' <param name="position">File position of the different.</param>
    Public Sub New(ByVal content1 As Integer, ByVal content2 As Integer, ByVal position As Long)
        _file1Content = content1
        _file2Content = content2
        _filePosition = position
    End Sub
    ''' <summary>
    ''' The content of file 1 at this difference.
    ''' </summary>
    Public ReadOnly Property File1Content() As Integer
        Get
            Return _file1Content
        End Get
    End Property
    ''' <summary>
    ''' The content of file 2 at this difference.
    ''' </summary>
    Public ReadOnly Property File2Content() As Integer
        Get
            Return _file2Content
        End Get
    End Property
    ''' <summary>
    ''' The file position this difference occured at.
    ''' </summary>
    Public ReadOnly Property FilePosition() As Long
        Get
            Return _filePosition
        End Get
    End Property
    ''' <summary>
    ''' To string overload.
    ''' </summary>
    ''' <returns>The string that shows the differences.</returns>
    Public Overrides Function ToString() As String
        Return "File 1: 0x" & Me._file1Content.ToString("x") & _
               " File 2: 0x" & Me._file2Content.ToString("x") & _
               " at position " & Me._filePosition
    End Function
    ''' <summary>
    ''' Compare two files. Returns a list of differences or NULL if the
    ''' files are the same.
    ''' </summary>
    ''' <param name="file1">The first file to compare.</param>
    ''' <param name="file2">The second file to compare.</param>
    ''' <returns>List of differences or null if the files are the same.</returns>
    Public Shared Function CompareFiles(ByVal file1 As String,
                                        ByVal file2 As String) As List(Of FileDifference)
        Dim differences As New List(Of FileDifference)
        Dim total1, total2 As Integer

        ' The same path twice gives Nothing, as for identical files.
        If file1 <> file2 Then
            ' A missing file throws, as opening it would, rather than reading as identical.
            If File.Exists(file1) AndAlso File.Exists(file2) Then
                Using f1 As New FileStream(file1, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Using f2 As New FileStream(file2, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        ' Reading stops only when file 1 ends, so bytes of file 2 past that length
                        ' are never compared. A shorter file 2 reads as -1, which shows as
                        ' 0xffffffff.
                        Do
                            total1 = f1.ReadByte
                            total2 = f2.ReadByte

                            ' Position is read after ReadByte, so a difference in the first byte
                            ' reports position 1.
                            If total1 <> total2 Then _
                                differences.Add(New FileDifference(total1,
                                           total2, f1.Position))
                        Loop Until total1 = -1

                        ' Identical content returns Nothing rather than an empty list, so callers
                        ' must check for Nothing.
                        If differences.Count = 0 Then differences = Nothing
                    End Using
                End Using
            Else
                Throw New FileNotFoundException("Could not find file.", If(File.Exists(file1), file2, file1))
            End If
        Else
            differences = Nothing
        End If


        Return differences
    End Function
End Class
