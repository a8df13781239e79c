' Describes the parameters of one stored-procedure call as a typed collection of SQLdbParams, and
' runs that procedure through SqlClient or OleDb. Callers set ConnectionString,
' StoredProcedureName and Provider, add parameters, then call an execute method. Each execute
' method opens its own connection and builds one provider parameter per item, in list order. It
' runs the procedure and returns a flag, DataSet, DataTable or list of output values. Failures are
' not thrown to the caller: the message is appended to Errors, QueryFinishedWithErrors is raised,
' and the method returns False or Nothing. None of the execute methods clears Errors, so messages
' accumulate across calls unless the caller clears the list.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Data.OleDb

#End Region

''' <summary>
''' Items live in CollectionBase's inner list. Their order is the order in which parameters are
''' added to every command, and ExecuteQuery reads output values back by that same position.
''' </summary>
<Serializable()> _
Public Class SQLStoredProcedures
    Inherits CollectionBase

#Region " Private Members "

    ''' <summary>
    ''' Fallback number of seconds that CmdTimeout returns while _cmdTimeout is still 0.
    ''' </summary>
    Private Const COMMAND_TIMEOUT As Integer = 60
    ''' <summary>
    ''' Both events are raised synchronously inside each execute method's Try block. An exception
    ''' thrown by a success handler is therefore caught there, recorded in Errors, and followed by
    ''' QueryFinishedWithErrors.
    ''' </summary>
    Public Event QueryFinishedSuccessfully()
    Public Event QueryFinishedWithErrors()

    ''' <summary>
    ''' _trans and _conn are what PrepareAll attaches to a command when a transaction exists and
    ''' UseTransactions is set. IsInTransaction is True exactly when _trans is not Nothing.
    ''' </summary>
    Dim _trans As IDbTransaction
    Dim _conn As IDbConnection
    Dim _isolationLevel As IsolationLevel 'ReadCommitted
    ''' <summary>
    ''' Chooses the branch in ExecuteNonQueryDataSet and the factory calls in PrepareAll. The other
    ''' public execute methods use SqlClient whatever this holds.
    ''' </summary>
    Dim _provider As EnumProviders = EnumProviders.SQLClient
    Dim _commandBehavior As CommandBehavior 'CloseConnection

    Private customParams() As SQLdbParams

    Dim currentIndex As Integer = -1
    Private _ReturnValue As Object = Nothing
    Private _callingRoutine As String = ""
    Private _Trace As Boolean = True
    Private _TraceLogFile As String
    Private _useTransactions As Boolean = False
    Private _DisplayErrorDialog As Boolean = True
    Private _StoredProcedureName As String = ""

    ''' <summary>
    ''' Backs ParamCount and is adjusted by ClearParams, Add and Remove rather than read from
    ''' List.Count.
    ''' </summary>
    Private _count As Integer = 0
    ''' <summary>
    ''' Overwritten by each successful DataSet, DataTable or non-query call: affected rows for the
    ''' non-query paths, filled rows for the others. ExecuteQuery leaves it unchanged, and a failed
    ''' call keeps the previous value.
    ''' </summary>
    Private _RecordsAffected As Integer = 0
    ''' <summary>
    ''' Applied as CommandTimeout only in the OleDb paths, in seconds. The SqlClient paths keep the
    ''' command's own default, and CmdTimeout is a separate setting used only by PrepareAll.
    ''' </summary>
    Private _timeOut As Integer = 100
    Private _strConnection As String = ""
    ''' <summary>
    ''' Holds the message text of every caught exception, appended in the order the failures
    ''' occurred.
    ''' </summary>
    Private _Errors As New ArrayList

#End Region


#Region " Destructor "

    Public Sub Dispose()

    End Sub

#End Region


#Region "Properties"

    Public Property CallingRoutine() As String
        Get
            Return _callingRoutine
        End Get
        Set(ByVal value As String)
            _callingRoutine = value
        End Set
    End Property


    Public Property Trace() As Boolean
        Get
            Return _Trace
        End Get
        Set(ByVal value As Boolean)
            _Trace = value
        End Set
    End Property


    Public Property TraceLogFile() As String
        Get
            Return _TraceLogFile
        End Get
        Set(ByVal value As String)
            _TraceLogFile = value
        End Set
    End Property


    ''' <summary>
    ''' Read only by PrepareAll. Every execute method still creates and opens its own connection.
    ''' </summary>
    Public Property UseTransactions() As Boolean
        Get
            Return _useTransactions
        End Get
        Set(ByVal value As Boolean)
            _useTransactions = value
        End Set
    End Property


    Public Property Provider() As EnumProviders
        Get
            Return _provider
        End Get
        Set(ByVal value As EnumProviders)
            _provider = value
        End Set
    End Property


    ' Displays an Error Dialog Box automatically
    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get
        Set(ByVal value As Boolean)
            _DisplayErrorDialog = value
        End Set
    End Property

    ''' <summary>
    ''' Used as the command text with CommandType StoredProcedure in every execute method, so it
    ''' must name a procedure rather than hold SQL text.
    ''' </summary>
    Public Property StoredProcedureName() As String
        Get
            Return _StoredProcedureName
        End Get
        Set(ByVal value As String)
            _StoredProcedureName = value
        End Set
    End Property

    Public ReadOnly Property ParamCount() As Integer
        Get
            Return _count
        End Get
    End Property

#End Region


#Region "Constructors"

    Public Sub New()
        _isolationLevel = IsolationLevel.ReadCommitted
        _commandBehavior = CommandBehavior.CloseConnection
    End Sub

    Public Sub New(ByVal Paraml As SQLStoredProcedures)
        ' Copies items through InnerList, which bypasses the OnValidate and OnInsert hooks. This
        ' is what lets the read-only subclass be filled even though its OnInsert throws. Only the
        ' items are copied, not the connection string, procedure name or other settings.
        InnerList.AddRange(Paraml)
    End Sub

#End Region


#Region "Public Methods"

    Public Property RecordsAffected() As Integer
        Get
            Return _RecordsAffected
        End Get
        Set(ByVal value As Integer)
            _RecordsAffected = value
        End Set
    End Property

    Public Property TimeOut() As Integer
        Get
            Return _timeOut
        End Get
        Set(ByVal value As Integer)
            _timeOut = value
        End Set
    End Property

    ' Enable the list to be treated as an array.
    Default Public Property Item(ByVal index As Integer) As SQLdbParams
        Get
            ' Reads and writes go through List, so a set runs OnValidate, which rejects anything
            ' that is not SQLdbParams, and then OnSet, which the read-only subclass turns into
            ' NotSupportedException.
            Return CType(list.Item(index), SQLdbParams)
        End Get
        Set(ByVal Value As SQLdbParams)
            list.Item(index) = Value
        End Set
    End Property

    Public Overridable Sub ClearParams()
        ' List.Clear calls OnClear first, so on a read-only collection this throws before _count
        ' is reset.
        List.Clear()
        _count = 0
    End Sub

    Public Overridable Sub Add(ByVal _dbParam As SQLdbParams)
        ' List.Add runs OnValidate and OnInsert before _count changes, so a rejected item leaves
        ' the count as it was.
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

#End Region


#Region "Shared/Read-Only Factory Method"

    ' Return a read-only version of the collection.
    Public Shared Function [ReadOnly](ByVal coll As SQLStoredProcedures) As SQLStoredProcedures
        ' The wrapper gets its own list holding coll's current items. Adding to or removing from
        ' coll afterwards does not change the wrapper, though both lists refer to the same
        ' SQLdbParams objects.
        Return New ReadOnlySQLParamCollection(coll)
    End Function

    ' Read-only list is implemented as a private class.
    Private NotInheritable Class ReadOnlySQLParamCollection
        Inherits SQLStoredProcedures

        Friend Sub New(ByVal Parml As SQLStoredProcedures)
            MyBase.New(Parml)
        End Sub

        ''' <summary>
        ''' Add and Remove are overridden directly, so they throw before touching List or _count.
        ''' The On* hooks below cover the remaining routes, such as Item set, Clear and access
        ''' through IList.
        ''' </summary>
        Public Overrides Sub Add(ByVal _Param As SQLdbParams)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        Public Overrides Sub Remove(ByVal _Param As SQLdbParams)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        Protected Overrides Sub OnClear()
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        Private Const ERROR_STRING As String = "Collection is read-only."
    End Class

#End Region


    ''' <summary>
    ''' CollectionBase calls this before inserting, setting or removing through List. The base call
    ''' rejects Nothing with ArgumentNullException, and the type check then rejects any other type.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As Object)
        MyBase.OnValidate(value)

        If Not TypeOf value Is SQLdbParams Then
            Throw New ArgumentException("Collection only supports param objects.")
        End If
    End Sub

    ''' <summary>
    ''' Passed unchanged to a new SqlConnection or OleDbConnection on each execute, so it must use
    ''' the syntax of the provider the method uses. SqlConnection, for instance, rejects the
    ''' Provider keyword that OleDb strings carry.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _strConnection
        End Get
        Set(ByVal value As String)
            _strConnection = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, not a copy, so callers can read or clear the accumulated messages
    ''' directly.
    ''' </summary>
    Public ReadOnly Property Errors() As ArrayList
        Get
            Return _Errors
        End Get
    End Property

    Private _cmdTimeout As Integer

    Public Property CmdTimeout() As Integer
        Get
            ' Zero means unset. With nothing assigned the getter yields 60; assigning 30 yields
            ' 30, and assigning 0 again brings back 60. Negative values pass through unchanged.
            If _cmdTimeout = 0 Then
                Return COMMAND_TIMEOUT
            Else
                Return _cmdTimeout
            End If
        End Get
        Set(ByVal value As Integer)
            _cmdTimeout = value
        End Set
    End Property

#Region "SQLClient"

    ''' <summary>
    ''' cmd and conn are ByRef so the caller receives the objects created here. In the transactional
    ''' branch conn is left as it was passed in.
    ''' </summary>
    Private Sub PrepareAll(ByRef cmd As IDbCommand, ByRef conn As IDbConnection, ByVal cmdType As CommandType)

        ' A new connection is built and opened when there is no transaction or UseTransactions is
        ' False. Only when a transaction exists and UseTransactions is True does the command join
        ' _conn and _trans, and this branch does not open them. Example: _trans set but
        ' UseTransactions False still takes the new-connection path.
        If Not Me.IsInTransaction() Or Not Me._useTransactions Then
            If _Errors IsNot Nothing Then
                ' Errors is reset only on the new-connection path, so messages gathered while
                ' joined to a transaction carry over.
                _Errors.Clear()
            End If

            conn = ProviderFactory.GetConnection(ConnectionString, Me.Provider)
            cmd = ProviderFactory.GetCommand(Me._StoredProcedureName, cmdType, CmdTimeout, Me.Provider)

            cmd.Connection = conn
            conn.Open()
        Else
            cmd = ProviderFactory.GetCommand(Me._StoredProcedureName, cmdType, CmdTimeout, Me.Provider)
            cmd.Transaction = Me._trans
            cmd.Connection = Me._conn
        End If
    End Sub

    Private Function GenerateErrorMessage() As String
        Dim _errMsg As String
        _errMsg = ""

        ' Example: with DisplayErrorDialog True and Errors holding "A" and "B", the result is "A",
        ' two line breaks, "B", two line breaks. With DisplayErrorDialog False or no errors, the
        ' result is an empty string.
        If Me._DisplayErrorDialog And Me._Errors.Count > 0 Then
            For Each _errMsg2 As String In _Errors
                _errMsg += _errMsg2 & vbCrLf & vbCrLf
            Next
        End If

        ' QueryFinishedWithErrors fires on every call of this method, even when the returned
        ' message is empty.
        Dim _retMsg As String = _errMsg

        ' Raise the event which fires the error message
        RaiseEvent QueryFinishedWithErrors()

        Return _retMsg
    End Function


    Public Function IsInTransaction() As Boolean
        Return Not (Me._trans Is Nothing)
    End Function

    ''' <summary>
    ''' Returns True only when ExecuteNonQuery completes without an exception. On failure the
    ''' message goes into Errors and False is returned instead of the exception propagating.
    ''' </summary>
    Friend Function SQL_ExecuteNonQuery() As Boolean
        Dim success As Boolean = False
        ' using connection string
        Dim myConnection As New SqlConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New SqlCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                Dim myDA As New SqlDataAdapter(myCommand)
                Using myDA
                    Try
                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing
                        ' Add Parameters to SPROC
                        For Each obj In List
                            ' obj is typed Object, so these member accesses are late-bound and
                            ' resolved at run time against each SQLdbParams. A missing member
                            ' surfaces as an exception that the general Catch below records.
                            ' Direction is converted to Integer and then to ParameterDirection by
                            ' the assignment.
                            Dim _paramSprocDA As New SqlParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.SqlDbType = obj.ColumnDataType
                            _paramSprocDA.SqlValue = obj.ColumnDataValue
                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        Me._RecordsAffected = myCommand.ExecuteNonQuery()
                        ' Reached only if ExecuteNonQuery returned. The count it stored above is
                        ' -1 when the procedure sets NOCOUNT ON.
                        success = True

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()

                    End Try
                End Using
            End Using
        End Using
        Return success
    End Function

#End Region

#Region "OLEDB"

    ''' <summary>
    ''' OleDb counterpart of SQL_ExecuteNonQuery that also applies _timeOut and an explicit
    ''' parameter Size. OleDb binds stored-procedure parameters by position rather than name, so
    ''' list order must match the procedure's parameter order.
    ''' </summary>
    Private Function OLEDb_ExecuteNonQuery() As Boolean
        Dim success As Boolean = False
        ' using connection string
        Dim myConnection As New OleDbConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New OleDbCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                myCommand.CommandTimeout = Me._timeOut

                Dim myDA As New OleDbDataAdapter(myCommand)
                Using myDA
                    Try
                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing
                        ' Add Parameters to SPROC
                        For Each obj In List
                            Dim _paramSprocDA As New OleDbParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.OleDbType = obj.ColumnDataType
                            _paramSprocDA.Value = obj.ColumnDataValue

                            ' Size is set only for positive values; zero or a negative value
                            ' leaves the size for the provider to infer from the value. No other
                            ' execute path in this class sets Size.
                            If obj.size > 0 Then
                                _paramSprocDA.Size = obj.size
                            End If

                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        Me._RecordsAffected = myCommand.ExecuteNonQuery()
                        success = True

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()

                    End Try
                End Using
            End Using
        End Using
        Return success
    End Function

#End Region

    ''' <summary>
    ''' Fills a DataSet through the adapter instead of calling ExecuteNonQuery. The first result set
    ''' lands in table MyTable and any later ones in MyTable1, MyTable2 and so on. RecordsAffected
    ''' counts rows of the first one only, and the method returns Nothing on any failure.
    ''' </summary>
    Public Function ExecuteNonQuery() As DataSet
        Dim success As DataSet = Nothing

        ' using connection string
        Dim myConnection As New SqlConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New SqlCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                Dim myDA As New SqlDataAdapter(myCommand)
                Using myDA
                    Try

                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing
                        ' Add Parameters to SPROC
                        For Each obj In List
                            Dim _paramSprocDA As New SqlParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.SqlDbType = obj.ColumnDataType
                            _paramSprocDA.SqlValue = obj.ColumnDataValue
                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        Dim myDataset As New DataSet("MyTable")
                        ' The connection is already open, so Fill uses it as it is and leaves it
                        ' open afterwards.
                        myDA.Fill(myDataset, "MyTable")
                        Me._RecordsAffected = myDataset.Tables("MyTable").Rows.Count

                        success = myDataset

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()

                    End Try
                End Using
            End Using
        End Using
        Return success
    End Function

#Region "OLEDB"

    ''' <summary>
    ''' OleDb counterpart of ExecuteNonQuery, reached from ExecuteNonQueryDataSet. Unlike
    ''' OLEDb_ExecuteNonQuery, it does not set parameter Size.
    ''' </summary>
    Private Function OLEDb_ExecuteNonQueryDataSet() As DataSet
        Dim success As DataSet = Nothing

        ' using connection string
        Dim myConnection As New OleDbConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New OleDbCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                myCommand.CommandTimeout = Me._timeOut
                Dim myDA As New OleDbDataAdapter(myCommand)
                Using myDA
                    Try

                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing
                        ' Add Parameters to SPROC
                        For Each obj In List
                            Dim _paramSprocDA As New OleDbParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.OleDbType = obj.ColumnDataType
                            _paramSprocDA.Value = obj.ColumnDataValue
                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        Dim myDataset As New DataSet("MyTable")
                        myDA.Fill(myDataset, "MyTable")
                        Me._RecordsAffected = myDataset.Tables("MyTable").Rows.Count

                        success = myDataset

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()

                    End Try
                End Using
            End Using
        End Using
        Return success
    End Function

#End Region

#Region "Data Set Execution"
    Public Function ExecuteNonQueryDataSet() As DataSet
        Dim retVal As DataSet = Nothing

        ' Any Provider value other than OLEDB or SQLClient skips both branches and returns
        ' Nothing, without adding to Errors or raising an event.
        If Me._provider = EnumProviders.OLEDB Then
            retVal = OLEDb_ExecuteNonQueryDataSet()
        ElseIf Me._provider = EnumProviders.SQLClient Then
            retVal = ExecuteNonQuery()
        End If
        Return retVal
    End Function
#End Region

#Region "Get Data Table"
    ''' <summary>
    ''' Uses SqlClient regardless of Provider. The returned table still belongs to the local
    ''' DataSet, so it must be removed from that DataSet before it can be added to another one.
    ''' </summary>
    Public Function GetDataTable() As DataTable
        Dim mytable As DataTable = Nothing

        ' using connection string
        Dim myConnection As New SqlConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New SqlCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                Dim myDA As New SqlDataAdapter(myCommand)
                Using myDA
                    Try
                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing
                        ' Add Parameters to SPROC
                        For Each obj In List
                            Dim _paramSprocDA As New SqlParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.SqlDbType = obj.ColumnDataType
                            _paramSprocDA.SqlValue = obj.ColumnDataValue
                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        Dim myDataset As New DataSet("tabledata")
                        myDA.Fill(myDataset, "tabledata")

                        ' If the procedure returns no result set, Fill adds no table and Tables(0)
                        ' throws. The Catch then records the message, and the method returns
                        ' Nothing.
                        Dim mytbl As DataTable = myDataset.Tables(0)
                        Me._RecordsAffected = mytbl.Rows.Count

                        mytable = mytbl

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()

                    End Try
                End Using
            End Using
        End Using
        Return mytable
    End Function
#End Region

#Region "OLEDb DataTable Return"
    ''' <summary>
    ''' OleDb counterpart of GetDataTable, with _timeOut applied as CommandTimeout and parameter
    ''' Size left to the provider.
    ''' </summary>
    Private Function OLEDb_ExecuteNonQueryDataTable() As DataTable
        Dim mytable As DataTable = Nothing

        ' using connection string
        Dim myConnection As New OleDbConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New OleDbCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                myCommand.CommandTimeout = Me._timeOut

                Dim myDA As New OleDbDataAdapter(myCommand)
                Using myDA
                    Try
                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing
                        ' Add Parameters to SPROC
                        For Each obj In List
                            Dim _paramSprocDA As New OleDbParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.OleDbType = obj.ColumnDataType
                            _paramSprocDA.Value = obj.ColumnDataValue
                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        Dim myDataset As New DataSet("tabledata")
                        myDA.Fill(myDataset, "tabledata")

                        Dim mytbl As DataTable = myDataset.Tables(0)
                        Me._RecordsAffected = mytbl.Rows.Count

                        mytable = mytbl

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()

                    End Try
                End Using
            End Using
        End Using
        Return mytable
    End Function
#End Region

#Region "Array List Value"
    ''' <summary>
    ''' Runs the procedure for its output parameters rather than its rows. The scalar that
    ''' ExecuteScalar returns is discarded, and the result is an ArrayList of output values in list
    ''' order, or Nothing on failure. RecordsAffected is not updated.
    ''' </summary>
    Public Function ExecuteQuery() As ArrayList
        Dim tabbed As ArrayList = Nothing
        ' using connection string

        Dim myConnection As New SqlConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New SqlCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                Dim myDA As New SqlDataAdapter(myCommand)
                Using myDA
                    Try
                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing
                        ' Add Parameters to SPROC
                        For Each obj In List
                            Dim _paramSprocDA As New SqlParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.SqlDbType = obj.ColumnDataType
                            _paramSprocDA.SqlValue = obj.ColumnDataValue
                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        myCommand.ExecuteScalar()
                        ' Output values are readable only after execution. ExecuteScalar closes
                        ' its internal reader before returning, which is what lets each
                        ' parameter's Value be read here.
                        Dim _outarray As New ArrayList

                        ' To grab all the output values....
                        Dim count As Integer = 0
                        ' Relies on Parameters holding one entry per list item in the same order,
                        ' so count indexes both. Example: items Input, Output, Output read
                        ' Parameters(1) and Parameters(2). Only Direction Output is collected;
                        ' InputOutput and ReturnValue items are skipped.
                        For Each obj In List
                            If obj.Direction = ParameterDirection.Output Then
                                _outarray.Add(myCommand.Parameters(count).Value)
                            End If
                            count = count + 1
                        Next

                        tabbed = _outarray

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()
                    End Try
                End Using
            End Using
        End Using
        Return tabbed
    End Function
#End Region

#Region "OLEDb Array List Value"
    ''' <summary>
    ''' OleDb counterpart of ExecuteQuery with _timeOut applied. The same positional pairing between
    ''' List and Parameters decides which output value ends up at which index of the returned list.
    ''' </summary>
    Private Function OLEDb_ExecuteQueryKeyValueArray() As ArrayList
        Dim tabbed As ArrayList = Nothing
        ' using connection string

        Dim myConnection As New OleDbConnection(Me._strConnection)
        Using myConnection
            Dim myCommand As New OleDbCommand(Me._StoredProcedureName, myConnection)
            Using myCommand
                myCommand.CommandTimeout = Me._timeOut

                Dim myDA As New OleDbDataAdapter(myCommand)
                Using myDA
                    Try
                        ' assign query type
                        myCommand.CommandType = CommandType.StoredProcedure

                        ' Open Db connection
                        myConnection.Open()

                        ' process the params
                        Dim obj As Object = Nothing

                        ' Add Parameters to SPROC
                        For Each obj In List
                            Dim _paramSprocDA As New OleDbParameter
                            _paramSprocDA.ParameterName = obj.ParamName
                            _paramSprocDA.Direction = CType(obj.Direction, Integer)
                            _paramSprocDA.SourceColumn = obj.SourceColumn
                            _paramSprocDA.OleDbType = obj.ColumnDataType
                            _paramSprocDA.Value = obj.ColumnDataValue
                            myCommand.Parameters.Add(_paramSprocDA)
                        Next

                        ' execute query
                        myCommand.ExecuteScalar()
                        Dim _outarray As New ArrayList

                        ' To grab all the output values....
                        Dim count As Integer = 0
                        For Each obj In List
                            If obj.Direction = ParameterDirection.Output Then
                                _outarray.Add(myCommand.Parameters(count).Value)
                            End If
                            count = count + 1
                        Next

                        tabbed = _outarray

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As OleDbException
                        Me._Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex2 As Exception
                        Me._Errors.Add(ex2.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        If Me.IsInTransaction() = False Then
                            myConnection.Close()
                            myConnection.Dispose()
                        End If
                        myCommand.Dispose()
                    End Try
                End Using
            End Using
        End Using
        Return tabbed
    End Function

#End Region


End Class
