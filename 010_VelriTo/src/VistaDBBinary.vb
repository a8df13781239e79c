' Moves binary data between files, images and VistaDB tables, and separately reads a stream
' asynchronously into a string. The asynchronous reader keeps its buffer, decoder and accumulated
' text in instance fields, so one instance runs one read at a time. ReadStreamAsync resets that
' state, and each read callback decodes a chunk and starts the next read until a zero-byte read
' raises ReadStreamCompleted. Every database method builds its own connection from the
' ConnectionString property, which must be set first, and works on one row chosen by an integer
' key. Some methods stream a blob in pieces through text pointers, some load a whole row into a
' DataSet and write it back, and some pass PNG bytes to a stored procedure.
Imports System.Text
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging.ImageFormat
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports VistaDB
Imports VistaDB.Provider
Imports VistaDB.DDA
Imports VistaDB.Diagnostic
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Windows.Forms.SendKeys

''' <summary>
''' Instances hold two separate kinds of state: the fields of the asynchronous read, and the
''' connection string shared by all database methods. No database method touches the read fields, so
''' both can be used on one instance.
''' </summary>
Public Class VistaDBBinary
    Implements IDisposable
    ''' <summary>
    ''' Read size used when the constructor gets no argument; each BeginRead then asks for at most
    ''' 16384 bytes.
    ''' </summary>
    Private Const DEFAULT_CHUNK_SIZE As Integer = 16384 ' 16K
    Private Shared ReadOnly CHUNK_SIZE As Integer = 1024

    ''' <summary>
    ''' Buffer of the read in flight. It is replaced by a new array before every BeginRead, so the
    ''' callback always decodes the bytes of the read that just ended.
    ''' </summary>
    Private chunk As Byte()
    ''' <summary>
    ''' Bytes requested per read and the length of chunk. With 0, each read asks for no bytes, the
    ''' first callback sees 0 and the operation completes with empty text.
    ''' </summary>
    Private chunkSize As Integer
    ''' <summary>
    ''' Set before the first read starts and cleared only when a zero-byte read ends the operation;
    ''' while set, a second ReadStreamAsync on this instance throws.
    ''' </summary>
    Private isOperationInProgress As Boolean
    Private m_StreamEncoding As Encoding
    ''' <summary>
    ''' Stateful decoder made anew for each operation, so the bytes of a multi-byte character cut at
    ''' a chunk's end carry into the next chunk.
    ''' </summary>
    Private m_StreamDecoder As Decoder
    ''' <summary>
    ''' Text gathered so far. It grows during the operation, so callers should read it after
    ''' ReadStreamCompleted.
    ''' </summary>
    Private m_StreamContentsAsString As String
#Region " Props "
    ''' <summary>
    ''' ReadStreamAsync sets this to UTF-8 before building its decoder, so a value assigned before
    ''' the call does not change how the stream is decoded.
    ''' </summary>
    Public Property StreamEncoding() As Encoding
        Get
            Return m_StreamEncoding
        End Get
        Set(ByVal value As Encoding)
            m_StreamEncoding = value
        End Set
    End Property
    ''' <summary>
    ''' The setter is private: only the read operation writes the text, and callers can only read
    ''' it.
    ''' </summary>
    Public Property StreamContentsAsString() As String
        Get
            Return m_StreamContentsAsString
        End Get
        Private Set(ByVal value As String)
            m_StreamContentsAsString = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Raised once per operation, on the thread that runs the final read callback, after the stream
    ''' has been closed and the in-progress flag cleared.
    ''' </summary>
    Public Event ReadStreamCompleted As EventHandler
    ''' <summary>
    ''' Sets only the read size. The connection string starts empty and must be assigned before any
    ''' database method is called.
    ''' </summary>
    Public Sub New(Optional ByVal chunkSize As Integer = DEFAULT_CHUNK_SIZE)
        Me.chunkSize = chunkSize
        isOperationInProgress = False
    End Sub

    ''' <summary>
    ''' Returns as soon as the first read is started; completion is signalled only by
    ''' ReadStreamCompleted. This class closes the stream at the end, so the caller must not reuse
    ''' it.
    ''' </summary>
    Public Sub ReadStreamAsync(ByVal stream As Stream)
        ' Checked before any state is reset, so a running operation's text and decoder are not
        ' disturbed by the rejected call.
        If isOperationInProgress Then
            Throw New InvalidOperationException("Async operation already in progress.")
        End If

        Me.StreamEncoding = Encoding.UTF8
        ' A new decoder per call drops any partial character left over from an earlier operation.
        m_StreamDecoder = Me.StreamEncoding.GetDecoder()
        Me.StreamContentsAsString = ""
        ' The flag is set before BeginRead, because a stream may complete a read synchronously and
        ' run the callback, which clears the flag at end of stream, before BeginRead returns.
        isOperationInProgress = True
        ReadStreamAsyncImpl(stream)
    End Sub

    ''' <summary>
    ''' Starts one read into a new buffer and passes the stream as the async state, so the callback
    ''' can end that read and start the next one from it.
    ''' </summary>
    Private Sub ReadStreamAsyncImpl(ByVal stream As Stream)
        ' New Byte(chunkSize - 1) declares the upper bound, which gives exactly chunkSize
        ' elements: 16384 for the default.
        chunk = New [Byte](chunkSize - 1) {}
        stream.BeginRead(chunk, 0, chunkSize, AddressOf BeginReadCallback, stream)
    End Sub

    ''' <summary>
    ''' Runs when each read ends. Reads form a chain rather than a loop: each callback ends its
    ''' read, appends its text, then either finishes the operation or starts one more read.
    ''' </summary>
    Private Sub BeginReadCallback(ByVal ar As IAsyncResult)
        ' The async state is the stream that ReadStreamAsyncImpl passed to BeginRead.
        Dim stream As Stream = TryCast(ar.AsyncState, Stream)
        ' EndRead returns the byte count of this read and raises any error of the read here, on
        ' the callback's thread.
        Dim read As Integer = stream.EndRead(ar)
        ' The text grows by one decoded chunk per callback, in read order. Each read only starts
        ' after the previous callback, so chunks never overlap. The decoder keeps the bytes of a
        ' character split at a chunk's end for the next chunk; the last read flushes it.
        Dim chars(Me.StreamEncoding.GetMaxCharCount(read)) As Char
        ' GetMaxCharCount(read) is an upper bound and Dim chars(n) makes n + 1 elements, so the
        ' buffer always fits; for a UTF-8 read of 16384 bytes the bound is 16385 and the array has
        ' 16386 chars. Only the count GetChars returns is appended.
        Me.StreamContentsAsString += New String(chars, 0, m_StreamDecoder.GetChars(chunk, 0, read, chars, 0, read = 0))
        ' Only a read that returns 0 is the end of the stream; a network or pipe stream may return
        ' fewer bytes than asked before its end. With chunkSize 16384, a 40000-byte stream
        ' completes after reads of 16384, 16384, 7232 and 0.
        If read = 0 Then
            ' The flag is cleared before the event is raised, so a handler may start a new read on
            ' this same instance.
            isOperationInProgress = False
            ' The stream is closed here, by this class, once the end is reached.
            stream.Close()
            RaiseEvent ReadStreamCompleted(Me, New EventArgs())
        Else
            ' The next read uses the same chunkSize and gets a new buffer from
            ' ReadStreamAsyncImpl.
            ReadStreamAsyncImpl(stream)
        End If
    End Sub

    '-------- Interface Implementations 
#Region " IDisposable implementation "

    ''' <summary>
    ''' Set by the first Dispose call and kept for every later one.
    ''' </summary>
    Private disposedValue As Boolean        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing branch releases nothing; disposal only records that it happened and does
        ' not touch a stream of a running read.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub
#End Region

    ' Add code to conform with the VB.NET Dispose pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(True) marks the instance; SuppressFinalize follows the standard Dispose pattern.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub



    '-------- Code Functions
    Private m_strConnection As String = ""
    ''' <summary>
    ''' Every method assigns this value to the DataSource of a VistaDBConnectionStringBuilder, so it
    ''' holds the database location rather than a full connection string.
    ''' </summary>
    Public Property ConnectionString() As String
        Set(ByVal value As String)
            m_strConnection = value
        End Set
        Get
            Return m_strConnection
        End Get
    End Property
#Region " Read a Blob from table to a file in chunks "
    ''' <summary>
    ''' Copies one row's blob to DestFilePath in pieces of at most BufferSize bytes. A first command
    ''' returns a text pointer and the total length through output parameters, then READTEXT runs
    ''' once per piece at a moving offset. Table, column and key names are pasted into the SQL text
    ''' as given. VistaDB errors end the copy with a message box; other exceptions reach the caller.
    ''' </summary>
    Public Sub SqlChunkBlob2File( _
           ByVal DestFilePath As String, _
           ByVal vPKID As Integer, _
           ByVal PrimaryKeyFieldName As String, _
           ByVal DatabaseTableName As String, _
           ByVal DatabaseImageFieldName As String, _
           ByVal BufferSize As Integer)

        ' Use the FileStream object to write to file:
        Dim connSrc As New VistaDBConnectionStringBuilder()
        ' Every method builds a new connection the same way: non-exclusive read-write, so other
        ' connections can use the database meanwhile, with transactions off.
        connSrc.DataSource = m_strConnection
        connSrc.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        connSrc.TransactionMode = VistaDBTransaction.TransactionMode.Off

        ' The Using blocks dispose the connection and command even when an exception leaves the
        ' method.
        Using cnSource As New VistaDBConnection(connSrc.ConnectionString)

            Dim MyData() As Byte
            Dim DataSize As Integer

            ' Obtain an Image type field as a READTEXT-able value (a TextPointer) and its length
            Using cmdSource As New VistaDBCommand("SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & "), " & _
                    "@Length=DataLength(" & DatabaseImageFieldName & ") " & _
                    "FROM " & DatabaseTableName & " " & _
                    "WHERE " & PrimaryKeyFieldName & " = " & vPKID & "", cnSource)
                Try
                    Dim cmdRead As VistaDBCommand
                    Dim drwReader As VistaDBDataReader
                    Dim fs As FileStream

                    Dim MyByteCount As Integer = 0
                    ' DataSize is the piece size and must be positive, because the buffer is sized
                    ' DataSize - 1 and each pass advances by up to DataSize bytes.
                    DataSize = BufferSize

                    ' The pointer comes back as up to 100 bytes of VarBinary and is copied before
                    ' each piece into the 16-byte Binary parameter of the READTEXT command.
                    Dim PointerParam As VistaDBParameter = cmdSource.Parameters.Add("@Pointer", VistaDBType.VarBinary, 100)
                    PointerParam.Direction = ParameterDirection.Output
                    Dim LengthParam As VistaDBParameter = _
                        cmdSource.Parameters.Add("@Length", SqlDbType.Int)
                    LengthParam.Direction = ParameterDirection.Output

                    ' We have to pre-set the parameters
                    cnSource.Open()
                    ' Fills both output parameters; it needs the connection opened just above.
                    cmdSource.ExecuteNonQuery()

                    ' A missing row or a null blob leaves the outputs null, so nothing is written.
                    ' The destination file is not created either, because the FileStream is opened
                    ' later.
                    If IsDBNull(PointerParam.Value) OrElse IsDBNull(LengthParam.Value) Then
                        cnSource.Close()
                        Exit Sub ' no data
                    End If

                    ' READTEXT off the data in chunks to file
                    ' It's important to use the TEXTPTR and Length with the chunks
                    ' Lock the quried data - required or risk of access to invalid address...another process could ALTER the data in the column

                    cmdRead = New VistaDBCommand("READTEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Size HOLDLOCK", cnSource)

                    ' READTEXT takes its pointer, offset and size as positional parameters in that
                    ' order, so the three parameters are added in that order.
                    Dim posParam As VistaDBParameter = cmdRead.Parameters.Add("@Pointer", VistaDBType.Binary, 16)
                    Dim OffsetParam As VistaDBParameter = _
                        cmdRead.Parameters.Add("@Offset", SqlDbType.Int)
                    Dim SizeParam As VistaDBParameter = _
                        cmdRead.Parameters.Add("@Size", SqlDbType.Int)

                    ' Create a file to hold the output.
                    fs = New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)
                    ' Bytes written so far and also the offset of the next READTEXT; the two stay
                    ' equal through the loop.
                    Dim startIndex As Integer = 0
                    ' Beginning of the data (offset)
                    ' Determine the number of bytes to read.
                    OffsetParam.Value = startIndex

                    ' We only read in x bytes each read
                    ReDim MyData(DataSize - 1)

                    ' Do...Loop While runs the body once before testing, so even a zero-length
                    ' blob issues one READTEXT, with size 0. For a 40000-byte blob and BufferSize
                    ' 16384, the pieces are 16384, 16384 and 7232 bytes at offsets 0, 16384 and
                    ' 32768, and startIndex 40000 ends the loop.
                    Do
                        ' The pointer is copied again on every pass; its value is the same each
                        ' time.
                        posParam.Value = PointerParam.Value
                        ' set pointer equal to output of last cmdSource.execute cmd
                        If (startIndex + DataSize) >= Convert.ToInt32(LengthParam.Value) Then
                            SizeParam.Value = Convert.ToInt32(LengthParam.Value) - startIndex
                        Else
                            SizeParam.Value = DataSize
                        End If

                        ' READTEXT yields one row whose first column holds the requested piece, so
                        ' a single result is enough.
                        drwReader = cmdRead.ExecuteReader(CommandBehavior.SingleResult)
                        drwReader.Read()
                        ' GetBytes reads column MyByteCount, which stays 0, from field offset 0,
                        ' because each READTEXT result already starts at the requested blob
                        ' offset; the bytes land at the start of MyData.
                        drwReader.GetBytes(MyByteCount, 0, MyData, 0, Convert.ToInt32(SizeParam.Value))
                        drwReader.Close() ' if not closed, will throw....there is already an open DataReader on this connection which must be closed first
                        ' Only this piece's size is written, so bytes left in MyData from a larger
                        ' earlier piece never reach the file.
                        fs.Write(MyData, 0, Convert.ToInt32(SizeParam.Value)) ' image data written to the file in chunks
                        startIndex += Convert.ToInt32(SizeParam.Value)
                        ' The next READTEXT starts where this piece ended.
                        OffsetParam.Value = startIndex
                    Loop While startIndex < Convert.ToInt32(LengthParam.Value)

                    If Not IsNothing(drwReader) Then fs.Close()
                    drwReader = Nothing
                    If Not IsNothing(fs) Then fs.Close()
                    fs = Nothing
                    If Not IsNothing(cnSource) Then cnSource.Close()
                    cnSource.Dispose()
                    If Not cmdSource Is Nothing Then cmdSource.Dispose()

                    ' ClearAllPools empties the connection pools of every database, not only the
                    ' one used here.
                    VistaDBConnection.ClearAllPools()

                Catch e As VistaDBException
                    MessageBox.Show(e.Message)
                End Try
            End Using
        End Using
    End Sub
#End Region
#Region " Add a Blob to a table from a file in chunks "
    ''' <summary>
    ''' Replaces one row's blob with the contents of SourceFilePath in pieces of at most BufferSize
    ''' bytes. A batch first sets the column to the one-byte value 0x0 and fetches its text pointer;
    ''' then UPDATETEXT runs once per piece, the first pass deleting old content and later passes
    ''' appending at the running offset. VistaDB errors are shown in a message box; others reach the
    ''' caller.
    ''' </summary>
    Public Sub ChunkFile2SqlBlob( _
        ByVal SourceFilePath As String, _
        ByVal vPKID As Integer, _
        ByVal PrimaryKeyFieldName As String, _
        ByVal DatabaseTableName As String, _
        ByVal DatabaseImageFieldName As String, _
        ByVal BufferSize As Integer)

        Dim connSrc As New VistaDBConnectionStringBuilder()
        connSrc.DataSource = m_strConnection
        connSrc.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        connSrc.TransactionMode = VistaDBTransaction.TransactionMode.Off
        Using cnSource As New VistaDBConnection(connSrc.ConnectionString)
            'create a command object for the query
            Dim sql As String = "UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 " & _
                         "WHERE " & PrimaryKeyFieldName & " = " & vPKID & _
                         ";SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & ") " & _
                         "FROM " & DatabaseTableName & " " & _
                         "WHERE " & PrimaryKeyFieldName & " = " & vPKID & ""

            ' The UPDATE and the SELECT run as one batch, so the @Pointer output refers to the
            ' column after it was set to 0x0.
            Using cmdPointer As New VistaDBCommand(sql, cnSource)
                Using da As New VistaDBDataAdapter(cmdPointer)
                    Try
                        Dim param, PtrParam, FileNameParam As VistaDBParameter
                        Dim MyData As [Byte]()
                        Dim DataSize As Integer

                        ' DataSize is the piece size read from the file on each pass and must be
                        ' positive.
                        DataSize = BufferSize
                        ' The pointer comes back as up to 100 bytes of VarBinary and is copied
                        ' into the 16-byte Binary parameter of UPDATETEXT before each piece.
                        PtrParam = cmdPointer.Parameters.Add("@Pointer", VistaDBType.VarBinary, 100)
                        PtrParam.Direction = ParameterDirection.Output
                        ' We don't need a length param here!

                        cnSource.Open()
                        'First, pre-set the imagecolumn to a zero length array (0x0): not required if doing an UPDATE cmd
                        'Then, run query to obtain the .TextPointer to the column
                        cmdPointer.ExecuteNonQuery()

                        ' Obtain an Image type field as a writetext-able value (a TextPointer) and its length
                        Dim cmdUpdate As New VistaDBCommand("UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Delete WITH LOG @Bytes", cnSource)
                        ' Last parm does not need to passed in as a prebuilt param like the others because it is dynamically allocated
                        ' within the loop below...we pass in an byte array
                        FileNameParam = cmdUpdate.Parameters.Add("@Pointer", VistaDBType.Binary, 16)
                        Dim OffsetParam As VistaDBParameter = cmdUpdate.Parameters.Add("@Offset", SqlDbType.Int)
                        ' @Delete is the number of bytes removed at @Offset before the new bytes
                        ' are inserted; on the first pass, 1 at offset 0 removes exactly the
                        ' one-byte 0x0 written by the UPDATE.
                        Dim DeleteParam As VistaDBParameter = cmdUpdate.Parameters.Add("@Delete", SqlDbType.Int)
                        DeleteParam.Value = 1 ' this is the first loop...nuke the current contents
                        ' @Bytes is declared with size DataSize; each pass assigns the array just
                        ' read, which is shorter only for the file's last piece.
                        param = cmdUpdate.Parameters.Add("@Bytes", VistaDBType.Binary, DataSize)

                        ' Open the source file.
                        Dim str As FileStream = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)
                        Dim rdr As BinaryReader = New BinaryReader(str)
                        ' Bytes written so far and the offset of the next UPDATETEXT; they stay
                        ' equal through the loop.
                        Dim startIndex As Integer = 0

                        ' Beginning of the data (offset)

                        'writing from the beginning of the blob
                        OffsetParam.Value = startIndex
                        'using the param object to set the value...here we read from the file and the value of the array changes each loop
                        ' Read the data in chunks from the file.
                        MyData = rdr.ReadBytes(DataSize)
                        ' We only want to read in x bytes each read 
                        Do While MyData.Length > 0
                            ' Set the Pointer container param to the output @Pointer returned from cmdPointer Execute above 
                            FileNameParam.Value = PtrParam.Value
                            ' ReadBytes returns fewer than DataSize bytes only at the file's end
                            ' and an empty array after it, which ends the loop. An empty file
                            ' therefore runs no UPDATETEXT and leaves the column holding the
                            ' single 0x0 byte.
                            param.Value = MyData ' MyData array is whatever the last filestream read
                            cmdUpdate.ExecuteNonQuery() ' write the data...we could perform all other SQL commands we want now, even on this connection!
                            DeleteParam.Value = 0 ' not the first loop anymore...set delete flag to false ...no longer nuke...just write (append)

                            ' For a 40000-byte file and BufferSize 16384, the passes write 16384,
                            ' 16384 and 7232 bytes at offsets 0, 16384 and 32768.
                            startIndex += MyData.Length
                            OffsetParam.Value = startIndex ' Set the beginning of the data written for the next loop
                            MyData = rdr.ReadBytes(DataSize) ' continue reading...MyData array is refreshed on each loop
                        Loop
                        If Not IsNothing(rdr) Then rdr.Close()
                        rdr = Nothing
                        If Not IsNothing(str) Then str.Close()
                        str = Nothing
                        If Not IsNothing(cnSource) Then cnSource.Close()

                        cnSource.Dispose()
                        If Not cmdPointer Is Nothing Then cmdPointer.Dispose()

                        ' ClearAllPools empties the connection pools of every database, not only
                        ' the one used here.
                        VistaDBConnection.ClearAllPools()
                    Catch e As VistaDBException
                        MessageBox.Show(e.Message)
                    End Try
                End Using
            End Using
        End Using
    End Sub
#End Region

#Region " Load a single image from the database "
    ''' <summary>
    ''' Selects the image column of one row as a scalar and decodes it. The result is Nothing when
    ''' the row is missing, the column is null, the bytes are not an image, or any other error
    ''' occurs, because every exception is caught and dropped.
    ''' </summary>
    Public Function GetImageFromDatabaseToMemory(ByVal TableName As String, ByVal ImageFieldName As String, ByVal PKIDFieldName As String, ByVal PKID As Integer) As System.Drawing.Image
        Dim Img As Image = Nothing
        Try
            Dim VistaBuilder As New VistaDBConnectionStringBuilder()
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Using cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)
                cnSource.Open()
                Using cmdSource As New VistaDBCommand("Select " & ImageFieldName & " FROM " & TableName & " WHERE " & PKIDFieldName & " = " & PKID, cnSource)
                    ' ExecuteScalar gives the first column of the first row; a null column makes
                    ' this cast throw, which the outer handler drops.
                    Dim ImgByte As Byte() = CType(cmdSource.ExecuteScalar, Byte())
                    Dim dImage As Image = Nothing
                    ' Byte2Image returns its result through the ByRef argument, which is then
                    ' copied to Img.
                    Byte2Image(dImage, ImgByte)
                    Img = dImage
                End Using
            End Using
        Catch ex As Exception
        Finally
        End Try
        Return Img
    End Function


    ''' <summary>
    ''' Decodes image bytes through a MemoryStream and returns the image through the ByRef
    ''' parameter, or Nothing on any failure, including a null array. The stream is left open,
    ''' because an image made by Image.FromStream needs its stream for as long as the image is used.
    ''' </summary>
    Public Sub Byte2Image(ByRef NewImage As System.Drawing.Image, ByVal ByteArr As Byte())
        NewImage = Nothing
        Try
            ' GetUpperBound(0) > 0 requires at least two bytes: a one-byte array (upper bound 0)
            ' and an empty one (upper bound -1) both give Nothing.
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim aMemoryStream As New IO.MemoryStream(ByteArr)
                NewImage = Image.FromStream(aMemoryStream)
            End If
        Catch ex As Exception
            NewImage = Nothing
        End Try
    End Sub
#End Region
#Region " Image Manipulations "
    ''' <summary>
    ''' Loads the file as an image, encodes it as PNG and passes the file name, the key and the PNG
    ''' bytes to the stored procedure sp_ImageUpdate, so the stored bytes are PNG whatever format
    ''' the file had. Every exception ends in a message box, so the caller cannot tell whether the
    ''' row changed.
    ''' </summary>
    Public Sub SaveImageToDatabase(ByVal PKID As Integer, ByVal FilePathName As String)
        Try
            Dim imageBytes() As Byte
            Dim theImage As Image
            Dim imageMemoryStream As System.IO.MemoryStream
            Dim sFolder As String
            Dim sFileNameOnly As String
            Dim sFileExt As String

            sFolder = FolderFromFileName(FilePathName)
            sFileNameOnly = FileNameOnlyFromFullPath(FilePathName)
            sFileExt = FileExtensionOnlyFromFullPath(FilePathName)

            ' Image.FromFile keeps the file locked until the image is disposed, so disposing right
            ' after encoding frees the file before the database call.
            theImage = Image.FromFile(FilePathName)
            ' 2048 is only the starting capacity; the stream grows as the PNG is written.
            imageMemoryStream = New System.IO.MemoryStream(2048)
            theImage.Save(imageMemoryStream, ImageFormat.Png)
            theImage.Dispose()

            'Serialise theImage To the array of bytes imageBytes
            imageBytes = imageMemoryStream.ToArray()
            Using connection As New VistaDBConnection
                'Vital that you set your actual physical database path
                With connection
                    Dim ConnBuilder As New VistaDBConnectionStringBuilder()
                    ConnBuilder.DataSource = m_strConnection
                    ConnBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
                    ConnBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
                    ' The connection string must be assigned before Open; it is built exactly as
                    ' in the other methods.
                    .ConnectionString = ConnBuilder.ConnectionString
                    .Open()
                End With
                If connection Is Nothing OrElse connection.State = ConnectionState.Closed Then
                    Throw New Exception("The VistaDBConnection object is either not valid or closed.")

                End If

                Using cmd As New VistaDBCommand
                    Dim param As VistaDBParameter

                    cmd.Connection = connection
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandText = "sp_ImageUpdate"

                    ' @FileName gets only the value from FileNameOnlyFromFullPath, not the full
                    ' path.
                    param = cmd.Parameters.AddWithValue("@FileName", sFileNameOnly)
                    param.Direction = ParameterDirection.Input
                    param.DbType = DbType.String

                    param = cmd.Parameters.AddWithValue("@PKID", PKID)
                    param.Direction = ParameterDirection.Input
                    param.DbType = DbType.Int32

                    ' The whole PNG is sent in one parameter, not in pieces as ChunkFile2SqlBlob
                    ' does.
                    param = cmd.Parameters.AddWithValue("@FileImage", imageBytes)
                    param.Direction = ParameterDirection.Input
                    param.DbType = DbType.Binary

                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch e As VistaDBException
            MessageBox.Show(e.Message)
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try

    End Sub
    Public Sub SaveImageToDatabase(ByVal PKID As Integer, ByVal theImage As System.Drawing.Image)
        Try
            Dim imageBytes() As Byte
            Dim localImage As Image
            Dim imageMemoryStream As System.IO.MemoryStream
            Dim sFolder As String = "~"
            Dim sFileNameOnly As String = "~"
            Dim sFileExt As String = "~"

            localImage = theImage
            imageMemoryStream = New System.IO.MemoryStream(2048)
            ' The image is encoded as PNG whatever its original format.
            localImage.Save(imageMemoryStream, ImageFormat.Png)

            'Serialise theImage To the array of bytes imageBytes
            imageBytes = imageMemoryStream.ToArray()
            Using connection As New VistaDBConnection
                'Vital that you set your actual physical database path
                With connection
                    Dim ConnBuilder As New VistaDBConnectionStringBuilder()
                    ConnBuilder.DataSource = m_strConnection
                    ConnBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
                    ConnBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
                    .ConnectionString = ConnBuilder.ConnectionString
                    .Open()
                End With
                If connection Is Nothing OrElse connection.State = ConnectionState.Closed Then
                    Throw New Exception("The VistaDBConnection object is either not valid or closed.")
                End If

                Using cmd As New VistaDBCommand
                    Dim param As VistaDBParameter

                    cmd.Connection = connection
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandText = "sp_ImageUpdate"

                    param = cmd.Parameters.AddWithValue("@PKID", PKID)
                    param.Direction = ParameterDirection.Input
                    param.DbType = DbType.Int32

                    param = cmd.Parameters.AddWithValue("@FileImage", imageBytes)
                    param.Direction = ParameterDirection.Input
                    param.DbType = DbType.Binary

                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch e As VistaDBException
            MessageBox.Show(e.Message)
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try

    End Sub
    Public Sub SaveImageToDatabase(ByVal StoredProcName As String, ByVal PKID As Integer, ByVal theImage As System.Drawing.Image)
        Try
            Dim imageBytes() As Byte
            Dim localImage As Image
            Dim imageMemoryStream As System.IO.MemoryStream
            Dim sFolder As String = "~"
            Dim sFileNameOnly As String = "~"
            Dim sFileExt As String = "~"

            localImage = theImage
            imageMemoryStream = New System.IO.MemoryStream(2048)
            localImage.Save(imageMemoryStream, ImageFormat.Png)

            'Serialise theImage To the array of bytes imageBytes
            imageBytes = imageMemoryStream.ToArray()
            Using connection As New VistaDBConnection
                'Vital that you set your actual physical database path
                With connection
                    Dim ConnBuilder As New VistaDBConnectionStringBuilder()
                    ConnBuilder.DataSource = m_strConnection
                    ConnBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
                    ConnBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
                    .ConnectionString = ConnBuilder.ConnectionString
                    .Open()
                End With
                If connection Is Nothing OrElse connection.State = ConnectionState.Closed Then
                    Throw New Exception("The VistaDBConnection object is either not valid or closed.")
                End If

                Using cmd As New VistaDBCommand
                    Dim param As VistaDBParameter

                    cmd.Connection = connection
                    cmd.CommandType = CommandType.StoredProcedure
                    ' The caller's name is used as the procedure name without any change.
                    cmd.CommandText = StoredProcName

                    param = cmd.Parameters.AddWithValue("@PKID", PKID)
                    param.Direction = ParameterDirection.Input
                    param.DbType = DbType.Int32

                    param = cmd.Parameters.AddWithValue("@FileImage", imageBytes)
                    param.Direction = ParameterDirection.Input
                    param.DbType = DbType.Binary

                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch e As VistaDBException
            MessageBox.Show(e.Message)
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Encodes the image in the given format. Any failure reaches the caller, and the bare Throw
    ''' keeps the original stack trace.
    ''' </summary>
    Public Function ConvertImageToByteArray(ByVal imageToConvert As System.Drawing.Image, ByVal formatOfImage As System.Drawing.Imaging.ImageFormat) As Byte()
        Dim Result() As Byte
        Try
            Using ms As New MemoryStream
                imageToConvert.Save(ms, formatOfImage)
                ' ToArray copies only the bytes written, not the stream's spare capacity.
                Result = ms.ToArray
            End Using
        Catch ex As Exception
            Throw
        End Try
        Return Result
    End Function


    ''' <summary>
    ''' Shared helper that always encodes as PNG and needs no instance or connection.
    ''' </summary>
    Public Shared Function ImageToByte(ByVal img As Image) As Byte()
        Dim ms As New MemoryStream
        img.Save(ms, Drawing.Imaging.ImageFormat.Png)
        ms.Close()
        ' ToArray still works after Close, since a closed MemoryStream keeps its contents.
        ImageToByte = ms.ToArray()
        ms.Dispose()
    End Function

    ''' <summary>
    ''' Reads the whole file, then loads the BinaryFileInfo row with the given id, sets its
    ''' thumbnail column from bytThumbnail and writes the row back through the command builder.
    ''' Errors in the inner block are dropped without a message; only errors before it show the
    ''' message box.
    ''' </summary>
    Public Sub SaveThumbnailToDatabase(ByVal PKID As Integer, ByVal sFilePathName As String)
        Try
            Dim iFileLength As Integer = 0
            Dim VistaBuilder As New VistaDBConnectionStringBuilder
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Dim cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)
            ' 1 Open the connection
            Dim daBinary As New VistaDBDataAdapter("Select * From BinaryFileInfo where id = " & PKID, cnSource)

            ' Created for its effect on the adapter: the command builder lets Update generate the
            ' UPDATE statement from the SELECT.
            Dim bldrBinary As New VistaDBCommandBuilder(daBinary)

            Dim dstBinary As New DataSet
            ' AddWithKey loads the primary key into the table schema on Fill, which the command
            ' builder needs to build a WHERE clause for the row.
            daBinary.MissingSchemaAction = MissingSchemaAction.AddWithKey

            Try
                Dim fsBinary As FileStream
                Dim image32x32 As Image = Nothing
                Dim bytThumbnail As [Byte]() = Nothing
                Dim bytBinary As [Byte]()
                If InStr(sFilePathName, ".pdf") > 0 Then
                Else 'normal file thumbnail
                    Dim ThumbSize As New SIZE
                    ThumbSize.cx = 100
                    ThumbSize.cy = 100
                    Dim imgFileInfo As New FileInfo(sFilePathName)
                End If

                fsBinary = New FileStream(sFilePathName, FileMode.OpenOrCreate, FileAccess.Read)
                bytBinary = New [Byte](fsBinary.Length) {}

                fsBinary.Read(bytBinary, 0, fsBinary.Length)
                iFileLength = fsBinary.Length
                ' A zero-length file ends the method before the connection is opened.
                If iFileLength = 0 Then Exit Sub

                cnSource.Open()

                ' 2 Fill the dataset
                daBinary.Fill(dstBinary, "BinaryFileInfo")
                ' 3 Get data
                Dim drwRecord As DataRow

                ' A key with no row makes Rows(0) throw; the inner handler drops that exception,
                ' so the method returns without a message.
                drwRecord = dstBinary.Tables("BinaryFileInfo").Rows(0)
                Dim sFileNameOnly As String
                sFileNameOnly = FileNameOnlyFromFullPath(sFilePathName)
                Dim sFileExt As String
                sFileExt = FileExtensionOnlyFromFullPath(sFilePathName)
                drwRecord("thumbnail") = bytThumbnail
                ' 4 Update the database. Note the use of the CommandBuilder to automatically generate
                '   the required SQL statements
                daBinary.Update(dstBinary, "BinaryFileInfo")
                'Close the filestream object
                fsBinary.Close()
                fsBinary = Nothing
                bldrBinary = Nothing
                dstBinary = Nothing
                daBinary = Nothing
                cnSource.Close()
                cnSource = Nothing
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' Only exceptions raised before the inner Try, such as while building the adapter,
            ' reach this message.
            MsgBox("error in UpdateBinaryFile " & sFilePathName)
        End Try
    End Sub

    Private Function GenerateThumbnailOfPDF(ByVal sFileName As String) As Image
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads the file, makes a thumbnail and disposes the full image. An empty name gives Nothing,
    ''' and so does any error, after a message box.
    ''' </summary>
    Private Function GenerateThumbnail(ByVal sFileName As String) As Image
        Dim EmailImage As Image = Nothing
        Dim EmailThumbnail As Image = Nothing
        Try
            Dim currEmail As Image = Nothing
            If sFileName <> String.Empty Then currEmail = Image.FromFile(sFileName)
            If Not currEmail Is Nothing Then
                ' GetThumbnailImage scales to exactly 150 by 150 whatever the source's aspect
                ' ratio; the thumbnail is a separate image, so disposing the source leaves it
                ' usable.
                EmailThumbnail = currEmail.GetThumbnailImage(150, 150, Nothing, IntPtr.Zero)
                currEmail.Dispose()
                Return EmailThumbnail
            End If
        Catch
            MessageBox.Show("An error occured in GenerateThumbnail")
        End Try
        ' EmailImage is still Nothing here, so every path that does not return a thumbnail returns
        ' Nothing.
        Return EmailImage
    End Function

    Public Function InsertImageInDatabase() As Boolean
        Return True
    End Function
#End Region
#Region " Image ADD to database "
    ''' <summary>
    ''' Reads the whole file into memory, loads the BookFiles row with the given id, sets its name,
    ''' size, a fixed description and the file bytes, then calls the adapter's Update. Every
    ''' exception is caught and dropped, so the caller cannot tell whether the row changed.
    ''' </summary>
    Public Sub SaveBLOBToVistaDBTest(ByVal PKID As Integer, ByVal sFilePathName As String)
        Dim iFileLength As Integer = 0
        Dim DataSet1 As New DataSet
        Try
            Dim VistaBuilder As New VistaDBConnectionStringBuilder
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Using cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)
                ' create a command object for the query
                Using cmdSource As New VistaDBCommand("Select * From BookFiles where id = " & PKID, cnSource)
                    Using DataAdapter As New VistaDBDataAdapter(cmdSource)
                        Try
                            ' AddWithKey loads the primary key into the schema on Fill, so the row
                            ' can be matched by key when it is written back.
                            DataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey

                            Dim fs As FileStream
                            Dim MyData As [Byte]()
                            fs = New FileStream(sFilePathName, FileMode.OpenOrCreate, FileAccess.Read)
                            ' New Byte(fs.Length - 1) gives exactly fs.Length elements; for an
                            ' empty file it is New Byte(-1), an empty array.
                            MyData = New [Byte](fs.Length - 1) {}
                            fs.Read(MyData, 0, fs.Length)
                            iFileLength = fs.Length
                            ' The file is closed before the connection opens, so it is not held
                            ' during the database work.
                            fs.Close()
                            cnSource.Open()

                            ' 2 Fill the dataset
                            DataAdapter.Fill(DataSet1, "BookFiles")

                            ' 3 Get data
                            Dim drwRecord As DataRow

                            ' A key with no row makes Rows(0) throw, and the handlers below drop
                            ' that exception.
                            drwRecord = DataSet1.Tables("BookFiles").Rows(0)

                            drwRecord("FileName") = FileNameOnlyFromFullPath(sFilePathName)
                            drwRecord("FileSize") = iFileLength
                            ' Any existing description is replaced by this fixed text on every
                            ' save.
                            drwRecord("Description") = "Modify this description"
                            drwRecord("BinaryFile") = MyData

                            ' 4 Update the database. Note the use of the CommandBuilder to automatically generate
                            '   the required SQL statements
                            DataAdapter.Update(DataSet1, "BookFiles")
                            fs = Nothing
                        Catch ex As VistaDBException
                        Catch ex As Exception
                        Finally
                            ' try to close anyway
                            If Not IsNothing(cnSource) Then cnSource.Close()
                            cnSource.Dispose()
                            If Not cmdSource Is Nothing Then cmdSource.Dispose()
                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region " Image Retrieval from Database "
    ''' <summary>
    ''' Writes the document_blob column of the BinaryFileInfo row with the given id to
    ''' sFilePathName, replacing any existing file. Every exception, including a missing row or a
    ''' null column, is caught and dropped, so the caller is not told when no file is written.
    ''' </summary>
    Public Sub RetrieveBLOBFromDB(ByVal PKID As Integer, ByVal sFilePathName As String)
        Dim BytesRead As Integer = 0
        Dim ds As New DataSet

        Try
            Dim VistaBuilder As New VistaDBConnectionStringBuilder
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off

            Dim i As Integer = 0
            System.GC.Collect()
            Using cn As New VistaDBConnection(VistaBuilder.ConnectionString)

                Using cmd As New VistaDBCommand("Select * From BinaryFileInfo where id = " & PKID, cn)
                    Using da As New VistaDBDataAdapter(cmd)

                        Try
                            ' open the connection
                            cn.Open()
                            ' fill the dataset
                            da.Fill(ds, "BinaryFileInfo")
                            ' A key with no row makes Rows(0) throw, and the handlers below drop
                            ' that exception.
                            Dim dr As DataRow = ds.Tables("BinaryFileInfo").Rows(0)
                            Dim data() As Byte
                            ' A null column makes this cast throw, so no file is touched in that
                            ' case.
                            data = CType(dr("document_blob"), Byte())
                            Dim dataLength As Long
                            dataLength = data.Length

                            ' The old file is deleted first because FileMode.CreateNew fails when
                            ' the file exists.
                            If IO.File.Exists(sFilePathName) Then
                                IO.File.Delete(sFilePathName)
                            End If
                            Dim fs As FileStream = Nothing
                            fs = New FileStream(sFilePathName, FileMode.CreateNew, FileAccess.Write)
                            'create a binary writer object to write to the created file
                            Dim w As New BinaryWriter(fs)
                            ' write the array of bytes we filled with binary data
                            w.Write(data, 0, dataLength)
                            ' flush it
                            w.Flush()
                            ' close the file and writer
                            fs.Close()
                            ' Flush runs before the stream is closed, so every byte reaches the
                            ' file; the writer's Close then finds its stream already closed.
                            w.Close()

                        Catch ex As VistaDBException
                        Catch ex As Exception
                        Finally
                            ' try to close anyway
                            If Not IsNothing(cn) Then cn.Close()
                            cn.Dispose()
                            If Not cmd Is Nothing Then cmd.Dispose()

                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as RetrieveBLOBFromDB, but reads the document_blob column of the BinaryEmailInfo
    ''' row with the given id; errors are dropped in the same way.
    ''' </summary>
    Public Sub RetrieveEmailBLOBFromDB(ByVal PKID As Integer, ByVal sFilePathName As String)
        Dim BytesRead As Integer = 0
        Dim ds As New DataSet

        Try
            Dim VistaBuilder As New VistaDBConnectionStringBuilder
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off

            Dim i As Integer = 0
            System.GC.Collect()
            Using cn As New VistaDBConnection(VistaBuilder.ConnectionString)

                Using cmd As New VistaDBCommand("Select * From BinaryEmailInfo where id = " & PKID, cn)
                    Using da As New VistaDBDataAdapter(cmd)

                        Try
                            ' open the connection
                            cn.Open()
                            ' fill the dataset
                            da.Fill(ds, "BinaryEmailInfo")
                            Dim dr As DataRow = ds.Tables("BinaryEmailInfo").Rows(0)
                            Dim data() As Byte
                            data = CType(dr("document_blob"), Byte())
                            Dim dataLength As Long
                            dataLength = data.Length

                            ' The old file is deleted first because FileMode.CreateNew fails when
                            ' the file exists.
                            If IO.File.Exists(sFilePathName) Then
                                IO.File.Delete(sFilePathName)
                            End If
                            Dim fs As FileStream = Nothing
                            fs = New FileStream(sFilePathName, FileMode.CreateNew, FileAccess.Write)
                            'create a binary writer object to write to the created file
                            Dim w As New BinaryWriter(fs)
                            ' write the array of bytes we filled with binary data
                            w.Write(data, 0, dataLength)
                            ' flush it
                            w.Flush()
                            ' close the file and writer
                            fs.Close()
                            w.Close()

                        Catch ex As VistaDBException
                        Catch ex As Exception
                        Finally
                            ' try to close anyway
                            If Not IsNothing(cn) Then cn.Close()
                            cn.Dispose()
                            If Not cmd Is Nothing Then cmd.Dispose()

                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as RetrieveBLOBFromDB, but reads from BinaryFilesArchive. The DataTable is still
    ''' named BinaryFileInfo; that name is local to the DataSet and only has to match between Fill
    ''' and Tables.
    ''' </summary>
    Public Sub RetrieveBLOBFromDBArchive(ByVal PKID As Integer, ByVal sFilePathName As String)
        Dim BytesRead As Integer = 0
        Dim ds As New DataSet

        Try
            Dim VistaBuilder As New VistaDBConnectionStringBuilder
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off

            Dim i As Integer = 0
            System.GC.Collect()
            Using cn As New VistaDBConnection(VistaBuilder.ConnectionString)

                Using cmd As New VistaDBCommand("Select * From BinaryFilesArchive where id = " & PKID, cn)
                    Using da As New VistaDBDataAdapter(cmd)

                        Try
                            ' open the connection
                            cn.Open()
                            ' fill the dataset
                            da.Fill(ds, "BinaryFileInfo")
                            Dim dr As DataRow = ds.Tables("BinaryFileInfo").Rows(0)
                            Dim data() As Byte
                            data = CType(dr("document_blob"), Byte())
                            Dim dataLength As Long
                            dataLength = data.Length

                            ' The old file is deleted first because FileMode.CreateNew fails when
                            ' the file exists.
                            If IO.File.Exists(sFilePathName) Then
                                IO.File.Delete(sFilePathName)
                            End If
                            Dim fs As FileStream = Nothing
                            fs = New FileStream(sFilePathName, FileMode.CreateNew, FileAccess.Write)
                            'create a binary writer object to write to the created file
                            Dim w As New BinaryWriter(fs)
                            ' write the array of bytes we filled with binary data
                            w.Write(data, 0, dataLength)
                            ' flush it
                            w.Flush()
                            ' close the file and writer
                            fs.Close()
                            w.Close()

                        Catch ex As VistaDBException
                        Catch ex As Exception
                        Finally
                            ' try to close anyway
                            If Not IsNothing(cn) Then cn.Close()
                            cn.Dispose()
                            If Not cmd Is Nothing Then cmd.Dispose()

                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Writes a hex dump of the first len bytes of bdata to the console, 16 bytes per line; len
    ''' must not exceed the array's length. Each line has the hex pairs, an eight-space gap, then
    ''' the same bytes as characters.
    ''' </summary>
    Public Shared Sub DumpBytes(ByVal bdata As Byte(), ByVal len As Integer)
        ' The builder starts as the eight-space gap; a full line is 48 hex characters, the gap and
        ' 16 characters, 72 in all, which is the starting capacity.
        Dim output As New System.Text.StringBuilder("        ", 72)
        Dim column As Integer = 0

        Dim i As Integer
        For i = 0 To len - 1
            ' Hex pairs are inserted at column * 3, in front of the gap, while the matching
            ' character is appended at the end, so hex and text grow on either side of the gap.
            output.Insert(column * 3, [String].Format("{0:X2} ", CInt(bdata(i))))

            ' Convert.ToChar maps each byte to the character with the same code, 0 to 255;
            ' whitespace and control characters become dots so the text column keeps one character
            ' per byte.
            Dim c As Char = Convert.ToChar(bdata(i))
            If [Char].IsWhiteSpace(c) Or [Char].IsControl(c) Then
                c = "."c
            End If
            output.Append(c)

            column += 1
            ' After 16 bytes the line is printed and the builder is reset to the gap alone for the
            ' next line.
            If column = 16 Then
                Console.WriteLine(output)
                output.Length = 0
                output.Append("        ")
                column = 0
            End If
        Next

        'maybe the last line is left over, print it as well 
        If column > 0 Then
            ' A last partial line gets three spaces per missing byte, inserted at the same spot,
            ' so its text lines up with full lines; 5 leftover bytes get 11 pads, 33 spaces.
            For i = column To 15
                output.Insert(column * 3, "   ")
            Next
            Console.WriteLine(output)
        End If
    End Sub

    ''' <summary>
    ''' Stores a file in the BinaryFileInfo row with the given id: reads the whole file, sets the
    ''' row's name, extension, size, upload time and content, and writes it back through the command
    ''' builder. Errors inside the inner block are dropped without a message; earlier errors go to
    ''' the exception dialog.
    ''' </summary>
    Public Sub SaveBLOBToDB(ByVal PKID As Integer, ByVal sFilePathName As String)
        Try
            Dim iFileLength As Integer = 0
            Dim VistaBuilder As New VistaDBConnectionStringBuilder
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Dim cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)
            ' 1 Open the connection
            Dim daBinary As New VistaDBDataAdapter("Select * From BinaryFileInfo where id = " & PKID, cnSource)

            ' Created for its effect on the adapter: the command builder lets Update generate the
            ' UPDATE statement from the SELECT.
            Dim bldrBinary As New VistaDBCommandBuilder(daBinary)

            Dim dstBinary As New DataSet
            ' AddWithKey loads the primary key into the schema on Fill, which the command builder
            ' needs to match the row.
            daBinary.MissingSchemaAction = MissingSchemaAction.AddWithKey

            Try
                Dim fsBinary As FileStream
                Dim bytBinary As [Byte]()

                fsBinary = New FileStream(sFilePathName, FileMode.OpenOrCreate, FileAccess.Read)
                ' New Byte(fsBinary.Length - 1) gives exactly Length elements, so the stored array
                ' has the file's size.
                bytBinary = New [Byte](fsBinary.Length - 1) {}

                fsBinary.Read(bytBinary, 0, fsBinary.Length)
                iFileLength = fsBinary.Length
                ' Empty files are never stored, so a row updated here always holds at least one
                ' byte.
                If iFileLength = 0 Then Exit Sub

                cnSource.Open()

                ' 2 Fill the dataset
                daBinary.Fill(dstBinary, "BinaryFileInfo")
                ' 3 Get data
                Dim drwRecord As DataRow

                ' A key with no row makes Rows(0) throw, and the inner handler drops that
                ' exception.
                drwRecord = dstBinary.Tables("BinaryFileInfo").Rows(0)
                Dim sFileNameOnly As String
                sFileNameOnly = FileNameOnlyFromFullPath(sFilePathName)
                Dim sFileExt As String
                sFileExt = FileExtensionOnlyFromFullPath(sFilePathName)
                ' Replace removes every occurrence of sFileExt in the name, wherever it appears,
                ' not only at the end.
                sFileNameOnly = Replace(sFileNameOnly, sFileExt, "")
                drwRecord("File_Name") = sFileNameOnly
                drwRecord("File_ext") = sFileExt
                drwRecord("file_size") = iFileLength
                ' Now is the local time of this machine when the row is saved.
                drwRecord("Date_Uploaded") = Now
                drwRecord("document_blob") = bytBinary
                ' 4 Update the database. Note the use of the CommandBuilder to automatically generate
                '   the required SQL statements
                daBinary.Update(dstBinary, "BinaryFileInfo")
                'Close the filestream object
                fsBinary.Close()
                fsBinary = Nothing
                bldrBinary = Nothing
                dstBinary = Nothing
                daBinary = Nothing
                cnSource.Close()
                cnSource = Nothing
            Catch ex As Exception
            End Try
        Catch ex As Exception
            Dim TheException As System.Exception = ex
            ' The handler's EmailError flag is cleared before the dialog is shown.
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("SaveBLOBToVistaDBWORKING()", "txtHowUserAffected.Text", _
                    "txtWhatUserCanDo.Text", TheException, MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Same read-and-update steps as SaveBLOBToDB, but on the BinaryEmailInfo row with the given
    ''' id, and only document_blob is changed. Inner errors are dropped; earlier errors show a
    ''' message box.
    ''' </summary>
    Public Sub SaveEmailToDB(ByVal PKID As Integer, ByVal sFilePathName As String)
        Try
            Dim iFileLength As Integer = 0
            Dim VistaBuilder As New VistaDBConnectionStringBuilder
            VistaBuilder.DataSource = m_strConnection
            VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Dim cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)
            ' 1 Open the connection
            Dim daBinary As New VistaDBDataAdapter("Select * From BinaryEmailInfo where id = " & PKID, cnSource)

            Dim bldrBinary As New VistaDBCommandBuilder(daBinary)

            Dim dstBinary As New DataSet
            daBinary.MissingSchemaAction = MissingSchemaAction.AddWithKey

            Try
                Dim fsBinary As FileStream
                Dim bytBinary As [Byte]()
                Dim sEmailHash As String
                sEmailHash = MD5Hash.GetMD5HashForFile(sFilePathName)
                fsBinary = New FileStream(sFilePathName, FileMode.OpenOrCreate, FileAccess.Read)
                ' New Byte(fsBinary.Length - 1) gives exactly Length elements.
                bytBinary = New [Byte](fsBinary.Length - 1) {}

                fsBinary.Read(bytBinary, 0, fsBinary.Length)
                iFileLength = fsBinary.Length
                ' A zero-length file ends the method before the connection is opened.
                If iFileLength = 0 Then Exit Sub

                cnSource.Open()

                ' 2 Fill the dataset
                daBinary.Fill(dstBinary, "BinaryEmailInfo")
                ' 3 Get data
                Dim drwRecord As DataRow

                ' A key with no row makes Rows(0) throw, and the inner handler drops that
                ' exception.
                drwRecord = dstBinary.Tables("BinaryEmailInfo").Rows(0)
                Dim sFileNameOnly As String
                sFileNameOnly = FileNameOnlyFromFullPath(sFilePathName)
                Dim sFileExt As String
                sFileExt = FileExtensionOnlyFromFullPath(sFilePathName)
                drwRecord("document_blob") = bytBinary
                ' 4 Update the database. Note the use of the CommandBuilder to automatically generate
                '   the required SQL statements
                daBinary.Update(dstBinary, "BinaryEmailInfo")
                'Close the filestream object
                fsBinary.Close()
                fsBinary = Nothing
                bldrBinary = Nothing
                dstBinary = Nothing
                daBinary = Nothing
                cnSource.Close()
                cnSource = Nothing
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MsgBox("error in SaveEmailToVistaDB " & sFilePathName)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the BinaryFileInfo blob with the given id, one byte at a time, to sFolderName, which
    ''' serves as the full path of the new file. CreateNew makes the call throw if that file exists.
    ''' Nothing is caught here, so every error reaches the caller.
    ''' </summary>
    Public Sub RetrieveBLOBFromVistaDBWorking(ByVal PKID As Integer, ByVal sFolderName As String)
        Dim TempFileName As String = ""
        Dim TempFullFilePathName As String = ""
        Dim VistaBuilder As New VistaDBConnectionStringBuilder
        VistaBuilder.DataSource = m_strConnection
        VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
        Dim cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)

        ' 1 Open the connection
        Dim daBinary As New VistaDBDataAdapter("Select * From BinaryFileInfo where id = " & PKID, cnSource)
        Dim bldrBinary As New VistaDBCommandBuilder(daBinary)
        Dim dstBinary As New DataSet
        ' 2 Fill the dataset
        cnSource.Open()

        ' Fill needs the connection opened just above.
        daBinary.Fill(dstBinary, "BinaryFileInfo")
        ' create a data row
        Dim drwRecord As DataRow
        ' Get the first data row
        drwRecord = dstBinary.Tables("BinaryFileInfo").Rows(0)
        ' Get the file name
        TempFileName = drwRecord("File_Name").ToString & drwRecord("File_Ext").ToString
        Dim bytBinaryData As [Byte]()
        ' The array is the same size as the file
        bytBinaryData = CType(drwRecord("document_blob"), Byte())
        Dim lngSize As Long
        'get its size
        lngSize = UBound(bytBinaryData)
        TempFullFilePathName = sFolderName
        'create the file with its attributes
        Using fsBinaryData As New FileStream(TempFullFilePathName, FileMode.CreateNew)
            ' write the file stream to the binaryWriter
            Using brBinaryData As New BinaryWriter(fsBinaryData)
                ' Write the binary data to the file
                Dim counter As Integer = 0
                ' iAccumulator holds UBound, the last index: a 40000-byte blob gives 39999.
                Dim iAccumulator As Integer = lngSize
                Dim iByteValway As Integer
                ' The loop runs from 0 to UBound inclusive, so every stored byte is written.
                For iByteValway = counter To iAccumulator
                    ' BinaryWriter.Write(Byte) writes exactly one byte per call.
                    brBinaryData.Write(bytBinaryData(iByteValway)) 'Write a byte
                Next iByteValway
            End Using
        End Using
        bldrBinary = Nothing
        dstBinary = Nothing
        daBinary = Nothing
        cnSource.Close()
        cnSource = Nothing
    End Sub

    ''' <summary>
    ''' Returns the document_blob of the BinaryFileInfo row with the given id through the ByRef
    ''' parameter. Nothing is caught: a missing row or a null column throws to the caller.
    ''' </summary>
    Public Sub RetrieveBLOBFromDBasByte(ByVal PKID As Integer, ByRef ByteData As Byte())
        Dim TempFileName As String = ""
        Dim TempFullFilePathName As String = ""
        Dim VistaBuilder As New VistaDBConnectionStringBuilder
        VistaBuilder.DataSource = m_strConnection
        VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
        Dim cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)

        ' 1 Open the connection
        Dim daBinary As New VistaDBDataAdapter("Select * From BinaryFileInfo where id = " & PKID, cnSource)
        Dim bldrBinary As New VistaDBCommandBuilder(daBinary)
        Dim dstBinary As New DataSet
        ' 2 Fill the dataset
        cnSource.Open()

        ' Fill needs the connection opened just above.
        daBinary.Fill(dstBinary, "BinaryFileInfo")
        ' create a data row
        Dim drwRecord As DataRow
        ' Get the first data row
        drwRecord = dstBinary.Tables("BinaryFileInfo").Rows(0)
        Dim bytBinaryData As [Byte]()
        ' The array is the same size as the file
        bytBinaryData = CType(drwRecord("document_blob"), Byte())

        ' The caller gets the stored array as it is.
        ByteData = bytBinaryData

        cnSource.Close()
        cnSource = Nothing
    End Sub
    ''' <summary>
    ''' Same as RetrieveBLOBFromDBasByte, but reads document_blob from the BinaryEmailInfo row with
    ''' the given id; errors reach the caller in the same way.
    ''' </summary>
    Public Sub RetrieveEmailBLOBFromDBasByte(ByVal PKID As Integer, ByRef ByteData As Byte())
        Dim TempFileName As String = ""
        Dim TempFullFilePathName As String = ""
        Dim VistaBuilder As New VistaDBConnectionStringBuilder
        VistaBuilder.DataSource = m_strConnection
        VistaBuilder.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        VistaBuilder.TransactionMode = VistaDBTransaction.TransactionMode.Off
        Dim cnSource As New VistaDBConnection(VistaBuilder.ConnectionString)

        ' 1 Open the connection
        Dim daBinary As New VistaDBDataAdapter("Select * From BinaryEmailInfo where id = " & PKID, cnSource)
        Dim bldrBinary As New VistaDBCommandBuilder(daBinary)
        Dim dstBinary As New DataSet
        ' 2 Fill the dataset
        cnSource.Open()

        daBinary.Fill(dstBinary, "BinaryEmailInfo")
        ' create a data row
        Dim drwRecord As DataRow
        ' Get the first data row
        drwRecord = dstBinary.Tables("BinaryEmailInfo").Rows(0)
        Dim bytBinaryData As [Byte]()
        ' The array is the same size as the file
        bytBinaryData = CType(drwRecord("document_blob"), Byte())

        ' The caller gets the stored array as it is.
        ByteData = bytBinaryData

        cnSource.Close()
        cnSource = Nothing
    End Sub



#Region "Stored Proc"
    ''' <summary>
    ''' Holder for one parameter's description: its name, source column, type, value and direction,
    ''' each kept in its own property.
    ''' </summary>
    Public Class VistadbParams

        Private _ParamName As String = ""
        Property ParamName() As String
            Get
                Return _ParamName
            End Get
            Set(ByVal Value As String)
                _ParamName = Value
            End Set
        End Property

        Private _SourceColumn As String = ""
        Property SourceColumn() As String
            Get
                Return _SourceColumn
            End Get
            Set(ByVal Value As String)
                _SourceColumn = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts as BigInt until a caller assigns another type.
        ''' </summary>
        Private _ColumnDataType As Global.VistaDB.VistaDBType = Global.VistaDB.VistaDBType.BigInt
        Property ColumnDataType() As Global.VistaDB.VistaDBType
            Get
                Return _ColumnDataType
            End Get
            Set(ByVal Value As Global.VistaDB.VistaDBType)
                _ColumnDataType = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts as Nothing until a value is assigned.
        ''' </summary>
        Private _ColumnDataValue As Object
        Public Property ColumnDataValue() As Object
            Get
                Return _ColumnDataValue
            End Get
            Set(ByVal Value As Object)
                _ColumnDataValue = Value
            End Set
        End Property

        Private _Direction As System.Data.ParameterDirection
        Public Property Direction() As System.Data.ParameterDirection
            Get
                Return _Direction
            End Get
            Set(ByVal Value As System.Data.ParameterDirection)
                _Direction = Value
            End Set
        End Property
    End Class

#End Region

End Class
