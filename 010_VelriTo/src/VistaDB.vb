Imports System.Data
Imports VistaDB
Imports VistaDB.Provider
Imports VistaDB.Diagnostic
Imports System.IO
Imports vb = Microsoft.VisualBasic
Imports System.Windows.Forms

''' <summary>
''' Wraps VistaDB data access behind methods that each build their own connection string from
''' ConnectionString, open a non-exclusive read-write connection with transactions off, run one
''' statement and clear all pools before returning. Query methods collect messages in Errors and
''' raise QueryFinishedSuccessfully or QueryFinishedWithErrors.
''' </summary>
Public Class VistaDB
    Implements IDisposable

    <System.Runtime.InteropServices.DllImport("Kernel32")> _
    Private Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean

    End Function
    Private handle As IntPtr
    Private disposed As Boolean = False
    Private component As System.ComponentModel.Component
    Public Sub Dispose() Implements IDisposable.Dispose
        Try

        Catch ex As Exception

        Finally


        End Try

    End Sub

    ''' <summary>
    ''' Flag checked by the query methods before they show the error dialog. It is a separate field
    ''' from the one behind DisplayErrorDialog, so setting that property does not change it.
    ''' </summary>
    Friend bDisplayErrors As Boolean = True
    ''' <summary>
    ''' Holds the connection string in its escaped form, as produced by the ConnectionString setter.
    ''' </summary>
    Private m_strConnection As String = ""
    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get
        Set(ByVal value As Boolean)
            _DisplayErrorDialog = value
        End Set
    End Property
    ''' <summary>
    ''' Set by ExecuteQuery from the scalar result or the identity fallback. It stays 0 when neither
    ''' gives a positive value.
    ''' </summary>
    Public Property PKID() As Integer
        Get
            Return _PKID
        End Get
        Set(ByVal value As Integer)
            _PKID = value
        End Set
    End Property
    ''' <summary>
    ''' Set by ExecuteNonQuery, which resets it to 0 before executing, so a failed statement leaves
    ''' 0 here.
    ''' </summary>
    Public Property RecordsAffected() As Integer
        Get
            Return _RecordsAffected
        End Get
        Set(ByVal value As Integer)
            _RecordsAffected = value
        End Set
    End Property
    Public Property ConnectionString() As String
        Get
            Return m_strConnection
        End Get
        Set(ByVal value As String)
            ' Every backslash is doubled, so "C:\data\app.vdb" is stored as "C:\\data\\app.vdb".
            ' The getter returns this escaped form, so reading the value and assigning it back
            ' doubles the backslashes again.
            m_strConnection = vb.Replace(value, "\", "\\")
        End Set
    End Property
    ''' <summary>
    ''' Messages from the latest call to DBLookup, GetDataSet, GetDataTable, ExecuteQuery or
    ''' ExecuteNonQuery, each of which clears the list first. The blob and image methods neither
    ''' clear nor add to it.
    ''' </summary>
    Public ReadOnly Property Errors() As ArrayList
        Get
            Return _Errors
        End Get
    End Property
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Raised by DBLookup, ExecuteQuery and ExecuteNonQuery after the statement runs; GetDataSet
    ''' and GetDataTable raise only the error event.
    ''' </summary>
    Public Event QueryFinishedSuccessfully()
    Public Event QueryFinishedWithErrors()
    ''' <summary>
    ''' Created with the object, so the SQLStoredProcedures getter returns an instance unless a
    ''' caller assigns Nothing.
    ''' </summary>
    Private _SQLStoredProcedures As New VistaDBStoredProcedures
    Private _RecordsAffected As Integer = 0
    Private _PKID As Integer = 0
    Private _Errors As New ArrayList
    Private _DisplayErrorDialog As Boolean = True
    Private _SQLTasks As New VistaDBSQLTasks

#Region "Shared Functions"
    ''' <summary>
    ''' Builds one modal critical message box: a header, the SQL text, a separator line, then each
    ''' collected error on its own line.
    ''' </summary>
    Private Sub DisplayErrors(ByVal arrErrors As ArrayList, ByVal theSQL As String)
        Dim strError As String = ""
        Dim vobj As Object
        For Each vobj In arrErrors
            strError &= vobj & vb.ControlChars.NewLine
        Next
        MsgBox("The following SQL Errors were detected while trying to execute the following SQL:" & vb.ControlChars.NewLine & _
               theSQL & vb.ControlChars.NewLine & "***************" & vb.ControlChars.NewLine & strError, MsgBoxStyle.Critical, "SQL Failure")

    End Sub
    ''' <summary>
    ''' Builds "Select field FROM table", adds WHERE and ORDER BY only when their text is non-empty,
    ''' and returns column 0 of the last row read. For example, ("Name","Users","ID = 3","") gives
    ''' "Select Name FROM Users WHERE ID = 3 ". No rows or an error returns "". A Nothing argument
    ''' throws from .Length before the Try, so that exception reaches the caller.
    ''' </summary>
    Public Function DBLookup(ByVal vFieldName As String, ByVal vTableName As String, ByVal vWhereClause As String, ByVal vOrderBy As String) As String
        Dim vResults As String = ""
        Dim vds As New DataSet
        Dim strSQL As String = ""

        strSQL = "Select " & vFieldName & " FROM " & vTableName
        ' The trailing space lets an ORDER BY clause follow directly.
        If CBool(vWhereClause.Length) Then strSQL &= " WHERE " & vWhereClause & " "
        If CBool(vOrderBy.Length) Then strSQL &= "ORDER BY " & vOrderBy
        _Errors.Clear()
        Try
            ' Inside this block the local builder named vb hides the imported vb alias.
            Dim vb As New VistaDBConnectionStringBuilder
            vb.DataSource = ConnectionString
            ' Every method in this class uses the same open and transaction modes.
            vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vb.TransactionMode = VistaDBTransaction.TransactionMode.Off
            ' The adapter is built from the connection string, so Fill manages its own connection.
            Using vda As New VistaDBDataAdapter(strSQL, vb.ConnectionString)
                vda.Fill(vds, "tabledata")
                Dim vRow As DataRow
                ' Each row overwrites vResults, so only the last row's first column is returned.
                For Each vRow In vds.Tables(0).Rows
                    vResults = vRow.Item(0).ToString
                Next
                RaiseEvent QueryFinishedSuccessfully()
            End Using
        Catch odbcEx As VistaDBException
            _Errors.Add(odbcEx.Message)
            RaiseEvent QueryFinishedWithErrors()
        Catch sqlEx As Exception
            _Errors.Add(sqlEx.Message)
            RaiseEvent QueryFinishedWithErrors()
        Finally
            ' Runs on success and failure, so no pooled connection is kept after the call.
            VistaDBConnection.ClearAllPools()
            ' The dialog appears only when errors were recorded and bDisplayErrors is True.
            If _Errors.Count > 0 And bDisplayErrors = True Then
                DisplayErrors(_Errors, strSQL)
            End If
            vds.Dispose()
        End Try
        Return vResults
    End Function
    ''' <summary>
    ''' Fills a temporary DataSet into a table named "tabledata" and returns a copy, so the
    ''' temporary set can be disposed in Finally. Returns Nothing on any failure.
    ''' </summary>
    Public Function GetDataSet(ByVal vSQL As String) As DataSet
        Dim returnDataSet As DataSet = Nothing
        Dim tempDS As New DataSet
        _Errors.Clear()
        Try
            Dim vb As New VistaDBConnectionStringBuilder
            vb.DataSource = ConnectionString
            vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vb.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Using vda As New VistaDBDataAdapter(vSQL, vb.ConnectionString)
                vda.Fill(tempDS, "tabledata")
                returnDataSet = tempDS.Copy()
            End Using
        Catch sqlEx As Exception
            _Errors.Add(sqlEx.Message)
            RaiseEvent QueryFinishedWithErrors()
        Finally
            VistaDBConnection.ClearAllPools()
            If _Errors.Count > 0 And bDisplayErrors = True Then
                DisplayErrors(_Errors, vSQL)
            End If
            tempDS.Dispose()
        End Try
        Return returnDataSet
    End Function
    ''' <summary>
    ''' Returns a copy of the first filled table, or Nothing on failure. The Finally disposes
    ''' tempDT, which is either the empty table created here or the filled table taken from tempDS.
    ''' </summary>
    Public Function GetDataTable(ByVal vSQL As String) As DataTable
        Dim returnDataTable As DataTable = Nothing
        Dim tempDS As New DataSet
        Dim tempDT As New DataTable
        _Errors.Clear()
        Try
            Dim vb As New VistaDBConnectionStringBuilder
            vb.DataSource = ConnectionString
            vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vb.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Using vda As New VistaDBDataAdapter(vSQL, vb.ConnectionString)
                vda.Fill(tempDS, "tabledata")
                tempDT = tempDS.Tables(0)
                returnDataTable = tempDT.Copy()
            End Using
        Catch sqlEx As Exception
            _Errors.Add(sqlEx.Message)
            RaiseEvent QueryFinishedWithErrors()
        Finally
            VistaDBConnection.ClearAllPools()
            If _Errors.Count > 0 And bDisplayErrors = True Then
                DisplayErrors(_Errors, vSQL)
            End If
            tempDT.Dispose()
        End Try

        Return returnDataTable
    End Function
    Public Function ExecuteQuery(ByVal vSQL As String) As Boolean
        Dim blnReturnVal As Boolean = False
        _Errors.Clear()
        Try
            Dim vb As New VistaDBConnectionStringBuilder
            vb.DataSource = ConnectionString
            vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vb.TransactionMode = VistaDBTransaction.TransactionMode.Off
            ' Keeps the caller's SQL for the dialog, so the original statement is shown even when
            ' the failure happens after CommandText becomes the identity query.
            Dim sql As String = vSQL
            Using vdb As New VistaDBConnection(vb.ConnectionString)
                Using vcom As New VistaDBCommand(vSQL, vdb)
                    Using vda As New VistaDBDataAdapter(vcom)
                        Try
                            vdb.Open()
                            _PKID = CInt(vcom.ExecuteScalar)
                            If _PKID > 0 Then
                                blnReturnVal = True
                            Else
                                vcom.CommandText = "Select @@IDENTITY"
                                _PKID = CInt(vcom.ExecuteScalar)
                                If _PKID > 0 Then
                                    blnReturnVal = True
                                End If
                            End If
                            RaiseEvent QueryFinishedSuccessfully()
                        Catch odbcEx As VistaDBException
                            _Errors.Add(odbcEx.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Catch sqlEx As Exception
                            _Errors.Add(sqlEx.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Finally
                            ' Closes and disposes explicitly here, before the enclosing Using
                            ' blocks dispose the same objects again.
                            If Not IsNothing(vdb) Then vdb.Close()
                            vdb.Dispose()
                            If vcom IsNot Nothing Then vcom.Dispose()
                            VistaDBConnection.ClearAllPools()
                            If _Errors.Count > 0 And bDisplayErrors = True Then
                                DisplayErrors(_Errors, sql)
                            End If
                        End Try
                    End Using
                End Using
            End Using

        Catch ex As Exception

        End Try
        Return blnReturnVal

    End Function
    Public Sub ChunkFile2SqlBlob(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)
        Dim vb As New VistaDBConnectionStringBuilder
        vb.DataSource = ConnectionString
        vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        vb.TransactionMode = VistaDBTransaction.TransactionMode.Off

        Using vdb As New VistaDBConnection(vb.ConnectionString)
            ' The key is concatenated into the SQL as an integer, and the same WHERE clause is
            ' used for the reset and for the pointer lookup.
            Using vcomJunk As New VistaDBCommand("SET NOCOUNT ON;UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 WHERE " & PrimaryKeyFieldName & " = " & vPKID & ";SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & ") FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = " & vPKID & "", vdb)
                Using vdaJunk As New VistaDBDataAdapter(vcomJunk)
                    Try
                        Dim vcom As VistaDBCommand
                        Dim fsBinaryFileStream As FileStream
                        Dim lngPosition As Integer
                        Dim lngBufferSize As Integer = BufferSize
                        Dim bytBuffer As Byte()

                        Dim parmPointer As VistaDBParameter
                        ' Output parameter that receives the TEXTPTR value from the first batch.
                        parmPointer = vcomJunk.Parameters.Add("@Pointer", VistaDBType.VarBinary, 100)
                        parmPointer.Direction = ParameterDirection.Output

                        vdb.Open()
                        vcomJunk.ExecuteNonQuery()

                        vcom = New VistaDBCommand("UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Delete WITH LOG @Bytes", vdb)
                        Dim parmTextPointerValue As VistaDBParameter = vcom.Parameters.Add("@Pointer", VistaDBType.Binary, 16)
                        Dim parmInsertOffset As VistaDBParameter = vcom.Parameters.Add("@Offset", SqlDbType.Int)
                        Dim parmDeleteLength As VistaDBParameter = vcom.Parameters.Add("@Delete", SqlDbType.Int)
                        ' Delete length 1 on the first chunk replaces the placeholder 0x0 byte;
                        ' the loop sets it to 0 afterwards so later chunks only insert.
                        parmDeleteLength.Value = 1
                        ' Sized to one full buffer; a shorter final chunk is still passed as the
                        ' whole array that ReadBytes returned.
                        Dim parmBlobBytes As VistaDBParameter = vcom.Parameters.Add("@Bytes", VistaDBType.Binary, lngBufferSize)


                        fsBinaryFileStream = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)
                        Dim br As New BinaryReader(fsBinaryFileStream)

                        lngPosition = 0
                        parmInsertOffset.Value = lngPosition
                        bytBuffer = br.ReadBytes(lngBufferSize)
                        ' ReadBytes returns an empty array at end of file, which ends the loop. An
                        ' empty file writes nothing and leaves the 0x0 placeholder in the column.
                        Do Until bytBuffer.Length <= 0
                            ' The pointer from the first batch is copied into the UPDATETEXT
                            ' parameter on every pass.
                            parmTextPointerValue.Value = parmPointer.Value
                            parmBlobBytes.Value = bytBuffer
                            vcom.ExecuteNonQuery()
                            parmDeleteLength.Value = 0
                            ' Advances by the bytes actually read, so the offset always equals the
                            ' total written so far.
                            lngPosition += (bytBuffer.Length)
                            parmInsertOffset.Value = lngPosition
                            bytBuffer = br.ReadBytes(lngBufferSize)
                        Loop

                        If Not IsNothing(br) Then br.Close()
                        br = Nothing
                        If Not IsNothing(fsBinaryFileStream) Then fsBinaryFileStream.Close()
                        fsBinaryFileStream = Nothing
                        If Not IsNothing(vdb) Then vdb.Close()
                        vdb.Dispose()
                        If vcomJunk IsNot Nothing Then vcomJunk.Dispose()
                        VistaDBConnection.ClearAllPools()
                    Catch ex As VistaDBException
                        MessageBox.Show(ex.Message)
                    End Try
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Reads one row's image column into a file in chunks. The first query returns the text pointer
    ''' and DataLength through output parameters. If either value is NULL, the method closes the
    ''' connection and returns without creating the file. FileMode.Create overwrites any existing
    ''' file at DestFilePath.
    ''' </summary>
    Public Sub SqlChunkBlob2File(ByVal DestFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)
        Dim vb As New VistaDBConnectionStringBuilder
        vb.DataSource = ConnectionString
        vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        vb.TransactionMode = VistaDBTransaction.TransactionMode.Off

        Using vdb As New VistaDBConnection(vb.ConnectionString)
            Using vcomJunk As New VistaDBCommand("SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & "), @Length=DataLength(" & DatabaseImageFieldName & ") FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = " & vPKID & "", vdb)
                Dim vcom As VistaDBCommand
                Dim fsBinaryFileStream As FileStream
                Dim dr As VistaDBDataReader
                Dim lngOffset As Integer
                Dim bytBuffer() As Byte
                Dim intBlobColumn As Integer = 0
                Dim lngBufferSize As Integer = BufferSize

                Dim parmPointer As VistaDBParameter
                Dim parmImageLength As VistaDBParameter
                Try
                    parmPointer = vcomJunk.Parameters.Add("@Pointer", VistaDBType.VarBinary, 100)
                    parmPointer.Direction = ParameterDirection.Output
                    parmImageLength = vcomJunk.Parameters.Add("@Length", SqlDbType.Int)
                    parmImageLength.Direction = ParameterDirection.Output

                    vdb.Open()
                    vcomJunk.ExecuteNonQuery()

                    If IsDBNull(parmPointer.Value) OrElse IsDBNull(parmImageLength.Value) Then
                        vdb.Close()
                        Exit Sub
                    End If

                    vcom = New VistaDBCommand("READTEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Size HOLDLOCK", vdb)

                    Dim parmPointerValue As VistaDBParameter = vcom.Parameters.Add("@Pointer", VistaDBType.Binary, 16)
                    Dim parmReadOffset As VistaDBParameter = vcom.Parameters.Add("@Offset", SqlDbType.Int)
                    Dim parmBlobBytes As VistaDBParameter = vcom.Parameters.Add("@Size", SqlDbType.Int)

                    fsBinaryFileStream = New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)

                    lngOffset = 0
                    parmReadOffset.Value = lngOffset
                    ' Allocated once at full BufferSize and reused; only the first @Size bytes of
                    ' each chunk are written to the file.
                    ReDim bytBuffer(0 To lngBufferSize - 1)

                    Do
                        parmPointerValue.Value = parmPointer.Value

                        ' The last chunk is cut to the remaining length. For a length of 10000 and
                        ' a buffer of 4096, the sizes are 4096, 4096 and 1808 at offsets 0, 4096
                        ' and 8192, and the loop stops at 10000. A zero length runs once with size
                        ' 0 and writes nothing.
                        If (lngOffset + lngBufferSize) >= Convert.ToInt32(parmImageLength.Value) Then
                            parmBlobBytes.Value = (Convert.ToInt32(parmImageLength.Value) - lngOffset)
                        Else
                            parmBlobBytes.Value = lngBufferSize
                        End If

                        ' A new reader is opened for each chunk and closed before the next
                        ' READTEXT.
                        dr = vcom.ExecuteReader(CommandBehavior.SingleResult)
                        dr.Read()
                        ' Copies the chunk from column 0 into the start of the buffer.
                        dr.GetBytes(intBlobColumn, 0, bytBuffer, 0, Convert.ToInt32(parmBlobBytes.Value))
                        dr.Close()

                        fsBinaryFileStream.Write(bytBuffer, 0, Convert.ToInt32(parmBlobBytes.Value))

                        lngOffset += Convert.ToInt32(parmBlobBytes.Value)
                        parmReadOffset.Value = lngOffset
                    Loop While lngOffset < Convert.ToInt32(parmImageLength.Value)

                    If Not IsNothing(dr) Then fsBinaryFileStream.Close()
                    dr = Nothing
                    If Not IsNothing(fsBinaryFileStream) Then fsBinaryFileStream.Close()
                    fsBinaryFileStream = Nothing
                    If Not IsNothing(vdb) Then vdb.Close()
                    vdb.Dispose()
                    If vcomJunk IsNot Nothing Then vcomJunk.Dispose()
                    VistaDBConnection.ClearAllPools()
                Catch ex As VistaDBException
                    MessageBox.Show(ex.Message)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs the SQL and returns True only when at least one row was affected. For example, an
    ''' UPDATE that matches no rows returns False and records no error. Failures are recorded in
    ''' Errors and the optional dialog, as in ExecuteQuery.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal vSQL As String) As Boolean
        Dim blnReturnVal As Boolean = False
        _Errors.Clear()
        Try
            Dim vb As New VistaDBConnectionStringBuilder
            vb.DataSource = ConnectionString
            vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vb.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Using vdb As New VistaDBConnection(vb.ConnectionString)
                Using vcom As New VistaDBCommand(vSQL, vdb)
                    Using vda As New VistaDBDataAdapter(vcom)
                        Try
                            vdb.Open()
                            _RecordsAffected = 0
                            _RecordsAffected = vcom.ExecuteNonQuery
                            If RecordsAffected > 0 Then
                                blnReturnVal = True
                            End If
                            RaiseEvent QueryFinishedSuccessfully()
                        Catch odbcEx As VistaDBException
                            _Errors.Add(odbcEx.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Catch sqlEx As Exception
                            _Errors.Add(sqlEx.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Finally
                            If Not IsNothing(vdb) Then vdb.Close()
                            vdb.Dispose()
                            If vcom IsNot Nothing Then vcom.Dispose()
                            VistaDBConnection.ClearAllPools()
                            If _Errors.Count > 0 And bDisplayErrors = True Then
                                DisplayErrors(_Errors, vSQL)
                            End If
                        End Try

                    End Using
                End Using
            End Using

        Catch ex As Exception

        End Try
        Return blnReturnVal
    End Function
    ''' <summary>
    ''' Reads the image column with ExecuteScalar and writes the bytes to a file named after the
    ''' current file time in the working directory. It then loads the image from that file. Any
    ''' failure, including a missing row or a NULL value, is shown in a message box and Nothing is
    ''' returned.
    ''' </summary>
    Public Function GetImageFromDatabase(ByVal TableName As String, ByVal ImageFieldName As String, ByVal PKIDFieldName As String, ByVal PKID As Integer) As System.Drawing.Image
        Dim returnImage As Image = Nothing
        Try
            Dim vb As New VistaDBConnectionStringBuilder
            vb.DataSource = ConnectionString
            vb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vb.TransactionMode = VistaDBTransaction.TransactionMode.Off
            Try
                Using vcon As New VistaDBConnection(vb.ConnectionString)
                    vcon.Open()
                    Using vcom As New VistaDBCommand("Select " & ImageFieldName & " FROM " & TableName & " WHERE " & PKIDFieldName & " = " & PKID, vcon)
                        Dim objImage As Byte() = vcom.ExecuteScalar
                        ' CreateNew throws if a file with this name already exists, for example
                        ' when two calls fall on the same tick; the message box catch handles it.
                        Dim strFileName As String = Convert.ToString(DateTime.Now.ToFileTime())
                        Dim fs As New FileStream(strFileName, FileMode.CreateNew, FileAccess.Write)
                        fs.Write(objImage, 0, objImage.Length)
                        fs.Flush()
                        fs.Close()
                        ' Image.FromFile reads from the file on disk, which stays in the working
                        ' directory after this method returns.
                        returnImage = Image.FromFile(strFileName)
                    End Using
                End Using

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Finally


        End Try
        Return returnImage
    End Function
    Public Property SQLStoredProcedures() As VistaDBStoredProcedures
        Get
            Return _SQLStoredProcedures
        End Get
        Set(ByVal value As VistaDBStoredProcedures)
            _SQLStoredProcedures = value
        End Set
    End Property
    ''' <summary>
    ''' The backing instance is created with the object, so the getter returns an instance unless a
    ''' caller assigns Nothing.
    ''' </summary>
    Public Property SQLTasks() As VistaDBSQLTasks
        Get
            Return _SQLTasks
        End Get
        Set(ByVal value As VistaDBSQLTasks)
            _SQLTasks = value
        End Set
    End Property
#End Region
End Class
