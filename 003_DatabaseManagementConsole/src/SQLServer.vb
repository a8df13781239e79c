Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.IO
Imports System.Text

''' <summary>
''' Wraps ADO.NET data access around one connection string. The provider-neutral methods (DBLookup,
''' GetDataSet, GetDataTable, ExecuteQuery, ExecuteNonQuery) get their connection and command from
''' PrepareAll and pick the adapter type from Provider. Exceptions are caught and their messages
''' kept in Errors instead of being thrown, so a caller must check the return value or Errors. When
''' Errors is not empty, a method ends by calling GenerateErrorMessage. The blob methods copy files
''' to and from image columns in chunks, using TEXTPTR, READTEXT and UPDATETEXT.
''' </summary>
Public Class SQLServer : Implements IDisposable


    ''' <summary>
    ''' Raised from inside a method's Try block after its work is done. The NonQuery variants return
    ''' early when rows were affected, so they only reach this line when no row changed. The public
    ''' ExecuteNonQuery and GetDataSet never raise it.
    ''' </summary>
    Public Event QueryFinishedSuccessfully()
    ''' <summary>
    ''' Raised only by GenerateErrorMessage, which the query methods call when Errors holds at least
    ''' one message. A handler should read Errors for the details, because the text
    ''' GenerateErrorMessage builds is not passed on.
    ''' </summary>
    Public Event QueryFinishedWithErrors()

    ''' <summary>
    ''' While this is not Nothing, PrepareAll binds new commands to it and to _conn instead of
    ''' opening a new connection. The cleanup blocks then leave the shared connection open so later
    ''' commands can join the same transaction.
    ''' </summary>
    Dim _trans As IDbTransaction
    ''' <summary>
    ''' The connection that _trans belongs to. In transaction mode PrepareAll assigns it to each new
    ''' command, so it must already be open when _trans is set.
    ''' </summary>
    Dim _conn As IDbConnection


    Const COMMAND_TIMEOUT As Integer = 100
    Public Property CallingRoutine() As String
        Get
            Return _callingRoutine
        End Get
        Set(ByVal Value As String)
            _callingRoutine = Value
        End Set
    End Property

#Region "SET PROPERTIEs"

    Public Property Trace() As Boolean
        Get
            Return _Trace
        End Get
        Set(ByVal Value As Boolean)
            _Trace = Value
        End Set
    End Property

    Public Property TraceLogFile() As String
        Get
            Return _TraceLogFile
        End Get
        Set(ByVal Value As String)
            _TraceLogFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses which connection, command and adapter ProviderFactory builds. It also chooses which
    ''' chunking path ChunkFile2BLOB and ChunkBLOB2File take. The xSQL_ and xOLEdb_ methods ignore
    ''' it and always use their own provider.
    ''' </summary>
    Public Property Provider() As EnumProviders
        Get
            Return _provider
        End Get
        Set(ByVal Value As EnumProviders)
            _provider = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only by GenerateErrorMessage. When it is False, that method returns an empty string but
    ''' still raises QueryFinishedWithErrors, so failures are still signalled.
    ''' </summary>
    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get
        Set(ByVal Value As Boolean)
            _DisplayErrorDialog = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by ExecuteQuery from the value returned by the SELECT SCOPE_IDENTITY() appended to the
    ''' statement. It is 0 when the statement produced no identity, and it holds its old value if
    ''' the execution threw. Read it right after the call.
    ''' </summary>
    Public Property PKID() As Integer
        Get
            Return _PKID
        End Get
        Set(ByVal Value As Integer)
            _PKID = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by ExecuteNonQuery. It is reset to 0 just before executing, so after a statement that
    ''' threw it reads 0 rather than the count from an earlier call.
    ''' </summary>
    Public Property RecordsAffected() As Integer
        Get
            Return _RecordsAffected
        End Get
        Set(ByVal Value As Integer)
            _RecordsAffected = Value
        End Set
    End Property


    ''' <summary>
    ''' Passed to ProviderFactory.GetConnection by PrepareAll and used directly by the
    ''' provider-specific methods. Its syntax must suit the current Provider, because a SqlClient
    ''' string is not a valid OLE DB string.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _strConnection
        End Get
        Set(ByVal Value As String)
            _strConnection = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live internal list, not a copy. It is cleared at the start of the x-methods and
    ''' by PrepareAll when that method opens a new connection. Inside a transaction PrepareAll does
    ''' not clear it, so messages pile up across calls until a fresh connection is prepared.
    ''' </summary>
    Public ReadOnly Property Errors() As ArrayList
        Get
            Return _Errors
        End Get
    End Property

    Public Property TimeOut() As Integer
        Get
            Return _timeOut
        End Get
        Set(ByVal Value As Integer)
            _timeOut = Value
        End Set
    End Property

    Public Property TransIsolationLevel() As IsolationLevel
        Get
            Return _isolationLevel
        End Get
        Set(ByVal Value As IsolationLevel)
            _isolationLevel = Value
        End Set
    End Property

    ''' <summary>
    ''' A stored value of 0 means "not set" and yields COMMAND_TIMEOUT. For example, setting 30
    ''' returns 30, and setting 0 returns 100. PrepareAll passes the result to
    ''' ProviderFactory.GetCommand.
    ''' </summary>
    Public Property CmdTimeout() As Integer
        Get
            ' Zero is the field's default, so an instance whose timeout was never set still gets
            ' 100 here.
            If _cmdTimeout = 0 Then
                Return COMMAND_TIMEOUT
            Else
                Return _cmdTimeout
            End If
        End Get
        Set(ByVal Value As Integer)
            _cmdTimeout = Value
        End Set
    End Property

    Public Property ReaderCommandBehavior() As CommandBehavior
        Get
            Return _commandBehavior
        End Get
        Set(ByVal Value As CommandBehavior)
            _commandBehavior = Value
        End Set
    End Property

#End Region

#Region "PUBLIC VARIABLES"
    Private _callingRoutine As String = ""
    Private _Trace As Boolean = True
    Private _TraceLogFile As String
    ''' <summary>
    ''' Defaults to SqlClient, so the provider-neutral methods use SQL Server classes unless OLEDB
    ''' is chosen.
    ''' </summary>
    Private _provider As EnumProviders = EnumProviders.SQLClient
    ''' <summary>
    ''' True by default, so GenerateErrorMessage builds the joined error text unless a caller turns
    ''' this off.
    ''' </summary>
    Private _DisplayErrorDialog As Boolean = True
    Private _PKID As Integer = 0
    Private _RecordsAffected As Integer = 0
    Private _strConnection As String = ""
    ''' <summary>
    ''' Created together with the instance, so Errors is never Nothing and methods can call Clear
    ''' and Add on it without checking.
    ''' </summary>
    Private _Errors As ArrayList = New ArrayList
    Private _timeOut As Integer = COMMAND_TIMEOUT
    Private _isolationLevel As Data.IsolationLevel = Data.IsolationLevel.ReadCommitted
    ''' <summary>
    ''' Left at 0 to mean "use COMMAND_TIMEOUT"; see CmdTimeout.
    ''' </summary>
    Private _cmdTimeout As Integer
    Private _commandBehavior As CommandBehavior = CommandBehavior.CloseConnection

#End Region

    Private disposed As Boolean = False 'Used to check whether this instance was disposed by using dispose
    Private handle As IntPtr 'used for api call for windows handle
    Private component As System.ComponentModel.Component
    Private Declare Function CloseHandle Lib "Kernel32" _
    (ByVal handle As IntPtr) As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Exit Sub
        Catch ex As Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Every method's cleanup calls this to decide whether to close its connection. While a
    ''' transaction is held, the connection is _conn and must stay open for the next command.
    ''' </summary>
    Public Function IsInTransaction() As Boolean
        Return Not _trans Is Nothing
    End Function


    ''' <summary>
    ''' Returns cmd and conn through ByRef. The caller passes Nothing for both and uses what comes
    ''' back. In transaction mode only cmd is assigned and conn stays Nothing. The callers close
    ''' conn only when IsInTransaction is False, which is also when conn was assigned here, unless
    ''' UseTransactionSupport was False.
    ''' </summary>
    Private Sub PrepareAll(ByRef cmd As Data.IDbCommand, ByRef conn As IDbConnection, ByVal strSQL As String, ByVal cmdType As CommandType, ByVal SQLParameters As System.Data.SqlClient.SqlParameterCollection, Optional ByVal UseTransactionSupport As Boolean = True)

        ' Or evaluates both sides, which is harmless here. Passing UseTransactionSupport = False
        ' forces a private connection even while a transaction is held; OLEChunkFile2BLOB does
        ' this for its pointer query.
        If IsInTransaction = False Or UseTransactionSupport = False Then
            ' Clearing happens only on this branch, so each stand-alone call starts with an empty
            ' error list, while calls inside a transaction keep earlier messages.
            If _Errors IsNot Nothing Then _Errors.Clear()


            ' Both objects come from ProviderFactory for the same Provider, so the command and
            ' connection types match. The command receives the SQL text, the command type and
            ' CmdTimeout.
            conn = ProviderFactory.GetConnection(ConnectionString, Provider)
            cmd = ProviderFactory.GetCommand(strSQL, cmdType, CmdTimeout, Provider)
            cmd.Connection = conn

            ' A failed Open is recorded instead of thrown. The caller then carries on with a
            ' closed connection, and its own execute or Fill raises an error that is also caught
            ' and added to Errors.
            Try
                conn.Open()
            Catch ex As SqlException
                _Errors.Add(ex.Message)
            Catch ex As Exception
                _Errors.Add(ex.Message)
            End Try
        Else

            ' Transaction mode: no new connection is made. The command joins _trans on _conn,
            ' which must already be open.
            cmd = ProviderFactory.GetCommand(strSQL, cmdType, CmdTimeout, Provider)
            cmd.Transaction = _trans
            cmd.Connection = _conn

        End If

    End Sub
    ''' <summary>
    ''' Joins every message in Errors, following each one with two CRLFs. For example, Errors
    ''' holding "a" and "b" gives "a" CRLF CRLF "b" CRLF CRLF. The result is an empty string when
    ''' DisplayErrorDialog is False or Errors is empty. The shown callers discard the text and rely
    ''' on the event.
    ''' </summary>
    Private Function GenerateErrorMessage() As String
        Dim _retErrors As String = ""
        If _DisplayErrorDialog = True And _Errors.Count > 0 Then
            For Each strErrorMessage As String In _Errors
                _retErrors = _retErrors + strErrorMessage + vbCrLf + vbCrLf
            Next
        End If
        GenerateErrorMessage = _retErrors

        ' Raised every time this runs, whatever DisplayErrorDialog is, so calling it when Errors
        ' is empty would still report a failure. That is why the callers check Count first.
        RaiseEvent QueryFinishedWithErrors()
    End Function

    'SELECT QUERY
    Public Function xSQL_DBLookup(ByVal vFieldName As String, ByVal vTableName As String, ByVal vWhereClause As String, ByVal vOrderBy As String) As String

        ' SQL Server lookup that returns the first column of the last row the query yields as a
        ' string, or "" when there are no rows or an error occurred. It ignores Provider and any
        ' held transaction, because it always opens its own SqlConnection.
        Dim strQuery As String
        Dim strRetVal As String = ""

        strQuery = ""
        ' Each call starts with an empty error list, so Errors afterwards describes only this
        ' lookup.
        _Errors.Clear()

        ' WHERE is always written here, so vWhereClause must not be empty for this method. For
        ' example, ("Name", "Users", "ID=5", "") becomes "Select Name FROM Users WHERE ID=5 ". The
        ' arguments are joined into the SQL text as they are, so callers supply SQL fragments
        ' rather than values.
        strQuery = "Select " + vFieldName + " FROM " + vTableName + " WHERE " + vWhereClause + " "
        ' The trailing space after the WHERE clause separates it from ORDER BY. vOrderBy must not
        ' be Nothing, because .Length is read.
        If vOrderBy.Length > 0 Then strQuery += "ORDER BY " + vOrderBy

        Dim ds As DataSet = New DataSet("tabledata")

        Using conn As SqlConnection = New SqlConnection(_strConnection)

            Using cmd As SqlCommand = New SqlCommand(strQuery, conn)

                Using _Adapter As SqlDataAdapter = New SqlDataAdapter(cmd)

                    Try

                        ' Fill opens the connection itself when it is closed and returns it to
                        ' that state afterwards, so the rows are already loaded once this line
                        ' completes.
                        _Adapter.Fill(ds, "tabledata")
                        conn.Open()

                        ' Each row overwrites strRetVal, so with several matches the last row's
                        ' value is returned, unlike DBLookup, which keeps the first.
                        For Each dr As DataRow In ds.Tables(0).Rows
                            strRetVal = dr.Item(0).ToString
                        Next

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        ' The Using blocks dispose conn and cmd again after this Finally. These
                        ' ADO.NET objects accept a second Dispose.
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try
                End Using
            End Using
        End Using


        ' Errors was cleared at the start, so any message here comes from this call.
        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return strRetVal

    End Function


    'SELECT QUERY
    Public Function xOLEdb_DBLookup(ByVal vFieldName As String, ByVal vTableName As String, ByVal vWhereClause As String, ByVal vOrderBy As String) As String

        ' OLE DB version of xSQL_DBLookup. It uses OleDbConnection whatever Provider is set to,
        ' and likewise returns the last row's first column, or "" when nothing is found or an
        ' error occurs.
        Dim strQuery As String
        Dim strRetVal As String = ""

        'DataSet to store DB records
        Dim ds As DataSet = New DataSet("tabledata")

        strQuery = ""
        _Errors.Clear()
        strQuery = "Select " + vFieldName + " FROM " + vTableName
        ' Unlike xSQL_DBLookup, an empty vWhereClause leaves out the WHERE keyword, so the whole
        ' table is read.
        If vWhereClause.Length > 0 Then strQuery += " WHERE " + vWhereClause + " "
        If vOrderBy.Length > 0 Then strQuery += "ORDER BY " + vOrderBy

        Using conn As OleDbConnection = New OleDbConnection(_strConnection)

            Using cmd As OleDbCommand = New OleDbCommand(strQuery, conn)

                Using _Adapter As OleDbDataAdapter = New OleDbDataAdapter(cmd)

                    Try
                        _Adapter.Fill(ds, "tabledata")
                        conn.Open()
                        ' As in the SQL variant, the loop keeps the value from the last row.
                        For Each dr As DataRow In ds.Tables(0).Rows
                            strRetVal = dr.Item(0).ToString
                        Next

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try

                End Using
            End Using
        End Using

        ' Both the SQL and OLE DB exception types are caught above, but with an OleDbConnection
        ' only OleDbException or general exceptions can arise.
        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return strRetVal

    End Function

    'SELECT QUERY
    Public Function DBLookup(ByVal vFieldName As String, ByVal vTableName As String, ByVal vWhereClause As String, ByVal vOrderBy As String, Optional ByVal UseTransactionSupport As Boolean = True) As String

        ' Provider-neutral lookup: builds the SELECT text, gets an adapter for Provider and lets
        ' PrepareAll supply the command and connection, so it works inside a held transaction
        ' unless UseTransactionSupport is False. It returns the first column of the first row, or
        ' "" when there are no rows or an error occurs.
        Dim strRetVal As String = ""
        Dim _adapter As IDbDataAdapter = Nothing
        'DataSet to store DB records
        Dim ds As DataSet
        Dim _SQL As String = ""
        Dim cmd As IDbCommand = Nothing
        Dim conn As IDbConnection = Nothing
        ds = New DataSet("tabledata")

        ' For example, ("Code", "Items", "ID=3", "Code") gives "Select Code FROM Items WHERE ID=3
        ' ORDER BY Code".
        _SQL = "Select " + vFieldName + " FROM " + vTableName

        If vWhereClause.Length > 0 Then _SQL += " WHERE " + vWhereClause + " "
        If vOrderBy.Length > 0 Then _SQL += "ORDER BY " + vOrderBy

        ' The adapter must come from the same Provider as the command PrepareAll creates, because
        ' SelectCommand is set to that command below.
        _adapter = ProviderFactory.GetAdapter(Provider)
        ' Errors is cleared inside PrepareAll only when a new connection is opened. In transaction
        ' mode earlier messages stay and trigger GenerateErrorMessage below even if this lookup
        ' succeeds.
        PrepareAll(cmd, conn, _SQL, Data.CommandType.Text, Nothing, UseTransactionSupport)

        Try
            ' In transaction mode conn is Nothing. A Using block over Nothing skips Dispose, so
            ' the held connection is not closed here.
            Using conn

                Using cmd
                    _adapter.SelectCommand = cmd
                    ' With no table name given, Fill creates a table named "Table". ds.Tables(0)
                    ' reaches it by index instead.
                    _adapter.Fill(ds)

                    For Each dr As DataRow In ds.Tables(0).Rows
                        strRetVal = dr.Item(0).ToString
                        ' Stops after the first row, so the first match wins. With an ORDER BY
                        ' clause, that makes the choice predictable.
                        Exit For
                    Next

                    RaiseEvent QueryFinishedSuccessfully()
                End Using

            End Using

        Catch ex As SqlClient.SqlException
            _Errors.Add(ex.Message)
        Catch ex As OleDb.OleDbException
            _Errors.Add(ex.Message)
        Catch ex As Exception
            _Errors.Add(ex.Message)
        Finally

            ' Outside a transaction conn was opened by PrepareAll and is closed here. Inside one,
            ' conn is Nothing and the shared _conn must stay open for later commands.
            If IsInTransaction() = False Then
                conn.Close()
                conn.Dispose()
            End If
            cmd.Dispose()
        End Try

        ' Any message in Errors, including ones carried over from earlier calls in the same
        ' transaction, triggers the error event.
        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return strRetVal

    End Function

    'SELECT QUERY
#Region "Add DataTable & DataSet return functions"
    Public Function xSQL_GetDataSet(ByVal vSQL As String) As DataSet

        ' Runs vSQL through a SqlDataAdapter into a DataSet whose table is named "tabledata". It
        ' returns that DataSet, or Nothing on any error, so callers must check for Nothing before
        ' reading Tables.
        Dim ds As DataSet
        Dim _retDs As DataSet = Nothing
        ds = New DataSet("tabledata")
        _Errors.Clear()

        Using conn As SqlConnection = New SqlConnection(_strConnection)
            Using cmd As SqlCommand = New SqlCommand(vSQL, conn)
                Using _Adapter As SqlDataAdapter = New SqlDataAdapter(cmd)

                    Try

                        ' The table is named explicitly here, so callers can use
                        ' ds.Tables("tabledata") as well as Tables(0).
                        _Adapter.Fill(ds, "tabledata")
                        conn.Open()
                        ' _retDs is assigned only after Fill succeeded, which keeps Nothing as the
                        ' failure signal.
                        _retDs = ds
                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try
                End Using
            End Using
        End Using
        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _retDs
    End Function

    Public Function xOLEDb_GetDataSet(ByVal vSQL As String) As DataSet

        ' OLE DB counterpart of xSQL_GetDataSet with the same "tabledata" table name and the same
        ' Nothing-on-error contract. It ignores Provider and any held transaction.
        Dim ds As DataSet
        Dim _retDs As DataSet = Nothing
        ds = New DataSet("tabledata")
        _Errors.Clear()

        Using conn As OleDbConnection = New OleDbConnection(_strConnection)
            Using cmd As OleDbCommand = New OleDbCommand(vSQL, conn)
                Using _Adapter As OleDbDataAdapter = New OleDbDataAdapter(cmd)

                    Try

                        _Adapter.Fill(ds, "tabledata")
                        conn.Open()
                        _retDs = ds
                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try
                End Using
            End Using
        End Using
        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _retDs
    End Function

    Public Function GetDataSet(ByVal vSQL As String) As DataSet
        ' Provider-neutral DataSet query that goes through PrepareAll, so it joins a held
        ' transaction. It returns the filled DataSet, or Nothing when Fill throws. It raises no
        ' success event; only failures produce an event, through GenerateErrorMessage.
        Dim ds As DataSet
        Dim _adapter As IDbDataAdapter = Nothing
        Dim _retDs As DataSet = Nothing

        Dim _SQL As String = ""
        Dim cmd As IDbCommand = Nothing
        Dim conn As IDbConnection = Nothing
        ds = New DataSet("tabledata")

        _adapter = ProviderFactory.GetAdapter(Provider)
        ' UseTransactionSupport keeps its default of True, so inside a transaction vSQL runs on
        ' _conn within _trans.
        PrepareAll(cmd, conn, vSQL, Data.CommandType.Text, Nothing)

        Try
            Using conn
                Using cmd
                    _adapter.SelectCommand = cmd
                    ' This Fill names no table, so the first table is called "Table" rather than
                    ' "tabledata" as in the x-variants.
                    _adapter.Fill(ds)
                    _retDs = ds
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            _Errors.Add(ex.Message)
        Catch ex As OleDb.OleDbException
            _Errors.Add(ex.Message)
        Catch ex As Exception
            _Errors.Add(ex.Message)
        Finally
            ' Closes only a connection this call opened; a held transaction's connection stays
            ' open.
            If IsInTransaction() = False Then
                conn.Close()
                conn.Dispose()
            End If
            cmd.Dispose()
        End Try

        If _Errors.Count > 0 Then GenerateErrorMessage()

        ' Nothing means failure, and the reason is in Errors.
        Return _retDs
    End Function


    ''' <summary>
    ''' SQL Server version of GetDataTable. It fills a DataSet and returns its first table, or
    ''' Nothing on error. The tmpDt created above is replaced by ds.Tables(0) and never filled
    ''' itself.
    ''' </summary>
    Private Function SQL_GetDataTable(ByVal vSQL As String) As DataTable
        ' This service function deals with SQL server provider.

        Dim _ret As DataTable = Nothing
        Dim ds As DataSet
        Dim tmpDt As DataTable
        Dim _SQL As String = ""

        _SQL = ""
        ds = New DataSet("tabledata")
        tmpDt = New DataTable("tabledata")

        Using conn As SqlConnection = New SqlConnection(_strConnection)

            Using cmd As SqlCommand = New SqlCommand(vSQL, conn)

                Using _Adapter As SqlDataAdapter = New SqlDataAdapter(cmd)

                    Try

                        _Adapter.Fill(ds, "tabledata")
                        conn.Open()
                        ' A batch that returns several result sets gives several tables; only the
                        ' first is returned.
                        tmpDt = ds.Tables(0)
                        _ret = tmpDt
                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try
                End Using
            End Using
        End Using
        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _ret
    End Function

    ''' <summary>
    ''' OLE DB version of the same routine. It returns ds.Tables(0) after a Fill into "tabledata",
    ''' or Nothing when anything throws.
    ''' </summary>
    Private Function OLEdb_GetDataTable(ByVal vSQL As String) As DataTable
        Dim _ret As DataTable = Nothing
        Dim ds As DataSet = New DataSet("tabledata")
        Dim tmpDt As DataTable

        Using conn As OleDbConnection = New OleDbConnection(_strConnection)

            Using cmd As OleDbCommand = New OleDbCommand(vSQL, conn)

                Using _Adapter As OleDbDataAdapter = New OleDbDataAdapter(cmd)

                    Try

                        _Adapter.Fill(ds, "tabledata")
                        conn.Open()
                        ' Only reached when Fill succeeded, so Tables(0) exists here.
                        tmpDt = ds.Tables(0)
                        _ret = tmpDt
                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try

                End Using
            End Using
        End Using

        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _ret

    End Function

    ''' <summary>
    ''' Provider-neutral single-table query that goes through PrepareAll, so it joins a held
    ''' transaction. It returns the first result table, or Nothing on error, and raises the success
    ''' event when the Fill succeeds.
    ''' </summary>
    Public Function GetDataTable(ByVal vSQL As String) As DataTable

        Dim ds As DataSet
        Dim _adapter As IDbDataAdapter = Nothing
        Dim _ret As DataTable = Nothing
        Dim _SQL As String = ""
        Dim cmd As IDbCommand = Nothing
        Dim conn As IDbConnection = Nothing
        Dim tmpDt As DataTable

        _SQL = ""
        ds = New DataSet("tabledata")
        tmpDt = New DataTable("tabledata")

        _adapter = ProviderFactory.GetAdapter(Provider)
        ' The command comes from PrepareAll with transaction support on; the adapter from the line
        ' above runs it.
        PrepareAll(cmd, conn, vSQL, Data.CommandType.Text, Nothing)

        Try
            Using conn
                Using cmd
                    _adapter.SelectCommand = cmd
                    _adapter.Fill(ds)
                    ' The first result set becomes the returned table. Further result sets from a
                    ' multi-statement vSQL are dropped.
                    tmpDt = ds.Tables(0)
                    _ret = tmpDt
                    RaiseEvent QueryFinishedSuccessfully()
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            _Errors.Add(ex.Message)
        Catch ex As OleDb.OleDbException
            _Errors.Add(ex.Message)
        Catch ex As Exception
            _Errors.Add(ex.Message)
        Finally
            ' Closing is skipped inside a transaction, where conn is Nothing and _conn must stay
            ' open.
            If IsInTransaction() = False Then
                conn.Close()
                conn.Dispose()
            End If
            cmd.Dispose()
        End Try

        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _ret
    End Function
#End Region

    'INSERT / UPDATE QUERY
    Private Function SQL_ExecuteQuery(ByVal vSQL As String) As Boolean

        ' Runs an INSERT on SQL Server and reads the new identity. It returns True only when that
        ' identity is above 0, and leaves it in PKID.
        Dim strQuery As String
        Dim _result As Boolean = False

        strQuery = vSQL
        ' InStr returns 0 when the text is absent, so the identity query is appended at most once.
        ' For example, "INSERT INTO T(a) VALUES(1)" becomes "INSERT INTO T(a) VALUES(1);SELECT
        ' SCOPE_IDENTITY()".
        If InStr(strQuery, ";SELECT SCOPE_IDENTITY()") = 0 Then strQuery += ";SELECT SCOPE_IDENTITY()"

        Using conn As SqlConnection = New SqlConnection(_strConnection)
            Using cmd As SqlCommand = New SqlCommand(strQuery, conn)

                Using _Adapter As SqlDataAdapter = New SqlDataAdapter(cmd)

                    Try

                        conn.Open()
                        ' ExecuteScalar returns the first column of the first row of the first
                        ' result set that has rows. After an INSERT that is the SCOPE_IDENTITY()
                        ' value, which CInt converts to the new key.
                        _PKID = CInt(cmd.ExecuteScalar)
                        ' An identity of 0 or below counts as failure, even when the statement
                        ' itself ran.
                        If _PKID > 0 Then

                            _result = True
                        End If
                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try

                End Using
            End Using
        End Using

        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _result

    End Function

    ''' <summary>
    ''' OLE DB version of SQL_ExecuteQuery. SCOPE_IDENTITY() is T-SQL, so the OLE DB source must be
    ''' SQL Server for the appended query to run.
    ''' </summary>
    Private Function OLEdb_ExecuteQuery(ByVal vSQL As String) As Boolean

        Dim strQuery As String
        Dim _result As Boolean = False

        strQuery = vSQL
        ' Same one-time append as in SQL_ExecuteQuery: an existing ";SELECT SCOPE_IDENTITY()" in
        ' vSQL stops a second copy.
        If InStr(strQuery, ";SELECT SCOPE_IDENTITY()") = 0 Then strQuery += ";SELECT SCOPE_IDENTITY()"

        Using conn As OleDbConnection = New OleDbConnection(_strConnection)

            Using cmd As OleDbCommand = New OleDbCommand(strQuery, conn)

                Using _Adapter As OleDbDataAdapter = New OleDbDataAdapter(cmd)

                    Try

                        conn.Open()
                        _PKID = CInt(cmd.ExecuteScalar)

                        If _PKID > 0 Then
                            _result = True
                        End If
                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try

                End Using
            End Using
        End Using

        If _Errors.Count > 0 Then GenerateErrorMessage()
        Return _result

    End Function

    'INSERT / UPDATE QUERY
    Public Function ExecuteQuery(ByVal vSQL As String) As Boolean

        ' Provider-neutral statement runner that records the new identity in PKID. It returns True
        ' whenever the statement and the identity query ran without throwing, whether or not a row
        ' was inserted.
        Dim _result As Boolean = False
        Dim strQuery As String = vSQL
        Dim _adapter As IDbDataAdapter = Nothing
        Dim ds As DataSet = New DataSet("tabledata")
        Dim tmpDt As DataTable = New DataTable("tabledata")
        Dim cmd As IDbCommand = Nothing
        Dim conn As IDbConnection = Nothing

        ' The identity query is appended unless vSQL already contains it, so an INSERT returns its
        ' new key through ExecuteScalar below.
        If InStr(strQuery, ";SELECT SCOPE_IDENTITY()") = 0 Then strQuery += ";SELECT SCOPE_IDENTITY()"

        _adapter = ProviderFactory.GetAdapter(Provider)
        ' The command text is the appended strQuery, so SCOPE_IDENTITY() runs in the same batch
        ' and scope as the INSERT. This is what makes it return that INSERT's key.
        PrepareAll(cmd, conn, strQuery, Data.CommandType.Text, Nothing)

        Try
            Using conn
                Using cmd

                    ' The scalar is the first column of the first row the batch returns. With the
                    ' appended query, that is the identity or DBNull.
                    Dim oIdentity As Object = cmd.ExecuteScalar
                    ' An UPDATE or DELETE creates no identity, so SCOPE_IDENTITY() gives NULL,
                    ' read here as DBNull. PKID then becomes 0 instead of the conversion throwing.
                    If IsDBNull(oIdentity) Then _PKID = 0 Else _PKID = CInt(oIdentity)
                    ' True means the batch ran. To check that an INSERT created a row, callers
                    ' test PKID > 0 instead.
                    _result = True

                    RaiseEvent QueryFinishedSuccessfully()
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            _Errors.Add(ex.Message)
        Catch ex As OleDb.OleDbException
            _Errors.Add(ex.Message)
        Catch ex As Exception
            _Errors.Add(ex.Message)
        Finally
            If IsInTransaction() = False Then
                conn.Close()
                conn.Dispose()
            End If
            cmd.Dispose()
        End Try

        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _result
    End Function

    ''' <summary>
    ''' SQL Server statement runner that stores the row count in RecordsAffected. It returns True
    ''' only when at least one row changed.
    ''' </summary>
    Private Function SQL_ExecuteNonQuery(ByVal vSQL As String) As Boolean

        Dim _result As Boolean = False

        Using conn As SqlConnection = New SqlConnection(_strConnection)

            Using cmd As SqlCommand = New SqlCommand(vSQL, conn)
                Using _Adapter As SqlDataAdapter = New SqlDataAdapter(cmd)

                    Try
                        conn.Open()
                        ' Reset first so that RecordsAffected reads 0 if ExecuteNonQuery throws.
                        _RecordsAffected = 0
                        _RecordsAffected = cmd.ExecuteNonQuery

                        ' ExecuteNonQuery returns the rows changed by INSERT, UPDATE or DELETE,
                        ' and -1 for other statements. Both 0 and -1 therefore give False without
                        ' any error.
                        If _RecordsAffected > 0 Then

                            _result = True
                            ' Returning from inside Try still runs the Finally block, so the
                            ' connection is closed before the value reaches the caller.
                            Return _result
                        End If

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try

                End Using
            End Using
        End Using

        If _Errors.Count > 0 Then GenerateErrorMessage()
        Return _result

    End Function

    ''' <summary>
    ''' OLE DB version of SQL_ExecuteNonQuery, with the same rule: True only for a positive row
    ''' count, and RecordsAffected reset to 0 before running.
    ''' </summary>
    Private Function OLEdb_ExecuteNonQuery(ByVal vSQL As String) As Boolean

        Dim _result As Boolean = False

        Using conn As OleDbConnection = New OleDbConnection(_strConnection)

            Using cmd As OleDbCommand = New OleDbCommand(vSQL, conn)

                Using _Adapter As OleDbDataAdapter = New OleDbDataAdapter(cmd)

                    Try
                        conn.Open()
                        _RecordsAffected = 0
                        _RecordsAffected = cmd.ExecuteNonQuery()

                        If _RecordsAffected > 0 Then

                            _result = True
                            Return _result
                        End If

                        RaiseEvent QueryFinishedSuccessfully()

                    Catch ex As SqlClient.SqlException
                        _Errors.Add(ex.Message)
                    Catch ex As OleDb.OleDbException
                        _Errors.Add(ex.Message)
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                    Finally
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End Try

                End Using
            End Using
        End Using

        If _Errors.Count > 0 Then GenerateErrorMessage()
        Return _result

    End Function

    'INSERT / UPDATE QUERY
    Public Function ExecuteNonQuery(ByVal vSQL As String) As Boolean

        ' Provider-neutral statement runner that goes through PrepareAll, so it joins a held
        ' transaction. It returns True only when RecordsAffected > 0 and raises no success event.
        Dim _result As Boolean = False
        Dim cmd As IDbCommand = Nothing
        Dim conn As IDbConnection = Nothing
        ' Transaction support stays at its default of True, so inside a transaction the statement
        ' runs on _conn within _trans.
        PrepareAll(cmd, conn, vSQL, Data.CommandType.Text, Nothing)

        Try
            Using conn
                Using cmd

                    ' Zeroed before execution so that a statement that throws leaves 0 rather than
                    ' a count from an earlier call.
                    _RecordsAffected = 0
                    _RecordsAffected = cmd.ExecuteNonQuery()

                    ' An UPDATE that matches no rows gives 0 and a DDL statement gives -1. Both
                    ' fall through to return False with Errors empty, which separates "nothing
                    ' changed" from "failed".
                    If _RecordsAffected > 0 Then

                        _result = True
                        ' The Finally block below runs before this return completes, so cleanup
                        ' happens on the success path too.
                        Return _result
                    End If
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            _Errors.Add(ex.Message)
        Catch ex As OleDb.OleDbException
            _Errors.Add(ex.Message)
        Catch ex As Exception
            _Errors.Add(ex.Message)
        Finally
            ' Inside a transaction conn is Nothing and the shared connection is left open; outside
            ' one, the connection PrepareAll opened is closed.
            If IsInTransaction() = False Then
                conn.Close()
                conn.Dispose()
            End If
            cmd.Dispose()
        End Try

        If _Errors.Count > 0 Then GenerateErrorMessage()

        Return _result
    End Function

#Region "BLOB FUNCTIONS"
    ''' <summary>
    ''' Copies one image column value to DestFilePath in chunks of BufferSize bytes. The first query
    ''' fetches the text pointer and total length as output parameters, and READTEXT then reads
    ''' successive slices at increasing offsets until the length is reached.
    ''' </summary>
    Private Sub SQL_ChunkBlob2File(ByVal DestFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        ' This service function deals with SQL server provider.

        Dim intPosition As Integer                ' Keep track of our position in the Text
        Dim Bytes() As Byte                  ' The Bytes to be written to the file
        Dim writer As FileStream                ' Stream we will use to write the file
        Dim lngBufferSize As Integer
        Dim tx As SqlDataReader

        lngBufferSize = BufferSize
        Using conn As SqlConnection = New SqlConnection(_strConnection)

            ' Assigning to @Pointer and @Length inside the SELECT returns TEXTPTR and DATALENGTH
            ' of the matching row through output parameters, without a result set. The table,
            ' column and key names are joined into the text as they are.
            Using cmd As SqlCommand = New SqlCommand("SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & "), @Length=DataLength(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = " & vPKID & "", conn)

                Try
                    Dim FirstByte As Integer = 0
                    Dim ParamPtr As SqlParameter
                    Dim ParamLength As SqlParameter
                    ' Both values are read only after ExecuteNonQuery, which is why their
                    ' Direction is Output.
                    ParamPtr = cmd.Parameters.Add("@Pointer", SqlDbType.VarBinary, COMMAND_TIMEOUT)
                    ParamPtr.Direction = ParameterDirection.Output
                    ParamLength = cmd.Parameters.Add("@Length", SqlDbType.Int)
                    ParamLength.Direction = ParameterDirection.Output


                    conn.Open()
                    cmd.ExecuteNonQuery()
                    ' When the pointer comes back as Nothing, the method returns before any file
                    ' is created.
                    If ParamPtr.Value Is Nothing Then
                        conn.Close()
                        Exit Sub
                    Else
                        ' READTEXT takes the pointer, a zero-based offset and a byte count, and
                        ' returns that slice as a single-column row. HOLDLOCK keeps the value
                        ' locked between reads.
                        Dim cmdTextImage As SqlCommand = New SqlCommand("READTEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Size HOLDLOCK", conn)
                        Dim ParamImagePtr As SqlParameter = cmdTextImage.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                        Dim ParamOffset As SqlParameter = cmdTextImage.Parameters.Add("@Offset", SqlDbType.Int)
                        Dim ParamSize As SqlParameter = cmdTextImage.Parameters.Add("@Size", SqlDbType.Int)
                        'Note: Connection must stay open whilst working with
                        '      a writetext or updatetext SQL command.

                        ' A FileStream is needed to read the TEXT/IMAGE data
                        ' from the database.
                        writer = New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)

                        ' Set our beginning position in the text field
                        ' so we can increment through the text.
                        intPosition = 0
                        ParamOffset.Value = intPosition

                        'Set the binary array size
                        ReDim Bytes(lngBufferSize - 1)

                        ' Enter the loop to keep reading from the database
                        ' and writing to the file until we get everything.
                        Do

                            ' Set parameters for the ReadText.
                            ' We will always get the text pointer value
                            ' directly from the database.
                            ParamImagePtr.Value = ParamPtr.Value

                            ' Depending if we are about to receive text
                            ' or an image, we must set the @Size parameter
                            ' depending on how many bytes we have left
                            ' to read.
                            If intPosition + lngBufferSize >= Convert.ToInt32(ParamLength.Value) Then
                                ' Worked example with length 10000 and buffer 4096. At offset 0
                                ' and 4096 the size is 4096. At offset 8192, 8192 + 4096 >= 10000,
                                ' so the size becomes 10000 - 8192 = 1808. The position then
                                ' reaches 10000 and the loop ends.
                                ParamSize.Value = Convert.ToInt32(ParamLength.Value) - intPosition
                            Else
                                ParamSize.Value = lngBufferSize
                            End If
                            ' The same command is reused on each pass; only the offset and size
                            ' parameters change.
                            tx = cmdTextImage.ExecuteReader(CommandBehavior.SingleResult)

                            ' Read the output data from the TEXT/IMAGE column.
                            tx.Read()


                            ' Read both Text/Images into their respective ByteArray/CharArray variables.
                            tx.GetBytes(FirstByte, 0, Bytes, 0, Convert.ToInt32(ParamSize.Value))
                            ' The reader must be closed before the next ExecuteReader, because the
                            ' connection allows one open reader at a time.
                            tx.Close()

                            ' Write the data we just grabbed to the file.
                            writer.Write(Bytes, 0, Convert.ToInt32(ParamSize.Value))

                            ' Increment our total position of how much we have read.
                            intPosition += Convert.ToInt32(ParamSize.Value)

                            ' Set the offset so our ReadText command can
                            ' start at the correct place.
                            ParamOffset.Value = intPosition
                            ' Re-loop until intPosition is >= the total
                            ' length of the TEXT/IMAGE column.
                        Loop While intPosition < Convert.ToInt32(ParamLength.Value)

                        ' We're finished writing the file, so clear the
                        ' reader object and close the stream.
                        If IsNothing(tx) = False Then
                            writer.Close()
                        End If
                        tx = Nothing

                        ' Cleanup
                        If IsNothing(writer) = False Then writer.Close()
                        writer = Nothing

                        ' Inside a transaction the connection is left open, as in the other
                        ' methods.
                        If IsInTransaction() = False Then
                            conn.Close()
                            conn.Dispose()
                        End If
                        cmd.Dispose()
                    End If

                Catch ex As SqlClient.SqlException
                    _Errors.Add(ex.Message)
                Catch ex As Exception
                    _Errors.Add(ex.Message)
                Finally
                    If IsNothing(writer) = False Then writer.Close()
                End Try

            End Using
        End Using


        If _Errors.Count > 0 Then GenerateErrorMessage()

    End Sub

    ''' <summary>
    ''' OLE DB version of SQL_ChunkBlob2File. It requires the table's key column to be named id,
    ''' because the row is matched on that name. It has no Try around the first query, so a failure
    ''' there propagates to the caller.
    ''' </summary>
    Private Sub OLEDb_ChunkBLOB2File(ByVal DestFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        Dim intPosition As Integer                ' Keep track of our position in the Text
        Dim Bytes() As Byte                  ' The Bytes to be written to the file
        Dim writer As FileStream                ' Stream we will use to write the file
        Dim lngBufferSize As Integer
        Dim FirstByte As Integer = 0
        lngBufferSize = BufferSize

        Dim conn As OleDbConnection = New OleDbConnection(_strConnection)

        ' OLE DB binds ? placeholders by position, not name, so the two output parameters must be
        ' added in this order: pointer first, then length.
        Dim cmd As OleDbCommand = New OleDbCommand("SELECT ?=TEXTPTR(" & DatabaseImageFieldName & "), ?=DataLength(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE id=" & vPKID, conn)

        Dim ParamPtr As OleDbParameter = cmd.Parameters.Add("@Pointer", OleDbType.VarBinary, COMMAND_TIMEOUT)
        ParamPtr.Direction = ParameterDirection.Output
        Dim ParamLength As OleDbParameter = cmd.Parameters.Add("@Length", OleDbType.Integer)
        ParamLength.Direction = ParameterDirection.Output

        conn.Open()
        cmd.ExecuteNonQuery()
        ' A NULL column gives a DBNull pointer. In that case only the connection is closed, and no
        ' file is created.
        If ParamPtr.Value Is DBNull.Value Then
            conn.Close()
        Else

            ' Again positional: the pointer, offset and size parameters below must be added in the
            ' same order as the three ? marks.
            Dim cmdTextImage As OleDbCommand = New OleDbCommand("READTEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " ? ? ? HOLDLOCK", conn)

            Dim ParamImagePtr As OleDbParameter = cmdTextImage.Parameters.Add("@Pointer", OleDbType.Binary, 16)
            Dim ParamOffset As OleDbParameter = cmdTextImage.Parameters.Add("@Offset", OleDbType.Integer)
            Dim ParamSize As OleDbParameter = cmdTextImage.Parameters.Add("@Size", OleDbType.Integer)

            'Note: Connection must stay open whilst working with
            '      a writetext or updatetext SQL command.
            ' A FileStream is needed to read the TEXT/IMAGE data
            ' from the database.
            writer = New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)

            ' Set our beginning position in the text field
            ' so we can increment through the text.
            intPosition = 0
            ParamOffset.Value = intPosition

            'Set the binary array size
            ReDim Bytes(lngBufferSize - 1)

            Try
                ' Enter the loop to keep reading from the database
                ' and writing to the file until we get everything.
                Do

                    ' Set parameters for the ReadText.
                    ' We will always get the text pointer value
                    ' directly from the database.
                    ParamImagePtr.Value = ParamPtr.Value

                    ' Depending if we are about to receive text
                    ' or an image, we must set the @Size parameter
                    ' depending on how many bytes we have left
                    ' to read.
                    If intPosition + lngBufferSize >= ParamLength.Value Then
                        ' Same slicing rule as in the SQL version: the last pass reads only the
                        ' remaining bytes. For example, 5000 bytes with a buffer of 2048 read
                        ' 2048, 2048 and then 904.
                        ParamSize.Value = ParamLength.Value - intPosition
                    Else
                        ParamSize.Value = lngBufferSize
                    End If

                    Dim tx As OleDbDataReader
                    tx = cmdTextImage.ExecuteReader(CommandBehavior.SingleResult)

                    ' Read the output data from the TEXT/IMAGE column.
                    tx.Read()

                    ' Read both Text/Images into their respective ByteArray/CharArray variables.
                    tx.GetBytes(FirstByte, 0, Bytes, 0, CInt(ParamSize.Value))

                    ' Closed before the next pass, because the connection supports only one open
                    ' reader.
                    tx.Close()

                    ' Write the data we just grabbed to the file.
                    writer.Write(Bytes, 0, CInt(ParamSize.Value))

                    ' Increment our total position of how much we have read.
                    intPosition = CInt(intPosition + ParamSize.Value)

                    ' Set the offset so our ReadText command can
                    ' start at the correct place.
                    ParamOffset.Value = intPosition
                    ' Re-loop until intPosition is >= the total
                    ' length of the TEXT/IMAGE column.
                Loop While intPosition < ParamLength.Value

            Catch ex As OleDb.OleDbException
                _Errors.Add(ex.Message)
            Catch ex As Exception
                _Errors.Add(ex.Message)
            End Try

            ' Errors from the loop were caught above, so the file and connection are still closed
            ' here after a failed read.
            writer.Close()

            If IsInTransaction() = False Then
                conn.Close()
                conn.Dispose()
            End If

            cmd.Dispose()
            cmdTextImage.Dispose()

            If _Errors.Count > 0 Then GenerateErrorMessage()

        End If

    End Sub

    ''' <summary>
    ''' Writes a file into an image column in chunks. It first sets the column to a one-byte 0x0 so
    ''' the row has a text pointer, then sends BufferSize-sized pieces with UPDATETEXT at increasing
    ''' offsets.
    ''' </summary>
    Private Sub SQL_ChunkFile2DbBlob(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        ' This service function deals with SQL server provider.

        Dim bytes() As Byte
        Dim reader As BinaryReader
        Dim lngBufSize As Integer
        Dim stream As FileStream = Nothing
        Using conn As SqlConnection = New SqlConnection(_strConnection)

            ' The UPDATE matches on a column named id, while the pointer SELECT uses
            ' PrimaryKeyFieldName, so both must name the same row. SET NOCOUNT ON suppresses the
            ' row-count message from the UPDATE.
            Using cmd As SqlCommand = New SqlCommand("SET NOCOUNT ON;" & "UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 " & "WHERE id=" & vPKID & ";" & "SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = " & vPKID & "", conn)

                Try
                    lngBufSize = BufferSize

                    ' TEXTPTR comes back through this output parameter and is copied into the
                    ' UPDATETEXT pointer on every pass.
                    Dim ParamPtr As SqlParameter = cmd.Parameters.Add("@Pointer", SqlDbType.VarBinary, COMMAND_TIMEOUT)

                    ParamPtr.Direction = ParameterDirection.Output

                    conn.Open()
                    cmd.ExecuteNonQuery()

                    ' The UPDATETEXT arguments are: column, pointer, insert offset, number of
                    ' existing bytes to delete, and the data. WITH LOG records the change in the
                    ' transaction log.
                    Dim cmdWriteText As SqlCommand = New SqlCommand("UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Delete WITH LOG @Bytes", conn)

                    Dim ParamImagePtr As SqlParameter = cmdWriteText.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                    Dim ParamOffset As SqlParameter = cmdWriteText.Parameters.Add("@Offset", SqlDbType.Int)
                    Dim ParamDelete As SqlParameter = cmdWriteText.Parameters.Add("@Delete", SqlDbType.Int)
                    Dim ParamBytes As SqlParameter
                    ' The first chunk deletes 1 byte at offset 0, replacing the 0x0 placeholder.
                    ' Later chunks delete nothing and append.
                    ParamDelete.Value = 1

                    ' The parameter size equals the buffer, and ReadBytes never returns more than
                    ' that, so every chunk fits.
                    ParamBytes = cmdWriteText.Parameters.Add("@Bytes", SqlDbType.Binary, lngBufSize)

                    stream = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)

                    reader = New BinaryReader(stream)

                    Dim intPosition As Integer = 0
                    ParamOffset.Value = intPosition

                    ' Read the first chunk of the file.
                    bytes = reader.ReadBytes(lngBufSize)

                    ' ReadBytes returns a shorter array at the end of the file and an empty one
                    ' after it, which ends the loop. An empty file skips the loop and leaves the
                    ' column as the single 0x0 byte.
                    While bytes.Length > 0

                        ' Set the text pointer into the parameter
                        ParamImagePtr.Value = ParamPtr.Value

                        ' Set the byte array into the parameter
                        ParamBytes.Value = bytes

                        ' Write the chunk
                        cmdWriteText.ExecuteNonQuery()

                        ' Set the Delete parameter to 0 so we don't delete the
                        ' bytes we just wrote.
                        ParamDelete.Value = 0
                        ' Worked example with a 10000-byte file and a 4096-byte buffer. The writes
                        ' start at offsets 0, 4096 and 8192 with 4096, 4096 and 1808 bytes,
                        ' leaving the column exactly 10000 bytes long.
                        intPosition += bytes.Length

                        ' Set to the offset for the WriteText command
                        ParamOffset.Value = intPosition

                        ' Read in the next portion of text
                        bytes = reader.ReadBytes(lngBufSize)
                    End While


                    ' Closing the FileStream also ends the reader's use of it, and the Finally
                    ' block closes it again safely.
                    If IsNothing(reader) = False Then stream.Close()
                    reader = Nothing

                    If IsNothing(stream) = False Then stream.Close()
                    stream = Nothing

                    If IsInTransaction() = False Then
                        conn.Close()
                        conn.Dispose()
                    End If

                    cmd.Dispose()

                Catch ex As SqlClient.SqlException
                    _Errors.Add(ex.Message)
                Catch ex As Exception
                    _Errors.Add(ex.Message)
                Finally
                    If IsNothing(stream) = False Then stream.Close()
                End Try
            End Using
        End Using


        If _Errors.Count > 0 Then GenerateErrorMessage()

    End Sub


    ''' <summary>
    ''' OLE DB file-to-blob copy using the same placeholder-then-UPDATETEXT scheme. Both statements
    ''' match the row on a column named id, so PrimaryKeyFieldName is not used here.
    ''' </summary>
    Private Sub OLEDb_ChunkFile2DbBLOBORG(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        Dim _strSQL As String = ""

        Dim bytes() As Byte
        Dim reader As BinaryReader
        Dim lngBufSize As Integer
        lngBufSize = BufferSize

        ' Writing 0x0 first ensures the value is not NULL, so TEXTPTR in the next statement
        ' returns a usable pointer.
        _strSQL = "SET NOCOUNT ON;" & "UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 " & "WHERE id=" & vPKID & ";"
        ' The single ? receives TEXTPTR through the output parameter added below.
        _strSQL = _strSQL & "SELECT ?=TEXTPTR(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE id=" & vPKID & ";"

        Dim conn As OleDbConnection = New OleDbConnection(_strConnection)

        Dim cmd As OleDbCommand = New OleDbCommand(_strSQL, conn)

        ' The only parameter of the first command, bound to the single ? by position.
        Dim ParamPtr As OleDbParameter = cmd.Parameters.Add("@Pointer", OleDbType.VarBinary, COMMAND_TIMEOUT)
        ParamPtr.Direction = ParameterDirection.Output
        conn.Open()
        cmd.ExecuteNonQuery()

        ' Four ? marks bound by position: pointer, offset, delete count and data, in the order
        ' they are added below.
        Dim cmdWriteText As OleDbCommand = New OleDbCommand("UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " ? ? ? WITH LOG ?", conn)
        ' UPDATETEXT(TABLE.FIELD, @pointer, @offset, @delete, WITH LOG | NO_LOG, )

        Dim ParamImagePtr As OleDbParameter = cmdWriteText.Parameters.Add("@Pointer", OleDbType.Binary, 16)
        Dim ParamOffset As OleDbParameter = cmdWriteText.Parameters.Add("@Offset", OleDbType.Integer)
        Dim ParamDelete As OleDbParameter = cmdWriteText.Parameters.Add("@Delete", OleDbType.Integer)
        Dim ParamBytes As OleDbParameter

        ' 1 on the first write removes the placeholder byte. It is set to 0 after the first chunk
        ' so that later chunks only append.
        ParamDelete.Value = 1
        ParamBytes = cmdWriteText.Parameters.Add("@Bytes", OleDbType.Binary, lngBufSize)

        Dim stream As FileStream = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)

        reader = New BinaryReader(stream)

        Dim intPosition As Integer = 0
        ParamOffset.Value = intPosition

        Try
            ' Read the first chunk of the file.
            bytes = reader.ReadBytes(lngBufSize)

            While bytes.Length > 0

                ' Set the text pointer into the parameter
                ParamImagePtr.Value = ParamPtr.Value

                ' Set the byte array into the parameter
                ParamBytes.Value = bytes

                ' Write the chunk

                cmdWriteText.ExecuteNonQuery()

                ' Set the Delete parameter to 0 so we don't delete the
                ' bytes we just wrote.
                ParamDelete.Value = 0

                intPosition = intPosition + bytes.Length

                ' Set to the offset for the WriteText command
                ParamOffset.Value = intPosition

                ' Read in the next portion of text
                bytes = reader.ReadBytes(lngBufSize)

            End While

        Catch ex As SqlClient.SqlException
            _Errors.Add(ex.Message)
        Catch ex As Exception
            _Errors.Add(ex.Message)
        End Try

        reader.Close()
        stream.Close()
        If IsInTransaction() = False Then
            conn.Close()
            conn.Dispose()
        End If

        cmd.Dispose()
        cmdWriteText.Dispose()

        If _Errors.Count > 0 Then GenerateErrorMessage()
    End Sub
    'BLOB
    Private Sub OLEDb_ChunkFile2DbBLOB(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        ' Same OLE DB file-to-blob copy as the method above. It opens the source file before the
        ' connection and attaches the held transaction, if any, to the UPDATETEXT command.
        Dim _strSQL As String = ""
        Dim bytes() As Byte
        Dim lngBufferSize As Integer

        lngBufferSize = BufferSize

        ' Opened with FileMode.Open, so a missing file throws here, before any database work and
        ' outside the Try block.
        Dim stream As FileStream = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)
        Dim Reader2 As BinaryReader

        Reader2 = New BinaryReader(stream)

        Dim conn As OleDbConnection = New OleDbConnection(_strConnection)

        _strSQL = "SET NOCOUNT ON;" & "UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 " & "WHERE id=" & vPKID & ";"
        _strSQL = _strSQL & "SELECT ?=TEXTPTR(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE id=" & vPKID & ";"

        Dim cmd As OleDbCommand = New OleDbCommand(_strSQL, conn)

        Dim ParamPtr As OleDbParameter = cmd.Parameters.Add("@Pointer", OleDbType.VarBinary, COMMAND_TIMEOUT)
        ParamPtr.Direction = ParameterDirection.Output
        conn.Open()
        cmd.ExecuteNonQuery()

        Dim cmdWriteText As OleDbCommand = New OleDbCommand("UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " ? ? ? WITH LOG ?", conn)
        ' UPDATETEXT(TABLE.FIELD, @pointer, @offset, @delete, WITH LOG | NO_LOG, )

        Dim ParamImagePtr As OleDbParameter = cmdWriteText.Parameters.Add("@Pointer", OleDbType.Binary, 16)
        Dim ParamOffset As OleDbParameter = cmdWriteText.Parameters.Add("@Offset", OleDbType.Integer)
        Dim ParamDelete As OleDbParameter = cmdWriteText.Parameters.Add("@Delete", OleDbType.Integer)
        Dim ParamBytes As OleDbParameter
        ParamDelete.Value = 1
        ParamBytes = cmdWriteText.Parameters.Add("@Bytes", OleDbType.Binary, lngBufferSize)

        Dim intPosition As Integer = 0
        ParamOffset.Value = intPosition

        ' _trans is Nothing when no transaction is held, which leaves the command in autocommit
        ' mode.
        cmdWriteText.Transaction = _trans

        Try
            ' Read the first chunk of the file.
            bytes = Reader2.ReadBytes(lngBufferSize)

            While bytes.Length > 0

                ' Set the text pointer into the parameter
                ParamImagePtr.Value = ParamPtr.Value

                ' Set the byte array into the parameter
                ParamBytes.Value = bytes

                ' Write the chunk
                cmdWriteText.ExecuteNonQuery()

                ' Set the Delete parameter to 0 so we don't delete the
                ' bytes we just wrote.
                ParamDelete.Value = 0
                intPosition = intPosition + bytes.Length
                ' Set to the offset for the WriteText command
                ParamOffset.Value = intPosition
                ' Read in the next portion of text
                bytes = Reader2.ReadBytes(lngBufferSize)
            End While

        Catch ex As SqlClient.SqlException
            _Errors.Add(ex.Message)
        Catch ex As Exception
            _Errors.Add(ex.Message)
        End Try

        Reader2.Close()
        stream.Close()
        If IsInTransaction() = False Then
            conn.Close()
            conn.Dispose()
        End If
        cmdWriteText.Dispose()

        If _Errors.Count > 0 Then GenerateErrorMessage()

    End Sub


    ''' <summary>
    ''' Sends the file to the column with a plain UPDATE, one chunk per execution. Each execution
    ''' assigns the whole column, so after the loop the column holds the last chunk read rather than
    ''' the joined file.
    ''' </summary>
    Private Sub DONTUSE_ChunkFile2SqlBlob(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        Dim strSQL As String
        Dim cmd As OleDbCommand
        Dim conn As OleDbConnection
        Dim lngBufferSize As Integer
        Dim lngSize As Long = 0
        Dim lngByteRead As Long = 0

        lngBufferSize = BufferSize

        conn = New OleDbConnection(_strConnection)

        ' The single ? is filled with the current chunk through the @Bytes parameter, and the row
        ' is matched on a column named id.
        strSQL = "Update " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = ? " & "WHERE id = " & vPKID
        Dim stream As New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)

        cmd = New OleDbCommand(strSQL, conn)
        Try

            conn.Open()

            ' Allocate Byte Array
            Dim myData(lngBufferSize) As Byte

            Dim Param As OleDbParameter = cmd.Parameters.Add("@Bytes", OleDbType.Binary, lngBufferSize)
            Dim reader As New BinaryReader(stream)

            Dim intPosition As Integer = 0

            ' Read the first chunk of the file.
            Dim bytes() As Byte
            bytes = reader.ReadBytes(lngBufferSize)


            ' The loop ends when ReadBytes returns an empty array at the end of the file, so an
            ' empty file causes no UPDATE at all.
            While bytes.Length > 0

                ' Set the byte array into the parameter
                Param.Value = bytes

                ' Write the chunk
                cmd.ExecuteNonQuery()

                intPosition += bytes.Length

                ' Read in the next portion of text
                bytes = reader.ReadBytes(lngBufferSize)

            End While

        Catch ex As OleDb.OleDbException

            _Errors.Add(ex.Message)

        End Try

        ' Clear resources
        If Not stream Is Nothing Then
            stream.Dispose()
            stream = Nothing
        End If

        ' The State check avoids closing a connection that failed to open; Dispose is called
        ' either way.
        If Not conn Is Nothing Then
            If Not conn.State = ConnectionState.Closed Then
                conn.Close()
            End If
            conn.Dispose()
            conn = Nothing
        End If

        If Not cmd Is Nothing Then
            cmd.Dispose()
            cmd = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Reads the whole image column in one pass with a data reader and writes it to DestFilePath.
    ''' OLE DB exceptions are shown in a message box instead of being added to Errors.
    ''' </summary>
    Private Sub DONTUSE_SqlChunkBlob2File(ByVal DestFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        Dim cmd As OleDbCommand
        Dim conn As OleDbConnection
        Dim strSQL As String

        ' Matches the row on a column named id and reads the column as a normal result set,
        ' without READTEXT.
        strSQL = "SELECT " & DatabaseImageFieldName & " FROM " & DatabaseTableName & " WHERE id=" & vPKID

        conn = New OleDbConnection(_strConnection)
        cmd = New OleDbCommand(strSQL, conn)

        ' Writes BLOB to file system and reads BLOB from Database to Byte Array
        Dim stream As New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)

        Try
            Dim intCol As Integer = 0

            conn.Open()
            ' Read Byte 
            Dim reader As OleDb.OleDbDataReader
            reader = cmd.ExecuteReader
            ' Read moves to the first row. With no matching row, the GetBytes call below throws,
            ' and that exception is not an OleDbException.
            reader.Read()

            ' Create byte array to hold image
            Dim bytes(reader.GetBytes(intCol, 0, Nothing, 0, Integer.MaxValue) - 1) As Byte

            ' Pass the array to the column
            reader.GetBytes(intCol, 0, bytes, 0, bytes.Length)

            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If

            ' Write bytes to file system
            stream.Write(bytes, 0, bytes.Length)

            stream.Close()
        Catch ex As OleDb.OleDbException

            MessageBox.Show(ex.Message)

        End Try

        ' Clear resources
        If Not stream Is Nothing Then
            stream.Dispose()
            stream = Nothing
        End If

        ' Runs after both success and caught failure, so the connection is released either way.
        If Not conn Is Nothing Then
            If Not conn.State = ConnectionState.Closed Then
                conn.Close()
            End If
            conn.Dispose()
            conn = Nothing
        End If

        If Not cmd Is Nothing Then
            cmd.Dispose()
            cmd = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Routes a file-to-blob copy by Provider: OLEDB goes to OLEChunkFile2BLOB and SQLClient to
    ''' ChunkFile2SqlBlob. Any other Provider value does nothing.
    ''' </summary>
    Public Sub ChunkFile2BLOB(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)
        If _provider = EnumProviders.OLEDB Then
            OLEChunkFile2BLOB(SourceFilePath, vPKID, PrimaryKeyFieldName, DatabaseTableName, DatabaseImageFieldName, BufferSize)
        ElseIf _provider = EnumProviders.SQLClient Then
            ChunkFile2SqlBlob(SourceFilePath, vPKID, PrimaryKeyFieldName, DatabaseTableName, DatabaseImageFieldName, BufferSize)
        End If
    End Sub
    ''' <summary>
    ''' Routes a blob-to-file copy by Provider: OLEDB goes to OLEChunkBLOB2File and SQLClient to
    ''' SqlChunkBlob2File. Any other value does nothing.
    ''' </summary>
    Public Sub ChunkBLOB2File(ByVal DestFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)
        If _provider = EnumProviders.OLEDB Then
            OLEChunkBLOB2File(DestFilePath, vPKID, PrimaryKeyFieldName, DatabaseTableName, DatabaseImageFieldName, BufferSize)
        ElseIf _provider = EnumProviders.SQLClient Then
            SqlChunkBlob2File(DestFilePath, vPKID, PrimaryKeyFieldName, DatabaseTableName, DatabaseImageFieldName, BufferSize)
        End If
    End Sub

    ''' <summary>
    ''' OLE DB file-to-blob copy built on PrepareAll. The pointer query runs on its own connection;
    ''' the UPDATETEXT chunks run on a connection or transaction from PrepareAll. There is no Try
    ''' block, so errors propagate to the caller instead of reaching Errors.
    ''' </summary>
    Private Sub OLEChunkFile2BLOB(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)
        'Select with TEXTPTR returns the pointer to a Text or Image column
        Dim bytes() As Byte
        Dim reader As BinaryReader
        Dim lngBufferSize As Integer = BufferSize
        Dim strSQL As String = ""
        Dim cmdTextPtr As IDbCommand = Nothing
        Dim cmdUpdate As IDbCommand = Nothing
        Dim conn As IDbConnection = Nothing

        ' Resets the column to 0x0 and selects its text pointer in one batch, matching the row on
        ' PrimaryKeyFieldName in both statements.
        strSQL = "SET NOCOUNT ON;" & "UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 " & "WHERE " & PrimaryKeyFieldName & "=" & vPKID & ";" & "SELECT ?=TEXTPTR(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & "=" & vPKID

        ' UseTransactionSupport = False forces a freshly opened connection even while a
        ' transaction is held. It also clears Errors.
        PrepareAll(cmdTextPtr, conn, strSQL, CommandType.Text, Nothing, False)

        Dim ParamPtr As New OleDbParameter
        ParamPtr.ParameterName = "@Pointer"
        ParamPtr.OleDbType = OleDbType.VarBinary
        ParamPtr.Size = COMMAND_TIMEOUT
        ParamPtr.Direction = ParameterDirection.Output
        ' OleDbParameter objects are added to an IDbCommand. This works because the dispatcher
        ' only calls this method when Provider is OLEDB, so the command is an OleDbCommand.
        cmdTextPtr.Parameters.Add(ParamPtr)
        cmdTextPtr.ExecuteNonQuery()
        ' The pointer value was already copied into ParamPtr by ExecuteNonQuery, so it stays
        ' usable after the command and its connection are disposed.
        cmdTextPtr.Dispose()
        conn.Dispose()

        'create update command with updatetext
        strSQL = "UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " ? ? ? WITH LOG ?"
        ' With transaction support on, the update joins _trans on _conn when one is held;
        ' otherwise PrepareAll opens a new connection.
        PrepareAll(cmdUpdate, conn, strSQL, CommandType.Text, Nothing, True)

        Dim ParamImagePtr As New OleDbParameter
        ParamImagePtr.ParameterName = "@Pointer"
        ParamImagePtr.OleDbType = OleDbType.VarBinary
        ParamImagePtr.Size = 16
        cmdUpdate.Parameters.Add(ParamImagePtr)

        Dim ParamOffset As New OleDbParameter
        ParamOffset.ParameterName = "@Offset"
        ParamOffset.OleDbType = OleDbType.Integer
        cmdUpdate.Parameters.Add(ParamOffset)

        Dim ParamDelete As New OleDbParameter
        ParamDelete.ParameterName = "@Delete"
        ParamDelete.OleDbType = OleDbType.Integer
        ParamDelete.Value = 1
        cmdUpdate.Parameters.Add(ParamDelete)

        Dim ParamBytes As New OleDbParameter
        ParamBytes.ParameterName = "@Bytes"
        ParamBytes.OleDbType = OleDbType.Binary
        ' Holds the buffer size only until the loop sets it to each chunk's bytes, so the first
        ' execution already sends file data.
        ParamBytes.Value = lngBufferSize
        cmdUpdate.Parameters.Add(ParamBytes)

        Dim stream As New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)
        reader = New BinaryReader(stream)
        Dim intPosition As Integer = 0
        ParamOffset.Value = intPosition

        ' PrepareAll already assigns _trans in transaction mode; outside a transaction this sets
        ' Nothing.
        cmdUpdate.Transaction = _trans

        bytes = reader.ReadBytes(lngBufferSize)

        ' Same placeholder scheme as the other writers: delete 1 byte on the first chunk, then
        ' append at the running offset until ReadBytes returns an empty array.
        Do While bytes.Length > 0
            ' Set the text pointer into the parameter
            ParamImagePtr.Value = ParamPtr.Value

            ' Set the byte array into the parameter
            ParamBytes.Value = bytes

            ' Write the chunk
            cmdUpdate.ExecuteNonQuery()

            ' Set the Delete parameter to 0 so we don't delete the
            ' bytes we just wrote.
            ParamDelete.Value = 0
            intPosition = intPosition + bytes.Length
            ' Set to the offset for the WriteText command
            ParamOffset.Value = intPosition
            ' Read in the next portion of text
            bytes = reader.ReadBytes(lngBufferSize)
        Loop
        reader.Close()
        stream.Close()
        cmdUpdate.Dispose()
        ' Inside a transaction the connection is the shared one and stays open.
        If IsInTransaction() = False Then
            conn.Close()
            conn.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' OLE DB blob-to-file copy built on PrepareAll. It reads the pointer and length, then pulls
    ''' READTEXT slices of BufferSize bytes into DestFilePath. It requires Provider to be OLEDB,
    ''' because the parameters and reader are OLE DB types.
    ''' </summary>
    Private Sub OLEChunkBLOB2File(ByVal DestFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)
        Dim intPosition As Integer = 0                ' Keep track of our position in the Text
        Dim Bytes() As Byte                  ' The Bytes to be written to the file
        Dim lngBufferSize As Integer = BufferSize
        Dim cmdTextPtr As IDbCommand = Nothing
        Dim cmdTextImage As IDbCommand = Nothing
        Dim conn As IDbConnection = Nothing
        Dim strSQL As String

        ' Two ? output placeholders, bound by position to the pointer parameter and then the
        ' length parameter.
        strSQL = "SELECT ?=TEXTPTR(" & DatabaseImageFieldName & "), ?=DataLength(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & "=" & vPKID

        ' Joins a held transaction. Otherwise PrepareAll opens a new connection and clears Errors.
        PrepareAll(cmdTextPtr, conn, strSQL, CommandType.Text, Nothing)

        Dim ParamPtr As New OleDbParameter
        ParamPtr.ParameterName = "@Pointer"
        ParamPtr.OleDbType = OleDbType.VarBinary
        ParamPtr.Size = COMMAND_TIMEOUT
        ParamPtr.Direction = ParameterDirection.Output
        cmdTextPtr.Parameters.Add(ParamPtr)

        Dim ParamLength As New OleDbParameter
        ParamLength.ParameterName = "@Length"
        ParamLength.OleDbType = OleDbType.Integer
        ParamLength.Direction = ParameterDirection.Output
        cmdTextPtr.Parameters.Add(ParamLength)


        ' Fills ParamPtr and ParamLength, which are read after the command and connection are
        ' disposed.
        cmdTextPtr.ExecuteNonQuery()
        cmdTextPtr.Dispose()
        ' Inside a transaction conn is Nothing, so it is only disposed when PrepareAll created it.
        If IsInTransaction() = False Then conn.Dispose()

        ' A DBNull pointer means the column is NULL, and the method ends without creating a file.
        If ParamPtr.Value Is DBNull.Value Then

        Else

            ' The second PrepareAll call opens another connection outside a transaction, because
            ' the first one was disposed above.
            strSQL = "READTEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " ? ? ? HOLDLOCK"
            PrepareAll(cmdTextImage, conn, strSQL, CommandType.Text, Nothing)
            cmdTextImage.Transaction = _trans

            Dim ParamImagePtr As New OleDbParameter
            ParamImagePtr.ParameterName = "@Pointer"
            ParamImagePtr.OleDbType = OleDbType.Binary
            ParamImagePtr.Size = 16
            cmdTextImage.Parameters.Add(ParamImagePtr)

            Dim ParamOffset As New OleDbParameter
            ParamOffset.ParameterName = "@Offset"
            ParamOffset.OleDbType = OleDbType.Integer
            cmdTextImage.Parameters.Add(ParamOffset)

            Dim ParamSize As New OleDbParameter
            ParamSize.ParameterName = "@Size"
            ParamSize.OleDbType = OleDbType.Integer
            cmdTextImage.Parameters.Add(ParamSize)

            'Note: Connection must stay open whilst working with
            '      a writetext or updatetext SQL command.

            ' A FileStream is needed to read the TEXT/IMAGE data
            ' from the database.
            Dim writer As New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)

            ' Set our beginning position in the text field
            ' so we can increment through the text.
            intPosition = 0
            ParamOffset.Value = intPosition

            'Set the binary array size
            ReDim Bytes(lngBufferSize - 1)

            ' Enter the loop to keep reading from the database
            ' and writing to the file until we get everything.
            Do

                ' Set parameters for the ReadText.
                ' We will always get the text pointer value
                ' directly from the database.
                ParamImagePtr.Value = ParamPtr.Value

                ' Depending if we are about to receive text
                ' or an image, we must set the @Size parameter
                ' depending on how many bytes we have left
                ' to read.
                If intPosition + lngBufferSize >= ParamLength.Value Then
                    ' Same slicing as in the SQL readers: full buffers until fewer than BufferSize
                    ' bytes remain, then exactly the remainder.
                    ParamSize.Value = ParamLength.Value - intPosition
                Else
                    ParamSize.Value = lngBufferSize
                End If

                Dim tx As OleDbDataReader
                ' The IDataReader returned is assigned to an OleDbDataReader variable, which holds
                ' because the command is an OleDbCommand.
                tx = cmdTextImage.ExecuteReader(CommandBehavior.SingleResult)

                ' Read the output data from the TEXT/IMAGE column.
                tx.Read()


                ' Read both Text/Images into their respective ByteArray/CharArray variables.
                tx.GetBytes(0, 0, Bytes, 0, CInt(ParamSize.Value))
                tx.Close()

                ' Write the data we just grabbed to the file.
                writer.Write(Bytes, 0, CInt(ParamSize.Value))

                ' Increment our total position of how much we have read.
                intPosition = CInt(intPosition + ParamSize.Value)


                ' Set the offset so our ReadText command can
                ' start at the correct place.
                ParamOffset.Value = intPosition
                ' Re-loop until intPosition is >= the total
                ' length of the TEXT/IMAGE column.
            Loop While intPosition < ParamLength.Value

            ' We're finished writing the file, so clear the
            ' reader object and close the stream.
            writer.Close()
            cmdTextImage.Dispose()
            ' Closes the second connection unless it is the shared transaction connection.
            If IsInTransaction() = False Then
                conn.Close()
                conn.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Public SQL Server blob-to-file copy. It reads the pointer and length, then uses READTEXT in
    ''' BufferSize slices, matching the row on PrimaryKeyFieldName. Only SqlException is caught into
    ''' Errors; other exceptions, such as file errors, reach the caller after the Finally block
    ''' closes the writer.
    ''' </summary>
    Public Sub SqlChunkBlob2File(ByVal DestFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        Dim intPosition As Integer     ' Keep track of our position in the Text
        Dim Bytes() As Byte                  ' The Bytes to be written to the file
        Dim writer As FileStream                ' Stream we will use to write the file
        Dim lngBufferSize As Integer
        Dim tx As SqlDataReader
        lngBufferSize = BufferSize

        Using conn As SqlConnection = New SqlConnection(_strConnection)

            ' Output parameters receive TEXTPTR and DATALENGTH for the single row whose key equals
            ' vPKID.
            Using cmd As SqlCommand = New SqlCommand("SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & "), @Length=DataLength(" & DatabaseImageFieldName & ")" & " FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = " & vPKID & "", conn)
                Try
                    Dim FirstByte As Integer = 0
                    Dim ParamPtr As SqlParameter
                    Dim ParamLength As SqlParameter
                    ParamPtr = cmd.Parameters.Add("@Pointer", SqlDbType.VarBinary, COMMAND_TIMEOUT)
                    ParamPtr.Direction = ParameterDirection.Output
                    ParamLength = cmd.Parameters.Add("@Length", SqlDbType.Int)
                    ParamLength.Direction = ParameterDirection.Output


                    conn.Open()
                    cmd.ExecuteNonQuery()
                    ' Both Nothing and DBNull count as "no value", so a NULL column ends the
                    ' method with no file.
                    If ParamPtr.Value Is Nothing OrElse ParamPtr.Value Is DBNull.Value Then
                        conn.Close()
                    Else
                        ' READTEXT reads the slice at @Offset of length @Size through the pointer.
                        ' The connection has to stay open across all passes.
                        Dim cmdTextImage As SqlCommand = New SqlCommand("READTEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Size HOLDLOCK", conn)
                        Dim ParamImagePtr As SqlParameter = cmdTextImage.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                        Dim ParamOffset As SqlParameter = cmdTextImage.Parameters.Add("@Offset", SqlDbType.Int)
                        Dim ParamSize As SqlParameter = cmdTextImage.Parameters.Add("@Size", SqlDbType.Int)
                        'Note: Connection must stay open whilst working with
                        '      a writetext or updatetext SQL command.

                        ' A FileStream is needed to read the TEXT/IMAGE data
                        ' from the database.
                        writer = New FileStream(DestFilePath, FileMode.Create, FileAccess.Write)
                        ' Set our beginning position in the text field
                        ' so we can increment through the text.
                        intPosition = 0
                        ParamOffset.Value = intPosition

                        'Set the binary array size
                        ReDim Bytes(lngBufferSize - 1)

                        ' Enter the loop to keep reading from the database
                        ' and writing to the file until we get everything.
                        Do

                            ' Set parameters for the ReadText.
                            ' We will always get the text pointer value
                            ' directly from the database.
                            ParamImagePtr.Value = ParamPtr.Value

                            ' Depending if we are about to receive text
                            ' or an image, we must set the @Size parameter
                            ' depending on how many bytes we have left
                            ' to read.
                            If intPosition + lngBufferSize >= Convert.ToInt32(ParamLength.Value) Then
                                ' For example, a length of 3000 and a buffer of 1024 give sizes
                                ' 1024, 1024 and 952, and the position stops at 3000.
                                ParamSize.Value = Convert.ToInt32(ParamLength.Value) - intPosition
                            Else
                                ParamSize.Value = lngBufferSize
                            End If
                            ' One single-column row comes back per pass; GetBytes copies it from
                            ' column 0, offset 0.
                            tx = cmdTextImage.ExecuteReader(CommandBehavior.SingleResult)

                            ' Read the output data from the TEXT/IMAGE column.
                            tx.Read()


                            ' Read both Text/Images into their respective ByteArray/CharArray variables.
                            tx.GetBytes(FirstByte, 0, Bytes, 0, Convert.ToInt32(ParamSize.Value))
                            ' Must close before the next ExecuteReader on the same connection.
                            tx.Close()

                            ' Write the data we just grabbed to the file.
                            writer.Write(Bytes, 0, Convert.ToInt32(ParamSize.Value))

                            ' Increment our total position of how much we have read.
                            intPosition = intPosition + Convert.ToInt32(ParamSize.Value)


                            ' Set the offset so our ReadText command can
                            ' start at the correct place.
                            ParamOffset.Value = intPosition
                            ' Re-loop until intPosition is >= the total
                            ' length of the TEXT/IMAGE column.
                        Loop While intPosition < Convert.ToInt32(ParamLength.Value)

                        ' We're finished writing the file, so clear the
                        ' reader object and close the stream.
                        If IsNothing(tx) = False Then writer.Close()
                        tx = Nothing

                        ' Cleanup
                        If IsNothing(writer) = False Then writer.Close()
                        writer = Nothing

                        ' Cleanup
                        If IsNothing(conn) = False Then conn.Close()
                        conn.Dispose()

                        If IsNothing(cmd) = False Then cmd.Dispose()

                    End If

                Catch ex As SqlClient.SqlException
                    ' Only SQL errors are recorded. This method does not call
                    ' GenerateErrorMessage, so no error event is raised.
                    _Errors.Add(ex.Message)

                Finally
                    If IsNothing(writer) = False Then writer.Close()
                End Try


            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Public SQL Server file-to-blob copy. It resets the column to 0x0, takes its text pointer,
    ''' and appends the file in BufferSize chunks with UPDATETEXT, deleting the placeholder byte on
    ''' the first write. Both statements match on PrimaryKeyFieldName.
    ''' </summary>
    Public Sub ChunkFile2SqlBlob(ByVal SourceFilePath As String, ByVal vPKID As Integer, ByVal PrimaryKeyFieldName As String, ByVal DatabaseTableName As String, ByVal DatabaseImageFieldName As String, ByVal BufferSize As Integer)

        Dim lngBufferSize As Integer

        Dim stream As FileStream = Nothing
        Using conn As SqlConnection = New SqlConnection(_strConnection)

            ' The UPDATE and the pointer SELECT run as one batch, so the pointer belongs to the
            ' freshly written non-NULL value.
            Using cmd As SqlCommand = New SqlCommand("SET NOCOUNT ON;UPDATE " & DatabaseTableName & " SET " & DatabaseImageFieldName & " = 0x0 " & "WHERE " & PrimaryKeyFieldName & "=" & vPKID & ";SELECT @Pointer=TEXTPTR(" & DatabaseImageFieldName & ") FROM " & DatabaseTableName & " WHERE " & PrimaryKeyFieldName & " = " & vPKID & "", conn)

                Try
                    Dim ParamPtr As SqlParameter
                    Dim ParamImagePtr As SqlParameter
                    Dim ParamOffset As SqlParameter
                    Dim ParamDelete As SqlParameter
                    Dim ParamBytes As SqlParameter

                    lngBufferSize = BufferSize

                    ' Receives the 16-byte text pointer that every UPDATETEXT call reuses.
                    ParamPtr = cmd.Parameters.Add("@Pointer", SqlDbType.VarBinary, COMMAND_TIMEOUT)
                    ParamPtr.Direction = ParameterDirection.Output

                    conn.Open()
                    cmd.ExecuteNonQuery()

                    ' Argument order: pointer, insert offset, bytes to delete, then data. WITH LOG
                    ' keeps the writes in the transaction log.
                    Dim cmdWriteText As SqlCommand = New SqlCommand("UPDATETEXT " & DatabaseTableName & "." & DatabaseImageFieldName & " @Pointer @Offset @Delete WITH LOG @Bytes", conn)
                    ' UPDATETEXT(TABLE.FIELD, @pointer, @offset, @delete, WITH LOG | NO_LOG, )

                    ParamImagePtr = cmdWriteText.Parameters.Add("@Pointer", SqlDbType.Binary, 16)
                    ParamOffset = cmdWriteText.Parameters.Add("@Offset", SqlDbType.Int)
                    ParamDelete = cmdWriteText.Parameters.Add("@Delete", SqlDbType.Int)
                    ' Deleting 1 byte on the first pass replaces the 0x0 placeholder, so the
                    ' finished column holds exactly the file's bytes.
                    ParamDelete.Value = 1

                    ParamBytes = cmdWriteText.Parameters.Add("@Bytes", SqlDbType.Binary, lngBufferSize)

                    ' Opened only after the pointer is obtained. A missing file throws an
                    ' exception that is not a SqlException, which propagates after the Finally
                    ' block.
                    stream = New FileStream(SourceFilePath, FileMode.Open, FileAccess.Read)
                    Dim reader As BinaryReader
                    reader = New BinaryReader(stream)


                    Dim intPosition As Integer = 0
                    ParamOffset.Value = intPosition

                    ' Read the first chunk of the file.
                    Dim bytes() As Byte
                    bytes = reader.ReadBytes(lngBufferSize)

                    ' An empty file never enters the loop, leaving the single placeholder byte in
                    ' the column.
                    While bytes.Length > 0
                        ' Update the parameters with data.

                        ' Set the text pointer into the parameter
                        ParamImagePtr.Value = ParamPtr.Value

                        ' Set the byte array into the parameter
                        ParamBytes.Value = bytes

                        ' Write the chunk
                        cmdWriteText.ExecuteNonQuery()

                        ' Set the Delete parameter to 0 so we don't delete the
                        ' bytes we just wrote.
                        ParamDelete.Value = 0

                        ' The offset advances by the bytes actually read, so a short final chunk
                        ' still lands directly after the previous one.
                        intPosition = intPosition + bytes.Length

                        ' Set to the offset for the WriteText command
                        ParamOffset.Value = intPosition

                        ' Read in the next portion of text
                        bytes = reader.ReadBytes(lngBufferSize)

                    End While

                    ' Cleanup
                    If IsNothing(reader) = False Then stream.Close()
                    reader = Nothing

                    If IsNothing(stream) = False Then stream.Close()
                    stream = Nothing

                    ' Clean up when we are finished
                    If IsNothing(conn) = False Then conn.Close()

                    conn.Dispose()
                    If IsNothing(cmd) = False Then cmd.Dispose()

                Catch ex As SqlClient.SqlException
                    ' SQL errors are recorded in Errors only. GenerateErrorMessage is not called
                    ' here, so no error event fires.
                    _Errors.Add(ex.Message)
                Finally
                    If IsNothing(stream) = False Then stream.Close()
                End Try

            End Using
        End Using

    End Sub
#End Region


#Region " propertys for stored procedures "
    ''' <summary>
    ''' Stores the SQLStoredProcedures object a caller assigns and returns that same reference. It
    ''' is Nothing until set.
    ''' </summary>
    Public Property SQLStoredProcedures() As SQLStoredProcedures
        Get
            Return _SQLStoredProcedures
        End Get
        Set(ByVal Value As SQLStoredProcedures)
            _SQLStoredProcedures = Value
        End Set
    End Property
    Dim _SQLStoredProcedures As SQLStoredProcedures
#End Region

#Region " propertys for tasks "
    ''' <summary>
    ''' Stores the SQLTasks object a caller assigns and returns that same reference. It is Nothing
    ''' until set.
    ''' </summary>
    Public Property SQLTasks() As SQLTasks
        Get
            Return _SQLTasks
        End Get
        Set(ByVal Value As SQLTasks)
            _SQLTasks = Value
        End Set
    End Property
    Dim _SQLTasks As SQLTasks
#End Region


End Class
