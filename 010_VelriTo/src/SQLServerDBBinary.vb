' Moves binary column data between SQL Server and files, byte arrays or images. The two streaming
' routines open their own connection from ConnectionString, fetch the column's text pointer, then
' loop over Buffer_Size chunks with READTEXT or UPDATETEXT. After each chunk they update the
' progress counter and raise ProgressStatusChanged, so a listener can compare Progress_Size with
' File_Size. SQL errors during streaming are added to Errors instead of thrown; the byte-array
' readers let exceptions escape, and the image reader swallows them. Table, column and key names
' are joined into the SQL text, while key values go in as parameters.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text

Public Class SQLServerDBBinary

    ''' <summary>
    ''' Connection string for every SqlConnection this class opens; the size lookup in
    ''' RetrieveBLOBFromDB uses a helper configured from shared settings instead.
    ''' </summary>
    Private m_strConnection As String = ""
    ''' <summary>
    ''' Collects SqlException messages from the streaming methods; nothing shown removes entries, so
    ''' messages from earlier calls remain in the list.
    ''' </summary>
    Private _Errors As New Collections.ArrayList()
    ''' <summary>
    ''' Chunk size for both streaming loops: 256 * 1024 = 262144 bytes per READTEXT or UPDATETEXT
    ''' round trip.
    ''' </summary>
    Private _buffer_size As Integer = 256 * 1024
    ''' <summary>
    ''' _progress_size is reset to 0 at the start of each streaming call and holds the bytes moved
    ''' so far; _file_size is the expected total and is refreshed only when its lookup succeeds,
    ''' otherwise it keeps the previous value.
    ''' </summary>
    Private _file_size, _progress_size As Long

    Public Event ProgressStatusChanged()
    Public Event RetrieveBLOBFromDBasByteCompleted()
    Public Event GetImageFromDatabaseToMemoryCompleted()
    Public Property ConnectionString() As String
        Get
            Return m_strConnection
        End Get
        Set(ByVal value As String)
            m_strConnection = value
        End Set
    End Property
    Public ReadOnly Property Errors() As Collections.ArrayList
        Get
            Return _Errors
        End Get

    End Property
    Friend Property Buffer_Size() As Integer
        Get
            Return _buffer_size
        End Get
        Set(ByVal Value As Integer)
            _buffer_size = Value
        End Set
    End Property
    ''' <summary>
    ''' CInt throws OverflowException when the stored Long exceeds 2,147,483,647, so larger totals
    ''' cannot be read through this property; Progress_Size behaves the same way.
    ''' </summary>
    Friend Property File_Size() As Integer
        Get
            Return CInt(_file_size)
        End Get
        Set(ByVal Value As Integer)
            _file_size = Value
        End Set
    End Property
    Friend Property Progress_Size() As Integer
        Get
            Return CInt(_progress_size)
        End Get
        Set(ByVal Value As Integer)
            _progress_size = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the decoded image through NewImage. It returns Nothing when the array has fewer than
    ''' two elements (GetUpperBound(0) is 0 for one byte and -1 for none) or when decoding fails; a
    ''' Nothing array throws inside the Try and also yields Nothing.
    ''' </summary>
    Public Sub Byte2Image(ByRef NewImage As System.Drawing.Image, ByVal ByteArr() As Byte)
        Dim ms As MemoryStream
        NewImage = Nothing
        Try
            If ByteArr.GetUpperBound(0) > 0 Then
                ' Image.FromStream needs its source stream to stay open for the life of the image,
                ' so ms is not closed here.
                ms = New MemoryStream(ByteArr)
                NewImage = Image.FromStream(ms)
            End If
        Catch ex As Exception
            NewImage = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Streams the image column of the row whose PrimaryKeyFieldName equals vPKID into DestFilePath
    ''' and overwrites any existing file. The expected size comes from file_size in BinaryFileInfo
    ''' for id = vPKID, whatever table is named, while the length actually transferred comes from
    ''' DataLength of the column itself.
    ''' </summary>
    Public Sub RetrieveBLOBFromDB(ByVal vPKID As Integer, ByVal DestFilePath As String, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String)
        _progress_size = 0
        Dim mydb As Object = Nothing
        Dim s As String = ""
        ' The lookup helper type and its connection string come from shared settings (_SQLEdition,
        ' _gCN, _cnSQLServer), not from this instance's ConnectionString.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            mydb = New VistaDBSQLText
            mydb.ConnectionString = _gCN
        Else
            mydb = New SQLServer
            mydb.ConnectionString = _cnSQLServer
        End If
        s = mydb.DBLookup("file_size", "BinaryFileInfo", "id=" & vPKID, "")
        ' A non-numeric or empty lookup result leaves _file_size at its previous value.
        If IsNumeric(s) = True Then
            _file_size = CInt(s)
        End If
        Dim dtScalar As SqlClient.SqlParameter
        Dim dtLen As SqlClient.SqlParameter
        Dim MiraVioConnection As SqlClient.SqlConnection
        Dim gmvDocListCmd As SqlClient.SqlCommand
        Dim gmvDocListDataReader As SqlClient.SqlDataReader = Nothing
        Dim dtObject As SqlClient.SqlCommand
        Dim dtPointer As SqlClient.SqlParameter
        Dim dtOffset As SqlClient.SqlParameter
        Dim dtOffsetCounter As Integer
        Dim dtSize As SqlClient.SqlParameter
        Dim oFileStream As FileStream = Nothing
        Dim TextReadSize As Integer
        Dim ByteArr() As Byte

        MiraVioConnection = New SqlClient.SqlConnection(m_strConnection)
        Try
            ' One round trip returns both the text pointer and the byte length as output
            ' parameters; no result set is read, so ExecuteNonQuery is enough.
            gmvDocListCmd = New SqlClient.SqlCommand("SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & "), @Length=DataLength(" & DatabaseImageFieldName & ") FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = @PKID", MiraVioConnection)
            Try
                Try
                    TextReadSize = _buffer_size
                    dtScalar = gmvDocListCmd.Parameters.Add("@Pointer", SqlDbType.VarBinary, 100)
                    dtScalar.Direction = ParameterDirection.Output
                    dtLen = gmvDocListCmd.Parameters.Add("@Length", SqlDbType.Int)
                    dtLen.Direction = ParameterDirection.Output
                    gmvDocListCmd.Parameters.AddWithValue("@PKID", vPKID)
                    MiraVioConnection.Open()
                    gmvDocListCmd.ExecuteNonQuery()

                    ' A NULL column or a missing row leaves @Pointer unset. The method then
                    ' returns before creating the destination file, and the Finally blocks still
                    ' dispose the command and connection.
                    If dtScalar.Value Is Nothing OrElse dtScalar.Value Is DBNull.Value Then
                        MiraVioConnection.Close()
                        Exit Sub
                    End If

                    ' Reads @Size bytes starting at @Offset from the value addressed by @Pointer;
                    ' all three parameters are rebound on each pass of the loop.
                    dtObject = New SqlClient.SqlCommand("READTEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Size HOLDLOCK", MiraVioConnection)
                    dtPointer = dtObject.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                    dtOffset = dtObject.Parameters.Add("@Offset", SqlDbType.Int)
                    dtSize = dtObject.Parameters.Add("@Size", SqlDbType.Int)
                    oFileStream = New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)
                    dtOffsetCounter = 0
                    dtOffset.Value = dtOffsetCounter
                    ' ByteArr is reused for every chunk, and only its first dtSize bytes are
                    ' written, so leftover bytes from an earlier, longer chunk are never copied.
                    ReDim ByteArr((TextReadSize - 1))
                    Do
                        dtPointer.Value = dtScalar.Value
                        ' The final chunk is trimmed to what remains. For a 614400-byte value,
                        ' offsets 0 and 262144 each read 262144 bytes; then 524288 + 262144 >=
                        ' 614400, so the last read is 90112 bytes and the loop ends at 614400. A
                        ' zero-length value runs one pass with size 0 and leaves an empty file.
                        If ((dtOffsetCounter + TextReadSize) >= Convert.ToInt32(dtLen.Value)) Then
                            dtSize.Value = Convert.ToInt32(dtLen.Value) - dtOffsetCounter
                        Else
                            dtSize.Value = TextReadSize
                        End If

                        ' Each chunk arrives as a one-row, one-column result; the reader must be
                        ' closed before the next ExecuteReader on the same connection.
                        gmvDocListDataReader = dtObject.ExecuteReader(CommandBehavior.SingleResult)
                        gmvDocListDataReader.Read()
                        gmvDocListDataReader.GetBytes(0, 0, ByteArr, 0, Convert.ToInt32(dtSize.Value))
                        gmvDocListDataReader.Close()
                        oFileStream.Write(ByteArr, 0, Convert.ToInt32(dtSize.Value))
                        dtOffsetCounter = (dtOffsetCounter + Convert.ToInt32(dtSize.Value))
                        dtOffset.Value = dtOffsetCounter
                        ' Progress is published after the chunk is written to disk; an exception
                        ' thrown by a handler is not caught here and ends the transfer.
                        _progress_size = dtOffsetCounter
                        RaiseEvent ProgressStatusChanged()
                    Loop Until (dtOffsetCounter >= Convert.ToInt32(dtLen.Value))
                    If (Not (IsNothing(gmvDocListDataReader)) = True) Then
                        oFileStream.Close()
                    End If
                    gmvDocListDataReader = Nothing
                    If (Not (IsNothing(oFileStream)) = True) Then
                        oFileStream.Close()
                    End If
                    oFileStream = Nothing
                    ' The normal path closes and disposes the stream, connection and command
                    ' itself; the Finally blocks below dispose the command and connection again,
                    ' which repeated Dispose calls allow.
                    If (Not (IsNothing(MiraVioConnection)) = True) Then
                        MiraVioConnection.Close()
                    End If
                    MiraVioConnection.Dispose()
                    If (gmvDocListCmd Is Nothing) = False Then
                        gmvDocListCmd.Dispose()
                    End If

                Catch sqlException As System.Data.SqlClient.SqlException
                    _Errors.Add(sqlException.Message)
                    If gmvDocListDataReader IsNot Nothing Then
                        gmvDocListDataReader.Close()
                    End If
                    If oFileStream IsNot Nothing Then
                        oFileStream.Close()
                    End If
                End Try
            Finally
                If (Not (gmvDocListCmd Is Nothing)) Then
                    gmvDocListCmd.Dispose()
                End If
            End Try
        Finally
            If (Not (MiraVioConnection Is Nothing)) Then
                MiraVioConnection.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes the contents of SourceFilePath into the image column of the row whose key equals
    ''' vPKID and replaces its previous value. _file_size is set from GetFileSize first; if that
    ''' throws, the error is ignored and the old size stays.
    ''' </summary>
    Public Sub SaveBLOBToDB(ByVal vPKID As Integer, ByVal SourceFilePath As String, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String)
        _progress_size = 0
        Try
            _file_size = GetFileSize(SourceFilePath)
        Catch ex As Exception
        End Try
        Dim MiraVioConnection As New SqlClient.SqlConnection(m_strConnection)
        Try

            ' The column is first set to the one-byte value 0x0 so that TEXTPTR returns a usable
            ' pointer even if the column was NULL. NOCOUNT keeps the UPDATE's row count out of the
            ' results.
            Dim dtCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("SET NOCOUNT ON;UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 WHERE " & PrimaryKeyFieldName & " = @PKID;SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & ") FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = @PKID", MiraVioConnection)
            Dim oFileStream As FileStream = Nothing
            Dim oBinaryReader As BinaryReader = Nothing
            Try
                Try
                    Dim TextReadSize As Integer
                    Dim dtScalar As SqlClient.SqlParameter
                    Dim dtSize As SqlClient.SqlParameter
                    Dim dtObject As SqlClient.SqlCommand
                    Dim dtOffset As SqlClient.SqlParameter
                    Dim dtOffsetCounter As Integer
                    Dim dtOffsetSize As SqlClient.SqlParameter
                    Dim oBuffer As Byte()
                    TextReadSize = _buffer_size
                    dtScalar = dtCommand.Parameters.Add("@Pointer", SqlDbType.VarBinary, 100)
                    dtScalar.Direction = ParameterDirection.Output
                    dtCommand.Parameters.AddWithValue("@PKID", vPKID)
                    MiraVioConnection.Open()
                    dtCommand.ExecuteNonQuery()
                    ' Each pass deletes @Delete bytes at @Offset and inserts @Bytes there. @Delete
                    ' is 1 only on the first pass, which overwrites the 0x0 placeholder; later
                    ' passes delete 0 and so append. For a 300000-byte file, pass one writes
                    ' 262144 bytes at offset 0 over the placeholder, and pass two appends 37856
                    ' bytes at offset 262144.
                    dtObject = New SqlClient.SqlCommand("UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Delete WITH LOG @Bytes", MiraVioConnection)
                    ' dtSize carries the text pointer here and is reassigned from dtScalar on each
                    ' pass.
                    dtSize = dtObject.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                    dtOffset = dtObject.Parameters.Add("@Offset", SqlDbType.Int)
                    dtOffsetSize = dtObject.Parameters.Add("@Delete", SqlDbType.Int)
                    dtOffsetSize.Value = 1
                    Dim dtValue As SqlClient.SqlParameter = dtObject.Parameters.Add("@Bytes", SqlDbType.Binary, TextReadSize)
                    oFileStream = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)
                    oBinaryReader = New BinaryReader(oFileStream)
                    dtOffsetCounter = 0
                    dtOffset.Value = dtOffsetCounter
                    ' ReadBytes returns a short array at the end of the file and an empty one once
                    ' the file is exhausted, which ends the loop. An empty source file never
                    ' enters the loop, so the column keeps the single 0x0 byte.
                    oBuffer = oBinaryReader.ReadBytes(TextReadSize)
                    Do While (oBuffer.Length > 0)
                        dtSize.Value = dtScalar.Value
                        dtValue.Value = oBuffer
                        dtObject.ExecuteNonQuery()
                        dtOffsetSize.Value = 0
                        dtOffsetCounter = (dtOffsetCounter + CType(oBuffer.Length, Integer))
                        dtOffset.Value = dtOffsetCounter
                        oBuffer = oBinaryReader.ReadBytes(TextReadSize)
                        ' Handler exceptions are swallowed here, so a failing progress listener
                        ' does not stop the upload.
                        Try
                            _progress_size = dtOffsetCounter
                            RaiseEvent ProgressStatusChanged()
                        Catch ex As Exception
                        End Try
                    Loop
                    If (Not (IsNothing(oBinaryReader)) = True) Then
                        oFileStream.Close()
                    End If
                    oBinaryReader = Nothing
                    If (Not (IsNothing(oFileStream)) = True) Then
                        oFileStream.Close()
                    End If
                    oFileStream = Nothing
                    If (Not (IsNothing(MiraVioConnection)) = True) Then
                        MiraVioConnection.Close()
                    End If
                    MiraVioConnection.Dispose()
                    If (dtCommand Is Nothing) = False Then
                        dtCommand.Dispose()
                    End If

                Catch sqlException As System.Data.SqlClient.SqlException
                    _Errors.Add(sqlException.Message)
                    If oBinaryReader IsNot Nothing Then
                        oBinaryReader.Close()
                    End If
                    If oFileStream IsNot Nothing Then
                        oFileStream.Close()
                    End If
                End Try
            Finally
                If (Not (dtCommand Is Nothing)) Then
                    dtCommand.Dispose()
                End If
            End Try
        Finally
            If (Not (MiraVioConnection Is Nothing)) Then
                MiraVioConnection.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies document_blob from the BinaryEmailInfo row into ByteData. When no row matches, Rows(0)
    ''' throws; when the column is NULL, the cast throws. Either way the exception propagates and the
    ''' completed event is not raised.
    ''' </summary>
    Public Sub RetrieveEmailBLOBFromDBasByte(ByVal PKID As Integer, ByRef ByteData() As Byte)

        Dim strDLN As String = ""
        Dim strRLN As String = ""
        Dim gdsDL As New DataSet
        Dim MiraVioConnection As SqlClient.SqlConnection
        Dim gmvDocListDA As SqlClient.SqlDataAdapter
        Dim dr As DataRow

        MiraVioConnection = New SqlClient.SqlConnection(m_strConnection)
        Try
            gmvDocListDA = New SqlClient.SqlDataAdapter("Select * From BinaryEmailInfo where id = @id", MiraVioConnection)
            Try
                gmvDocListDA.SelectCommand.Parameters.AddWithValue("@id", PKID)
                MiraVioConnection.Open()
                gmvDocListDA.Fill(gdsDL, "BinaryEmailInfo")
                dr = gdsDL.Tables("BinaryEmailInfo").Rows(0)
                ByteData = dr("document_blob")

            Finally
                If (gmvDocListDA Is Nothing) = False Then
                    gmvDocListDA.Dispose()
                End If
            End Try
        Finally
            If Not (MiraVioConnection Is Nothing) Then
                MiraVioConnection.Dispose()
            End If
        End Try
        RaiseEvent RetrieveBLOBFromDBasByteCompleted()

    End Sub

    ''' <summary>
    ''' Loads the whole BinaryFileInfo row for id = PKID and copies its document_blob into ByteData.
    ''' No matching row makes Rows(0) throw, and a NULL blob makes the assignment throw; both
    ''' propagate and skip the completed event, which is the same event the email variant raises.
    ''' </summary>
    Public Sub RetrieveBLOBFromDBasByte(ByVal PKID As Integer, ByRef ByteData() As Byte)

        Dim strDLN As String = ""
        Dim strRLN As String = ""
        Dim gdsDL As New DataSet
        Dim MiraVioConnection As SqlClient.SqlConnection
        Dim gmvDocListDA As SqlClient.SqlDataAdapter
        Dim dr As DataRow

        MiraVioConnection = New SqlClient.SqlConnection(m_strConnection)
        Try
            gmvDocListDA = New SqlClient.SqlDataAdapter("Select * From BinaryFileInfo where id = @id", MiraVioConnection)
            Try
                gmvDocListDA.SelectCommand.Parameters.AddWithValue("@id", PKID)
                MiraVioConnection.Open()
                gmvDocListDA.Fill(gdsDL, "BinaryFileInfo")
                dr = gdsDL.Tables("BinaryFileInfo").Rows(0)
                ByteData = dr("document_blob")

            Finally
                If Not (gmvDocListDA Is Nothing) Then
                    gmvDocListDA.Dispose()
                End If
            End Try
        Finally
            If Not (MiraVioConnection Is Nothing) Then
                MiraVioConnection.Dispose()
            End If
        End Try
        RaiseEvent RetrieveBLOBFromDBasByteCompleted()

    End Sub
    ''' <summary>
    ''' Reads one image column by key and decodes it with Byte2Image. It returns Nothing when no row
    ''' matches (ExecuteScalar gives Nothing, which Byte2Image passes through), when the value is
    ''' NULL (DirectCast of DBNull throws and the Catch swallows it), or on any connection or SQL
    ''' failure; none of these cases is recorded in Errors.
    ''' </summary>
    Public Function GetImageFromDatabaseToMemory(ByVal TableName As String, ByVal ImageFieldName As String, ByVal PKIDFieldName As String, ByVal PKID As Integer) As Image
        Dim vImage As Image = Nothing
        Try
            Using SQLcon As New SqlClient.SqlConnection(m_strConnection)
                SQLcon.Open()
                Using Cmd As New SqlCommand("Select " & ImageFieldName & " FROM " & TableName & " WHERE " & PKIDFieldName & " = @PKID", SQLcon)
                    Cmd.Parameters.AddWithValue("@PKID", PKID)

                    Dim gmvCurDirImageByte As Byte() = DirectCast(Cmd.ExecuteScalar(), Byte())
                    Dim tmpImage As Image = Nothing
                    Byte2Image(tmpImage, gmvCurDirImageByte)
                    vImage = tmpImage
                End Using
            End Using
        Catch ex As Exception

        Finally
            ' Raised on every path, success or failure, so listeners must check the returned image
            ' for Nothing.
            RaiseEvent GetImageFromDatabaseToMemoryCompleted()
        End Try
        Return vImage
    End Function
    Public Sub SaveEmailToDB(ByVal PKID As Integer, ByVal sFilePathName As String, ByVal sFromEmail As String, ByVal dSentOrReceivedDate As Date, ByVal sRecipients As String, ByVal bAttachments As Boolean, ByVal sContents As String)

    End Sub
End Class
