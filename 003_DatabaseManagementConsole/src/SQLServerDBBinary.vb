' Moves binary column data between SQL Server rows and files, byte arrays or images. The file
' transfers use a text pointer with READTEXT or UPDATETEXT in chunks of Buffer_Size bytes. After
' each chunk they set Progress_Size and raise ProgressStatusChanged, so a listener can compare
' progress with File_Size. Table and column names pass through QuoteName before they are
' concatenated into SQL. The streaming methods record SqlException messages in Errors instead of
' throwing.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data
Imports System.Reflection
Imports System.Drawing.Image

#Region "SqlServerDocumentFile"
Public Class SQLServerDBBinary

    ''' <summary>
    ''' Raised after each chunk is read or written; handlers read Progress_Size against File_Size to
    ''' show how far the transfer has gone.
    ''' </summary>
    Public Event ProgressStatusChanged()
    ''' <summary>
    ''' Raised by both the file and the email byte-array loaders, and only when the load finishes
    ''' without an exception.
    ''' </summary>
    Public Event RetrieveBLOBFromDBasByteCompleted()
    Public Event GetImageFromDatabaseToMemoryCompleted()

    Private m_strConnection As String = ""
    Public Property ConnectionString() As String
        Get
            Return m_strConnection
        End Get
        Set(ByVal Value As String)
            m_strConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' Decodes ByteArr into an Image returned through NewImage; a decoding error, a Nothing array
    ''' or too short an array yields Nothing instead of an exception. The MemoryStream stays open
    ''' because an Image created from a stream needs that stream for its lifetime.
    ''' </summary>
    Public Sub Byte2Image(ByRef NewImage As System.Drawing.Image, ByVal ByteArr() As Byte)

        NewImage = Nothing
        Dim data As MemoryStream

        Try
            ' GetUpperBound(0) is the length minus one, so a 0-byte array (bound -1) or a 1-byte
            ' array (bound 0) is not decoded.
            If ByteArr.GetUpperBound(0) > 0 Then
                data = New MemoryStream(ByteArr)
                NewImage = System.Drawing.Bitmap.FromStream(data)
            End If
        Catch ex As Exception
            NewImage = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Streams one row's binary column to DestFilePath. A first query fetches the value's text
    ''' pointer and byte length as output parameters, then READTEXT pulls the value in _buffer_size
    ''' chunks that are appended to a newly created file.
    ''' </summary>
    Public Sub RetrieveBLOBFromDB(ByVal vPKID As Integer, ByVal DestFilePath As String, ByVal PrimaryKeyFieldName As String,
            ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String)
        _progress_size = 0
        Dim SQLdata As Object = Nothing
        ' Declared As Object, so DBLookup is late-bound and resolved at run time; this lookup uses
        ' _cnSQLServer rather than ConnectionString.
        SQLdata = New SQLServer
        With SQLdata
            .ConnectionString = _cnSQLServer
        End With

        ' The expected size always comes from BinaryFileInfo by id, whatever table is passed in; a
        ' non-numeric result leaves _file_size at its value from an earlier call.
        Dim sz As String = SQLdata.DBLookup("file_size", "BinaryFileInfo", "id=" & vPKID, "")

        If (IsNumeric(sz)) Then
            _file_size = CInt(sz)
        End If

        Dim tableName As String = QuoteName(DatabaseTableName)
        Dim imageFieldName As String = QuoteName(DatabaseImageFieldName)
        Dim keyFieldName As String = QuoteName(PrimaryKeyFieldName)

        Using dbConn As New SqlConnection(m_strConnection)

            Using dbCmd As New SqlCommand("SELECT @Pointer=TEXTPTR(" + imageFieldName +
            "), @Length=DataLength(" + imageFieldName + ") FROM " + tableName + " WHERE " + keyFieldName + " = " & vPKID & "", dbConn)

                Dim m_dbReader As SqlDataReader = Nothing
                Dim fs As FileStream = Nothing
                Try
                    Dim oSize As Integer = 0
                    'SqlText Buffer
                    Dim oBufferSize As Integer = _buffer_size
                    With dbCmd.Parameters
                        'SqlText Pointer
                        With .Add("@Pointer", SqlDbType.VarBinary, 100)
                            .Direction = ParameterDirection.Output
                        End With

                        'SqlText Length
                        With .Add("@Length", SqlDbType.Int)
                            .Direction = ParameterDirection.Output
                        End With
                    End With

                    dbConn.Open()
                    dbCmd.ExecuteNonQuery()

                    ' With a NULL column or no matching row the SELECT assigns nothing, so the
                    ' outputs stay DBNull and the method returns before the destination file is
                    ' created.
                    If dbCmd.Parameters("@Pointer").Value Is Nothing OrElse IsDBNull(dbCmd.Parameters("@Pointer").Value) OrElse IsDBNull(dbCmd.Parameters("@Length").Value) Then
                        dbConn.Close()
                        Return
                    End If

                    ' READTEXT returns @Size bytes starting at byte @Offset of the value addressed
                    ' by @Pointer, as a single-row, single-column result.
                    Dim dbReadCmd As New SqlCommand("READTEXT " + tableName + "." + imageFieldName + " @Pointer @Offset @Size HOLDLOCK", dbConn)

                    Dim pParameter As SqlParameter = dbReadCmd.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                    Dim oParameter As SqlParameter = dbReadCmd.Parameters.Add("@Offset", SqlDbType.Int)
                    Dim sParameter As SqlParameter = dbReadCmd.Parameters.Add("@Size", SqlDbType.Int)

                    fs = New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)
                    Dim bytChunk() As Byte
                    Dim SetOffset As Integer = 0
                    oParameter.Value = SetOffset

                    ' One buffer is allocated and reused; only the first sParameter.Value bytes
                    ' are valid on each pass, which is why Write uses that count rather than the
                    ' buffer length.
                    ReDim bytChunk(oBufferSize - 1)
                    Do

                        pParameter.Value = dbCmd.Parameters("@Pointer").Value
                        ' Clamps the last request to the bytes left: with a length of 600000 and a
                        ' 262144-byte buffer the requests are 262144, 262144 and 75712 bytes, and
                        ' the loop stops at offset 600000.
                        If SetOffset + oBufferSize >= Convert.ToInt32(dbCmd.Parameters("@Length").Value) Then
                            sParameter.Value = Convert.ToInt32(dbCmd.Parameters("@Length").Value) - SetOffset
                        Else
                            sParameter.Value = oBufferSize
                        End If

                        ' Each chunk gets its own reader, closed before the next ExecuteReader
                        ' because a connection without MARS allows only one open reader.
                        m_dbReader = dbReadCmd.ExecuteReader(CommandBehavior.SingleResult)
                        m_dbReader.Read()

                        ' oSize stays 0 and serves as the ordinal of the single column; the chunk
                        ' lands at the start of the buffer.
                        m_dbReader.GetBytes(oSize, 0, bytChunk, 0, Convert.ToInt32(sParameter.Value))
                        m_dbReader.Close()
                        fs.Write(bytChunk, 0, Convert.ToInt32(sParameter.Value))
                        SetOffset += Convert.ToInt32(sParameter.Value)
                        oParameter.Value = SetOffset
                        _progress_size = _progress_size + Convert.ToInt32(sParameter.Value)
                        RaiseEvent ProgressStatusChanged()

                    Loop While SetOffset < Convert.ToInt32(dbCmd.Parameters("@Length").Value)

                    If Not IsNothing(m_dbReader) Then
                        fs.Close()
                    End If
                    m_dbReader = Nothing

                    If Not IsNothing(fs) Then
                        fs.Close()
                    End If
                    fs = Nothing

                    If Not IsNothing(dbConn) Then
                        dbConn.Close()
                    End If
                    dbConn.Dispose()

                    If (Not dbCmd Is Nothing) Then
                        dbCmd.Dispose()
                    End If

                Catch exp As SqlException
                    ' Only SqlException is recorded in Errors; file-system exceptions such as an
                    ' invalid DestFilePath reach the caller after the Finally block has run.
                    _Errors.Add(exp.Message)
                Finally
                    If Not IsNothing(m_dbReader) AndAlso Not m_dbReader.IsClosed Then
                        m_dbReader.Close()
                    End If
                    If Not IsNothing(fs) Then
                        fs.Close()
                    End If
                End Try

            End Using
        End Using

    End Sub


    ''' <summary>
    ''' Uploads SourceFilePath into one row's binary column. The first batch sets the column to the
    ''' one-byte value 0x0, because TEXTPTR of a NULL value is NULL, and then reads the text
    ''' pointer. UPDATETEXT then writes the file in _buffer_size chunks.
    ''' </summary>
    Public Sub SaveBLOBToDB(ByVal vPKID As Integer, ByVal SourceFilePath As String, ByVal PrimaryKeyFieldName As String,
        ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String)

        _progress_size = 0
        ' Any exception from GetFileSize is ignored, leaving _file_size at its previous value; the
        ' upload still runs.
        Try
            _file_size = GetFileSize(SourceFilePath)
        Catch ex As Exception

        End Try
        Dim tableName As String = QuoteName(DatabaseTableName)
        Dim imageFieldName As String = QuoteName(DatabaseImageFieldName)
        Dim keyFieldName As String = QuoteName(PrimaryKeyFieldName)

        Using dbConn As New SqlConnection(m_strConnection)

            'initialize update command with correct field name
            Using dbCmd As New SqlCommand("SET NOCOUNT ON;" _
              & "UPDATE " & tableName & " SET " & imageFieldName & " = 0x0 " _
              & "WHERE " & keyFieldName & "=" & vPKID & ";" _
              & "SELECT @Pointer=TEXTPTR(" + imageFieldName _
              & ") FROM " + tableName + " WHERE " + keyFieldName + " = " & vPKID & "", dbConn)

                Dim fs As FileStream = Nothing
                Try
                    Dim Size As Integer
                    Size = _buffer_size

                    Dim aParameter As SqlParameter = _
                        dbCmd.Parameters.Add("@Pointer", SqlDbType.VarBinary, 100)
                    aParameter.Direction = ParameterDirection.Output

                    dbConn.Open()
                    dbCmd.ExecuteNonQuery()

                    'initialize update command for file update
                    Dim dbWrtCmd As New SqlCommand("UPDATETEXT " + tableName + "." & imageFieldName & " " _
                        & "@Pointer @Offset @Delete WITH LOG @Bytes", dbConn)

                    Dim pParameter As SqlParameter = dbWrtCmd.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                    Dim oParameter As SqlParameter = dbWrtCmd.Parameters.Add("@Offset", SqlDbType.Int)
                    Dim dParameter As SqlParameter = dbWrtCmd.Parameters.Add("@Delete", SqlDbType.Int)
                    ' UPDATETEXT deletes @Delete bytes at @Offset and inserts @Bytes there. The
                    ' first write therefore replaces the 0x0 placeholder, and afterwards @Delete
                    ' is 0 so each write appends. A 600000-byte file is written at offsets 0,
                    ' 262144 and 524288.
                    dParameter.Value = 1
                    Dim bParameter As SqlParameter = _
                        dbWrtCmd.Parameters.Add("@Bytes", SqlDbType.Binary, Size)

                    'open file and read from binary reader
                    fs = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)
                    Dim dbReader As BinaryReader = New BinaryReader(fs)
                    Dim SetBase As Integer = 0
                    oParameter.Value = SetBase
                    Dim bytChunk() As Byte
                    ' ReadBytes returns up to Size bytes and an empty array at end of file, which
                    ' ends the loop; an empty file never runs UPDATETEXT, so the column keeps the
                    ' 0x0 placeholder.
                    bytChunk = dbReader.ReadBytes(Size)
                    While Not bytChunk.Length < 1
                        pParameter.Value = aParameter.Value
                        bParameter.Value = bytChunk
                        dbWrtCmd.ExecuteNonQuery()
                        dParameter.Value = 0 'Not Delete

                        SetBase = SetBase + bytChunk.Length
                        oParameter.Value = SetBase
                        bytChunk = dbReader.ReadBytes(Size)

                        ' Exceptions from a ProgressStatusChanged handler are swallowed so a
                        ' failing listener does not abort the upload.
                        Try
                            _progress_size = SetBase
                            RaiseEvent ProgressStatusChanged()
                        Catch ex As Exception

                        End Try
                    End While


                    If Not IsNothing(dbReader) Then
                        fs.Close()
                    End If
                    dbReader = Nothing

                    If Not IsNothing(fs) Then
                        fs.Close()
                    End If
                    fs = Nothing

                    If Not IsNothing(dbConn) Then
                        dbConn.Close()
                    End If
                    dbConn.Dispose()

                    If (Not dbCmd Is Nothing) Then
                        dbCmd.Dispose()
                    End If
                Catch exp As SqlException
                    _Errors.Add(exp.Message)
                Finally
                    If Not IsNothing(fs) Then
                        fs.Close()
                    End If
                End Try
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Loads the whole BinaryEmailInfo row for PKID and returns its document_blob column through
    ''' ByteData. With no matching row Rows(0) throws, and a NULL blob makes the DirectCast throw;
    ''' neither is caught, so the completed event is then not raised.
    ''' </summary>
    Public Sub RetrieveEmailBLOBFromDBasByte(ByVal PKID As Integer, ByRef ByteData() As Byte)

        Dim newFileName As String = ""

        Dim SQL As String = ""

        Dim ds As New DataSet

        Using dbConn As New SqlConnection(m_strConnection)
            Using dbCmd As New SqlDataAdapter("Select * From BinaryEmailInfo where id = " & PKID, dbConn)

                dbConn.Open()
                dbCmd.Fill(ds, "BinaryEmailInfo")

                Dim dr As DataRow = ds.Tables("BinaryEmailInfo").Rows(0)
                Dim Data() As Byte

                Data = DirectCast(dr("document_blob"), Byte())

                ByteData = Data

            End Using
        End Using

        RaiseEvent RetrieveBLOBFromDBasByteCompleted()

    End Sub

    ''' <summary>
    ''' Same as RetrieveEmailBLOBFromDBasByte but against BinaryFileInfo, the table
    ''' RetrieveBLOBFromDB also reads file_size from.
    ''' </summary>
    Public Sub RetrieveBLOBFromDBasByte(ByVal PKID As Integer, ByRef ByteData() As Byte)
        Dim newFileName As String = ""

        Dim SQL As String = ""

        Dim ds As New DataSet

        Using dbConn As New SqlConnection(m_strConnection)
            Using dbCmd As New SqlDataAdapter("Select * From BinaryFileInfo where id = " & PKID, dbConn)

                dbConn.Open()
                dbCmd.Fill(ds, "BinaryFileInfo")

                Dim dr As DataRow = ds.Tables("BinaryFileInfo").Rows(0)
                Dim Data() As Byte

                Data = DirectCast(dr("document_blob"), Byte())

                ByteData = Data

            End Using
        End Using

        RaiseEvent RetrieveBLOBFromDBasByteCompleted()

    End Sub

    ''' <summary>
    ''' Reads the first column of the first matching row and decodes it with Byte2Image. A missing
    ''' row gives Nothing from ExecuteScalar, which Byte2Image turns into Nothing. A NULL value
    ''' throws on the cast and the empty Catch absorbs it, so each failure returns Nothing.
    ''' </summary>
    Public Function GetImageFromDatabaseToMemory(ByVal TableName As String, ByVal ImageFieldName As String, ByVal PKIDFieldName As String, ByVal PKID As Integer) As System.Drawing.Image

        Dim Image1 As System.Drawing.Image = Nothing
        Try

            Using oSqlConnection = New SqlConnection(m_strConnection)
                oSqlConnection.Open()
                Using oSqlCommand As New SqlCommand("Select " + QuoteName(ImageFieldName) + " FROM " + QuoteName(TableName) + " WHERE " + QuoteName(PKIDFieldName) + " = " & PKID, oSqlConnection)

                    ' Execute the command and get the first cell value from DB.
                    Dim myArray As Byte() = CType(oSqlCommand.ExecuteScalar(), Byte())

                    ' Turn the bytes into an image.
                    Dim im As System.Drawing.Image = Nothing
                    Me.Byte2Image(im, myArray)
                    Image1 = im
                End Using
            End Using

        Catch ex As Exception
        Finally
            ' Fires before the Return, on success and on every caught failure.
            RaiseEvent GetImageFromDatabaseToMemoryCompleted()
        End Try

        Return Image1

    End Function

    Public Sub SaveEmailToDB(ByVal PKID As Integer, ByVal sFilePathName As String, ByVal sFromEmail As String, ByVal dSentOrReceivedDate As DateTime,
            ByVal sRecipients As String, ByVal bAttachments As Boolean, ByVal sContents As String)

    End Sub

    ''' <summary>
    ''' Wraps each dot-separated part of a possibly qualified name in brackets, escaping ] as ]]. A
    ''' part already in brackets is unwrapped first so it is not quoted twice: dbo.My]Table becomes
    ''' [dbo].[My]]Table], and [dbo].[Files] comes back unchanged.
    ''' </summary>
    Private Shared Function QuoteName(ByVal name As String) As String
        Dim parts() As String = name.Split("."c)
        For i As Integer = 0 To parts.Length - 1
            Dim part As String = parts(i).Trim()
            If part.Length > 1 AndAlso part.StartsWith("[") AndAlso part.EndsWith("]") Then
                part = part.Substring(1, part.Length - 2).Replace("]]", "]")
            End If
            parts(i) = "[" & part.Replace("]", "]]") & "]"
        Next
        Return String.Join(".", parts)
    End Function

    ''' <summary>
    ''' Entries accumulate across calls; nothing in this class clears the list.
    ''' </summary>
    Private _Errors As New ArrayList

    Public ReadOnly Property Errors() As ArrayList
        Get
            Return _Errors
        End Get
    End Property

    Private _buffer_size As Integer = 262144
    Friend Property Buffer_Size() As Integer
        Get
            Return _buffer_size
        End Get
        Set(ByVal Value As Integer)
            _buffer_size = Value
        End Set
    End Property

    ''' <summary>
    ''' Expected total bytes, read from BinaryFileInfo on download or from the source file on
    ''' upload.
    ''' </summary>
    Private _file_size As Long = 0
    ''' <summary>
    ''' The Long field is exposed as Integer, so the getter's implicit narrowing throws
    ''' OverflowException for sizes above Integer.MaxValue.
    ''' </summary>
    Friend Property File_Size() As Integer
        Get
            Return _file_size
        End Get
        Set(ByVal Value As Integer)
            _file_size = Value
        End Set
    End Property

    ''' <summary>
    ''' Bytes transferred so far in the current call; each transfer resets it to 0 at its start.
    ''' </summary>
    Private _progress_size As Long = 0
    Friend Property Progress_Size() As Integer
        Get
            Return _progress_size
        End Get
        Set(ByVal Value As Integer)
            _progress_size = Value
        End Set
    End Property

End Class


#End Region
