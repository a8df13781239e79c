' Wraps a typed list of SQLdbParams items that describe one stored procedure call, and runs that
' procedure through SqlClient or OLE DB. Callers set ConnectionString, StoredProcedureName and
' sometimes Provider, add parameters in the order the procedure expects, then call one execution
' method. Each execution method opens its own connection, copies every list item into a provider
' parameter in list order, runs the command and disposes everything when its Using blocks exit.
' Results come back as a success flag, a DataSet, a DataTable or a list of output values. Failures
' are caught, their messages appended to Errors and QueryFinishedWithErrors raised, so no
' exception reaches the caller. Only ExecuteNonQueryDataSet looks at Provider; the other public
' execution methods always use SqlClient.
Imports System.Data.SqlClient
Imports System.Data.OleDb
<Serializable()> Public Class SQLStoredProcedures
    Inherits CollectionBase

    ''' <summary>
    ''' Fallback value returned by CmdTimeout while its backing field is zero.
    ''' </summary>
    Const COMMAND_TIMEOUT = 60
    ''' <summary>
    ''' Raised by each execution method once its command has completed without an exception.
    ''' </summary>
    Public Event QueryFinishedSuccessfully()
    ''' <summary>
    ''' Raised from every execution method's Catch blocks, and also by GenerateErrorMessage whether
    ''' or not any messages were recorded.
    ''' </summary>
    Public Event QueryFinishedWithErrors()

    ''' <summary>
    ''' Read by IsInTransaction and PrepareAll. While it is Nothing, each execution method closes
    ''' its connection explicitly in Finally.
    ''' </summary>
    Private _trans As IDbTransaction
    Private _conn As IDbConnection
    Private _isolationLevel As IsolationLevel
    ''' <summary>
    ''' Defaults to SqlClient, so ExecuteNonQueryDataSet takes the SqlClient path unless Provider is
    ''' changed.
    ''' </summary>
    Private _provider As EnumProviders = EnumProviders.SQLClient
    Private _commandBehavior As CommandBehavior
    Private customParams As SQLdbParams()
    Private currentIndex As Integer = -1
    Private _ReturnValue As Object = Nothing
    Private _callingRoutine As String = ""
    ''' <summary>
    ''' On by default, so PrepareAll writes a trace line every time it prepares a command.
    ''' </summary>
    Private _Trace As Boolean = True
    Private _TraceLogFile As String
    ''' <summary>
    ''' PrepareAll reuses the held transaction and connection only when this is True and _trans is
    ''' set.
    ''' </summary>
    Private _useTransactions As Boolean = False
    ''' <summary>
    ''' Gates GenerateErrorMessage: when False it returns an empty string even if Errors holds
    ''' messages.
    ''' </summary>
    Private _DisplayErrorDialog As Boolean = True
    Private _StoredProcedureName As String = ""

    ''' <summary>
    ''' Holds nothing to release: each execution method disposes its own connection, command and
    ''' adapter through Using blocks.
    ''' </summary>
    Public Sub Dispose()

    End Sub
    Property CallingRoutine() As String
        Get
            Return _callingRoutine
        End Get
        Set(ByVal Value As String)
            _callingRoutine = Value
        End Set
    End Property
    Property Trace() As Boolean
        Get
            Return _Trace
        End Get
        Set(ByVal Value As Boolean)
            _Trace = Value
        End Set
    End Property
    Property TraceLogFile() As String
        Get
            Return _TraceLogFile
        End Get
        Set(ByVal Value As String)
            _TraceLogFile = Value
        End Set
    End Property
    Property UseTransactions() As Boolean
        Get
            Return _useTransactions
        End Get
        Set(ByVal Value As Boolean)
            _useTransactions = Value
        End Set
    End Property
    Property Provider() As EnumProviders
        Get
            Return Me._provider
        End Get
        Set(ByVal Value As EnumProviders)
            Me._provider = Value
        End Set
    End Property
    Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get
        Set(ByVal Value As Boolean)
            _DisplayErrorDialog = Value
        End Set
    End Property
    Property StoredProcedureName() As String
        Get
            Return _StoredProcedureName
        End Get
        Set(ByVal Value As String)
            _StoredProcedureName = Value
        End Set
    End Property
    ''' <summary>
    ''' Changed only by Add and Remove, so ParamCount follows those calls rather than reading the
    ''' list's Count. ClearParams, the indexer and the copy constructor leave it as it is.
    ''' </summary>
    Private _count As Integer = 0
    ReadOnly Property ParamCount() As Integer
        Get
            Return _count
        End Get
    End Property
    ''' <summary>
    ''' Only this constructor assigns the isolation level and command behavior fields.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _isolationLevel = IsolationLevel.ReadCommitted ' choose the appropriate one here
        _commandBehavior = CommandBehavior.CloseConnection ' set up the command behavior 
    End Sub
    ''' <summary>
    ''' Copies the other collection's items by adding straight to InnerList, which bypasses
    ''' OnValidate and OnInsert. This is what lets ReadOnlySQLParamCollection fill itself even
    ''' though its OnInsert throws.
    ''' </summary>
    Public Sub New(ByVal Paraml As SQLStoredProcedures)
        MyBase.New()
        Me.InnerList.AddRange(Paraml)
    End Sub
    Private _RecordsAffected As Integer = 0
    ''' <summary>
    ''' Set by the execution methods to the affected count for the non-query paths, or to the first
    ''' table's row count for the DataSet and DataTable paths. ExecuteQuery does not touch it, and a
    ''' failure before the assignment leaves the previous value in place.
    ''' </summary>
    Property RecordsAffected() As Integer
        Get
            Return _RecordsAffected
        End Get
        Set(ByVal Value As Integer)
            _RecordsAffected = Value
        End Set
    End Property

    ''' <summary>
    ''' Applied as CommandTimeout only by the OLE DB execution methods. The SqlClient ones never set
    ''' a timeout, so their commands keep the SqlCommand default.
    ''' </summary>
    Private _timeOut As Int32 = 100

    Property TimeOut() As Int32
        Get
            Return _timeOut
        End Get
        Set(ByVal Value As Int32)
            _timeOut = Value
        End Set
    End Property
    ''' <summary>
    ''' Both get and set go through List, so a set runs OnValidate, which rejects anything that is
    ''' not SQLdbParams. In the read-only wrapper, OnSet throws.
    ''' </summary>
    Default Property Item(ByVal index As Integer) As SQLdbParams
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As SQLdbParams)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Goes through List, so the read-only wrapper's OnClear throws here.
    ''' </summary>
    Public Overridable Sub ClearParams()
        List.Clear()
    End Sub
    ''' <summary>
    ''' List order matters: the execution methods add provider parameters in this same order, and
    ''' the output-value readers index command.Parameters by list position.
    ''' </summary>
    Public Overridable Sub Add(ByVal _dbParam As SQLdbParams)
        List.Add(_dbParam)
        _count = _count + 1
    End Sub
    Public Overridable Sub Remove(ByVal _dbParam As SQLdbParams)
        List.Remove(_dbParam)
        _count = _count - 1
    End Sub
    Public Function Contains(ByVal _dbParam As SQLdbParams) As Boolean
        Return List.Contains(_dbParam)
    End Function
    Public Function IndexOf(ByVal _dbParam As SQLdbParams) As Integer
        Return List.IndexOf(_dbParam)
    End Function
    ''' <summary>
    ''' The wrapper holds its own copy of coll's item references taken at this moment. Later Add or
    ''' Remove calls on coll do not show in it, but changes to the shared SQLdbParams objects do.
    ''' </summary>
    Public Shared Function [ReadOnly](ByVal coll As SQLStoredProcedures) As SQLStoredProcedures
        Return New ReadOnlySQLParamCollection(coll)
    End Function
    ''' <summary>
    ''' Add and Remove are overridden, and the CollectionBase hooks throw as well. Insert, Clear,
    ''' RemoveAt and indexer sets made through List are therefore blocked too, not just the two
    ''' public methods.
    ''' </summary>
    Private NotInheritable Class ReadOnlySQLParamCollection
        Inherits SQLStoredProcedures

#Region "Implementation"
        Private Const ERROR_STRING As String = _
           "Collection is read-only."
        Friend Sub New(ByVal Parml As SQLStoredProcedures)
            MyBase.New(Parml)
        End Sub
        Public Overrides Sub Add(ByVal _Param As SQLdbParams)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        Public Overrides Sub Remove(ByVal _Param As SQLdbParams)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        Protected Overrides Sub OnClear()
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' CollectionBase calls this before inserts, removes and sets made through List, which keeps
    ''' the list limited to SQLdbParams items. Late-bound reads in the execution methods depend on
    ''' that.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As Object)
        MyBase.OnValidate(value)
        If Not (TypeOf value Is SQLdbParams) Then
            Throw New ArgumentException("Collection only supports param objects.")
        End If
    End Sub
    Private _strConnection As String = ""
    Public Property ConnectionString() As String
        Get
            Return _strConnection
        End Get
        Set(ByVal Value As String)
            _strConnection = (Value)
        End Set
    End Property
    ''' <summary>
    ''' Appended to by every execution method on failure. Within this class only PrepareAll clears
    ''' it, so messages from several failed calls can build up. GenerateErrorMessage joins its
    ''' contents.
    ''' </summary>
    Private _Errors As New ArrayList
    ReadOnly Property Errors() As ArrayList
        Get
            Return _Errors
        End Get
    End Property

    Private _cmdTimeout As Integer
    ''' <summary>
    ''' A stored value of zero counts as unset. With the field at 0 the getter returns 60; after
    ''' setting 30 it returns 30. PrepareAll passes this value to ProviderFactory when it builds a
    ''' command.
    ''' </summary>
    Public Property CmdTimeout() As Integer
        Get
            ' For an Integer, comparing with Nothing is comparing with 0.
            If _cmdTimeout = Nothing Then
                Return COMMAND_TIMEOUT
            Else
                Return _cmdTimeout
            End If
        End Get
        Set(ByVal Value As Integer)
            _cmdTimeout = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns a ready command, and possibly a connection, through its ByRef arguments. The
    ''' new-connection branch runs when no transaction is held or UseTransactions is False. The held
    ''' _conn and _trans are reused only when both are present.
    ''' </summary>
    Private Sub PrepareAll(ByRef cmd As IDbCommand, ByRef conn As IDbConnection, ByVal cmdType As CommandType)
        ' config the trans/conn/command

        If IsInTransaction() = False Or Me._useTransactions = False Then
            ' Earlier messages are cleared only on this new-connection branch; the transaction
            ' branch keeps them.
            If _Errors IsNot Nothing Then
                _Errors.Clear()
            End If
            conn = ProviderFactory.GetConnection(Me.ConnectionString, Me.Provider)
            cmd = ProviderFactory.GetCommand(_StoredProcedureName, cmdType, Me.CmdTimeout, Me.Provider)
            cmd.Connection = conn
            ' Opened before returning, so the caller receives a live connection, with the command
            ' already attached to it.
            conn.Open()
            If _Trace Then
                Tracer(_callingRoutine + " - " + _StoredProcedureName + " Opened Connection")
            End If
        Else

            ' No Open call is made on this branch, so _conn is used in whatever state it was left.
            ' The command joins the held transaction through the next line.
            cmd = ProviderFactory.GetCommand(_StoredProcedureName, cmdType, Me.CmdTimeout, Me.Provider)
            cmd.Transaction = _trans
            cmd.Connection = _conn
            If _Trace Then
                Tracer(_callingRoutine + " - " + _StoredProcedureName + " Opened Connection With Transaction Support")
            End If
        End If
    End Sub
 
    ''' <summary>
    ''' Joins Errors into one string, with each message followed by two CRLFs. For messages A and B
    ''' the result is A, CRLF, CRLF, B, CRLF, CRLF. It returns an empty string when
    ''' DisplayErrorDialog is False or nothing was recorded, and raises QueryFinishedWithErrors in
    ''' every case.
    ''' </summary>
    Private Function GenerateErrorMessage() As String
        Dim returnValue As String = ""
        If Me._DisplayErrorDialog And _Errors.Count > 0 Then
            For Each errorString As String In _Errors
                returnValue = returnValue + errorString + vbCrLf + vbCrLf
            Next
        End If
        GenerateErrorMessage = returnValue
        RaiseEvent QueryFinishedWithErrors()
    End Function

    ''' <summary>
    ''' True whenever a transaction object is held. The execution methods check it in Finally to
    ''' decide whether to close their connection explicitly.
    ''' </summary>
    Public Function IsInTransaction() As Boolean
        IsInTransaction = Not (_trans Is Nothing)
    End Function

    ' If SQL
    Friend Function SQL_ExecuteNonQuery() As Boolean
        ' Runs the procedure through SqlClient for its effects. On success it returns True and
        ' stores SqlCommand.ExecuteNonQuery's count in RecordsAffected; that count is -1 when the
        ' procedure reports no row counts, for example under SET NOCOUNT ON. On any exception it
        ' returns False and appends the message to Errors.
        Dim returnValue As Boolean = False
        Using connection As New SqlConnection(Me._strConnection)
            Using command As New SqlCommand(_StoredProcedureName, connection)
                Using da As New SqlDataAdapter(command)
                    Try
                        ' No CommandTimeout is set on the SqlClient paths, so neither TimeOut nor
                        ' CmdTimeout affects this command.
                        command.CommandType = CommandType.StoredProcedure


                        connection.Open()
                        Dim dbParam As Object = Nothing
                        ' Items are read late bound as Object, so ParamName, Direction,
                        ' SourceColumn, ColumnDataType and ColumnDataValue are resolved at run
                        ' time. A missing member throws and lands in the general Catch. On this
                        ' path ColumnDataType must hold a SqlDbType value.
                        For Each dbParam In List
                            Dim sqlparam As New SqlParameter
                            sqlparam.ParameterName = dbParam.ParamName
                            sqlparam.Direction = dbParam.Direction
                            sqlparam.SourceColumn = dbParam.SourceColumn
                            sqlparam.SqlDbType = dbParam.ColumnDataType
                            sqlparam.SqlValue = dbParam.ColumnDataValue
                            command.Parameters.Add(sqlparam)
                        Next

                        Me._RecordsAffected = command.ExecuteNonQuery()
                        returnValue = True
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As SqlException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        ' With a transaction held, the explicit close is skipped, but the
                        ' enclosing Using blocks still dispose the connection and command when
                        ' they exit.
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        SQL_ExecuteNonQuery = returnValue
    End Function
    ' If OLEDB
    Private Function OLEDb_ExecuteNonQuery() As Boolean
        ' OLE DB counterpart of SQL_ExecuteNonQuery, with the same True/False and RecordsAffected
        ' rules, and with TimeOut applied to the command. OLE DB binds stored procedure parameters
        ' by position, so the list order must match the procedure's parameter order.
        Dim returnValue As Boolean = False
        Using connection As New OleDbConnection(Me._strConnection)
            Using command As New OleDbCommand(_StoredProcedureName, connection)
                command.CommandTimeout = Me._timeOut
                Using da As New OleDbDataAdapter(command)
                    Try


                        command.CommandType = CommandType.StoredProcedure


                        connection.Open()
                        Dim dbParam As Object = Nothing
                        For Each dbParam In List
                            Dim oleDbParam As New OleDbParameter
                            oleDbParam.ParameterName = dbParam.ParamName
                            oleDbParam.Direction = dbParam.Direction
                            oleDbParam.SourceColumn = dbParam.SourceColumn
                            ' On this path ColumnDataType must hold an OleDbType value.
                            oleDbParam.OleDbType = dbParam.ColumnDataType
                            oleDbParam.Value = dbParam.ColumnDataValue
                            ' Size is copied only when it is positive; otherwise the parameter
                            ' keeps its default size. This is the only execution method that
                            ' copies Size at all.
                            If dbParam.size > 0 Then
                                oleDbParam.Size = dbParam.size
                            End If
                            command.Parameters.Add(oleDbParam)
                        Next
                        Me._RecordsAffected = command.ExecuteNonQuery()
                        returnValue = True
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As SqlException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        OLEDb_ExecuteNonQuery = returnValue
    End Function
    ''' <summary>
    ''' Reads the procedure's result rows rather than an affected count. It fills a DataSet through
    ''' the adapter and returns it, or returns Nothing after a recorded error. Always SqlClient,
    ''' whatever Provider says.
    ''' </summary>
    Public Function ExecuteNonQuery() As System.Data.DataSet
        Dim returnValue As DataSet = Nothing
        Using connection As New SqlConnection(Me._strConnection)
            Using command As New SqlCommand(_StoredProcedureName, connection)
                Using da As New SqlDataAdapter(command)
                    Try
                        command.CommandType = CommandType.StoredProcedure


                        ' Because the connection is already open, Fill leaves it open afterwards;
                        ' the Finally and Using blocks close it.
                        connection.Open()
                        Dim dbParam As Object = Nothing
                        For Each dbParam In List
                            Dim sqlparam As New SqlParameter
                            sqlparam.ParameterName = dbParam.ParamName
                            sqlparam.Direction = dbParam.Direction
                            sqlparam.SourceColumn = dbParam.SourceColumn
                            sqlparam.SqlDbType = dbParam.ColumnDataType
                            sqlparam.SqlValue = dbParam.ColumnDataValue
                            command.Parameters.Add(sqlparam)
                        Next



                        Dim ds As New DataSet("MyTable")

                        ' Fill names the first result set MyTable and any further ones MyTable1,
                        ' MyTable2 and so on. The row count stored next therefore covers only the
                        ' first result set, while the returned DataSet holds them all.
                        da.Fill(ds, "MyTable")
                        Me._RecordsAffected = ds.Tables("MyTable").Rows.Count
                        returnValue = ds
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As SqlException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        ExecuteNonQuery = returnValue
    End Function

    ' if OLEDB
    Private Function OLEDb_ExecuteNonQueryDataSet() As System.Data.DataSet
        ' OLE DB counterpart of ExecuteNonQuery, reached through ExecuteNonQueryDataSet. It
        ' follows the same DataSet and RecordsAffected rules, applies TimeOut and does not copy
        ' Size.
        Dim returnValue As DataSet = Nothing
        Using connection As New OleDbConnection(Me._strConnection)
            Using command As New OleDbCommand(_StoredProcedureName, connection)
                command.CommandTimeout = Me._timeOut
                Using da As New OleDbDataAdapter(command)
                    Try
                        command.CommandType = CommandType.StoredProcedure


                        connection.Open()

                        Dim dbParam As Object = Nothing
                        For Each dbParam In List
                            Dim oleDbParam As New OleDbParameter
                            oleDbParam.ParameterName = dbParam.ParamName
                            oleDbParam.Direction = dbParam.Direction
                            oleDbParam.SourceColumn = dbParam.SourceColumn
                            oleDbParam.OleDbType = dbParam.ColumnDataType
                            oleDbParam.Value = dbParam.ColumnDataValue
                            command.Parameters.Add(oleDbParam)
                        Next




                        Dim ds As New DataSet("MyTable")

                        da.Fill(ds, "MyTable")
                        Me._RecordsAffected = ds.Tables("MyTable").Rows.Count
                        returnValue = ds
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As SqlException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        OLEDb_ExecuteNonQueryDataSet = returnValue
    End Function
    ''' <summary>
    ''' Dispatches on Provider: OLEDB goes to the OLE DB DataSet reader and SQLClient to
    ''' ExecuteNonQuery. Any other value returns Nothing without recording an error or raising
    ''' either event.
    ''' </summary>
    Public Function ExecuteNonQueryDataSet() As DataSet
        Dim returnValue As DataSet = Nothing
        If Me._provider = EnumProviders.OLEDB Then
            returnValue = OLEDb_ExecuteNonQueryDataSet()
        Else
            If Me._provider = EnumProviders.SQLClient Then
                returnValue = ExecuteNonQuery()
            End If
        End If
        ExecuteNonQueryDataSet = returnValue
    End Function

    ''' <summary>
    ''' Always SqlClient, whatever Provider says. It returns the first table Fill produced and sets
    ''' RecordsAffected to that table's row count, or returns Nothing after a recorded error.
    ''' </summary>
    Public Function GetDataTable() As DataTable
        Dim returnValue As System.Data.DataTable = Nothing

        Using connection As New SqlConnection(Me._strConnection)
            Using command As New SqlCommand(_StoredProcedureName, connection)
                Using da As New SqlDataAdapter(command)
                    Try
                        command.CommandType = CommandType.StoredProcedure

                        connection.Open()

                        Dim dbParam As Object = Nothing
                        For Each dbParam In List
                            Dim sqlparam As New SqlParameter
                            sqlparam.ParameterName = dbParam.ParamName
                            sqlparam.Direction = dbParam.Direction
                            sqlparam.SourceColumn = dbParam.SourceColumn
                            sqlparam.SqlDbType = dbParam.ColumnDataType
                            sqlparam.SqlValue = dbParam.ColumnDataValue
                            command.Parameters.Add(sqlparam)
                        Next
                        Dim ds As New DataSet("tabledata")

                        da.Fill(ds, "tabledata")

                        ' If Fill added no table, Item(0) throws and the general Catch records it,
                        ' leaving the result Nothing.
                        returnValue = ds.Tables.Item(0)
                        Me._RecordsAffected = returnValue.Rows.Count
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As SqlException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        GetDataTable = returnValue
    End Function

    ''' <summary>
    ''' OLE DB version of GetDataTable with the same first-table and RecordsAffected rules. It
    ''' applies TimeOut and does not copy Size.
    ''' </summary>
    Private Function OLEDb_ExecuteNonQueryDataTable() As System.Data.DataTable
        Dim returnValue As System.Data.DataTable = Nothing
        Using connection As New OleDbConnection(Me._strConnection)
            Using command As New OleDbCommand(_StoredProcedureName, connection)
                command.CommandTimeout = Me._timeOut
                Using da As New OleDbDataAdapter(command)
                    Try
                        command.CommandType = CommandType.StoredProcedure


                        connection.Open()
                        Dim dbParam As Object = Nothing
                        For Each dbParam In List
                            Dim oleDbParam As New OleDbParameter
                            oleDbParam.ParameterName = dbParam.ParamName
                            oleDbParam.Direction = dbParam.Direction
                            oleDbParam.SourceColumn = dbParam.SourceColumn
                            oleDbParam.OleDbType = dbParam.ColumnDataType
                            oleDbParam.Value = dbParam.ColumnDataValue
                            command.Parameters.Add(oleDbParam)
                        Next
                        Dim ds As New DataSet("tabledata")

                        da.Fill(ds, "tabledata")

                        returnValue = ds.Tables.Item(0)
                        Me._RecordsAffected = returnValue.Rows.Count
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As SqlException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        OLEDb_ExecuteNonQueryDataTable = returnValue
    End Function
    ''' <summary>
    ''' Runs the procedure and returns the values of its Output parameters in list order; the scalar
    ''' result itself is discarded. It returns Nothing after a recorded error and never changes
    ''' RecordsAffected.
    ''' </summary>
    Public Function ExecuteQuery() As ArrayList
        Dim returnValue As ArrayList = Nothing
        Using connection As New SqlConnection(Me._strConnection)
            Using command As New SqlCommand(_StoredProcedureName, connection)
                Using da As New SqlDataAdapter(command)
                    Try
                        command.CommandType = CommandType.StoredProcedure


                        connection.Open()
                        Dim dbParam As Object = Nothing
                        For Each dbParam In List
                            Dim sqlparam As New SqlParameter
                            sqlparam.ParameterName = dbParam.ParamName
                            sqlparam.Direction = dbParam.Direction
                            sqlparam.SourceColumn = dbParam.SourceColumn
                            sqlparam.SqlDbType = dbParam.ColumnDataType
                            sqlparam.SqlValue = dbParam.ColumnDataValue
                            command.Parameters.Add(sqlparam)
                        Next
                        ' ExecuteScalar closes its reader before returning, so output parameter
                        ' values are filled in when they are read below.
                        command.ExecuteScalar()
                        Dim outputParam As Object
                        Dim outparamname As New ArrayList()
                        Dim counter As Integer = 0
                        ' Relies on command.Parameters having been filled in the same order as
                        ' List, so counter indexes the matching provider parameter. Only Direction
                        ' Output is collected; InputOutput and ReturnValue are skipped. For
                        ' example, items in @a, out @b, inout @c, out @d give a two-item list
                        ' holding the values of @b and @d.
                        For Each outputParam In List
                            If outputParam.Direction = ParameterDirection.Output Then
                                outparamname.Add(command.Parameters(counter).Value)
                            End If
                            counter = counter + 1
                        Next
                        returnValue = outparamname
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As SqlException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        ExecuteQuery = returnValue
    End Function
    ''' <summary>
    ''' OLE DB version of ExecuteQuery with TimeOut applied and the same output-collection rule.
    ''' OleDbException is caught by the first handler and anything else by the second; both append
    ''' the message and raise QueryFinishedWithErrors.
    ''' </summary>
    Private Function OLEDb_ExecuteQueryKeyValueArray() As ArrayList
        Dim returnValue As ArrayList = Nothing
        Using connection As New OleDbConnection(Me._strConnection)
            Using command As New OleDbCommand(_StoredProcedureName, connection)
                command.CommandTimeout = Me._timeOut
                Using da As New OleDbDataAdapter(command)
                    Try
                        command.CommandType = CommandType.StoredProcedure


                        connection.Open()
                        Dim dbParam As Object = Nothing
                        For Each dbParam In List
                            Dim oleDbParam As New OleDbParameter
                            oleDbParam.ParameterName = dbParam.ParamName
                            oleDbParam.Direction = dbParam.Direction
                            oleDbParam.SourceColumn = dbParam.SourceColumn
                            oleDbParam.OleDbType = dbParam.ColumnDataType
                            oleDbParam.Value = dbParam.ColumnDataValue
                            command.Parameters.Add(oleDbParam)
                        Next
                        command.ExecuteScalar()
                        Dim outputParam As Object
                        Dim outparamname As New ArrayList()
                        Dim counter As Integer = 0
                        For Each outputParam In List
                            If outputParam.Direction = ParameterDirection.Output Then
                                outparamname.Add(command.Parameters(counter).Value)
                            End If
                            counter = counter + 1
                        Next
                        returnValue = outparamname
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch sqlException As OleDbException
                        _Errors.Add(sqlException.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch exception As Exception
                        _Errors.Add(exception.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Not IsInTransaction() Then
                            connection.Close()
                            connection.Dispose()
                        End If
                        command.Dispose()
                    End Try
                End Using
            End Using
        End Using
        OLEDb_ExecuteQueryKeyValueArray = returnValue
    End Function
End Class
