Imports System.Data
Imports VistaDB
Imports VistaDB.DDA
Imports VistaDB.Diagnostic
Imports VistaDB.Provider

''' <summary>
''' A collection of VistadbParams for one stored procedure, plus the settings needed to run it.
''' Each Execute call opens and closes its own connection, so no connection stays open between
''' calls.
''' </summary>
<Serializable()> Public Class VistaDBStoredProcedures
    Inherits CollectionBase

    Public Event QueryFinishedSuccessfully()
    Public Event QueryFinishedWithErrors()

    Private _RecordsAffected As Integer = 0

    Dim m_strConnection As String = ""


    Private _count As Integer = 0
    Private customParams() As VistadbParams
    Private currentIndex As Integer = -1
    Private _StoredProcedureName As String = ""
    Private _Errors As New ArrayList
    Private _ReturnValue As Object = Nothing

    Private _DisplayErrorDialog As Boolean = True


    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get

        Set(ByVal value As Boolean)
            _DisplayErrorDialog = value
        End Set
    End Property
    Public Property StoredProcedureName() As String
        Get
            Return _StoredProcedureName
        End Get

        Set(ByVal Value As String)
            _StoredProcedureName = Value
        End Set
    End Property

    ''' <summary>
    ''' Body of Function for public readonly property for ParamCount
    ''' Returns only the cutrrent number of parameters in the stored procedure 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ParamCount() As Integer
        Get
            ' Counts only calls to Add and Remove. Items copied in by the constructor or
            ' placed through Item leave it unchanged, so it can differ from Count.
            Return _count
        End Get
    End Property
    ''' <summary>
    ''' Constructor for VistaDBStoredProcedures can take another one of its items 
    ''' as a parameter as well to append to the list.
    ''' </summary>
    ''' <param name="Paraml"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Paraml As VistaDBStoredProcedures)
        MyBase.New()
        ' AddRange on InnerList skips OnInsert and OnValidate. That is what lets the read-only
        ' subclass fill itself through this constructor even though its OnInsert throws. The
        ' new list holds references to the same parameter objects as Paraml.
        MyBase.InnerList.AddRange(Paraml)
    End Sub 'New

    ''' <summary>
    ''' Property for RecordsAffected
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RecordsAffected() As Integer
        Get
            Return _RecordsAffected
        End Get
        Set(ByVal Value As Integer)
            _RecordsAffected = Value
        End Set
    End Property


    ''' <summary>
    ''' Indexer property to access and set VistaDBParam class properties by index.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property Item(ByVal index As Integer) As VistadbParams
        Get
            Return CType(Me.List(index), VistadbParams)
        End Get
        Set(ByVal Value As VistadbParams)
            Me.List(index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Add method to add VistaDBParam instances to our collection.
    ''' </summary>
    ''' <param name="_dbParam"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Add(ByVal _dbParam As VistadbParams)
        MyBase.List.Add(_dbParam)
        _count = _count + 1
    End Sub 'Add

    ''' <summary>
    ''' Remove method to remove VistaDBParam instances from our collection.
    ''' </summary>
    ''' <param name="_dbParam"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Remove(ByVal _dbParam As VistadbParams)
        MyBase.List.Remove(_dbParam)
        _count = _count - 1
    End Sub 'Remove

    ''' <summary>
    ''' Contains method to determine if a VistaDBParams is contained in our collection.
    ''' </summary>
    ''' <param name="_dbParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Contains(ByVal _dbParam As VistadbParams) As Boolean
        Return MyBase.List.Contains(_dbParam)
    End Function 'Contains

    ''' <summary>
    ''' IndexOf method to get the index of a VistaDBParams in our collection.
    ''' </summary>
    ''' <param name="_dbParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IndexOf(ByVal _dbParam As VistadbParams) As Integer
        Return MyBase.List.IndexOf(_dbParam)
    End Function 'IndexOf

    ''' <summary>
    ''' This is a read-only implementation of our collection class.
    ''' </summary>
    ''' <param name="coll"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function [ReadOnly](ByVal coll As VistaDBStoredProcedures) As VistaDBStoredProcedures
        ' The wrapper gets its own list holding the same parameter objects. Later Adds to coll
        ' do not appear in it, but changes to a parameter's properties do.
        Return (New ReadOnlySQLParamCollection(coll))
    End Function 'ReadOnly

    ''' <summary>
    ''' This class wraps the parameter collection as read-only.
    ''' </summary>
    ''' <remarks></remarks>
    Private NotInheritable Class ReadOnlySQLParamCollection
        Inherits VistaDBStoredProcedures

        'Consts can be used in nested classes
        Private Const ERROR_STRING As String = "Collection is read-only."

        ''' <summary>
        ''' This constructor copies the parameters of the given collection.
        ''' </summary>
        ''' <param name="Parml"></param>
        ''' <remarks></remarks>
        Friend Sub New(ByVal Parml As VistaDBStoredProcedures)
            MyBase.New(Parml)
        End Sub 'New

        ''' <summary>
        ''' This override prevents the adding of parameters to the collection.
        ''' </summary>
        ''' <param name="_Param"></param>
        ''' <remarks></remarks>
        Public Overrides Sub Add(ByVal _Param As VistadbParams)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub 'Add

        ''' <summary>
        ''' This override prevents the removal of parameters from the collection.
        ''' </summary>
        ''' <param name="_Param"></param>
        ''' <remarks></remarks>
        Public Overrides Sub Remove(ByVal _Param As VistadbParams)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub 'Remove

        ''' <summary>
        ''' This override prevents removing all parameters from the collection.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub OnClear()
            Throw New NotSupportedException(ERROR_STRING)
        End Sub 'OnClear

        ''' <summary>
        ''' This override prevents inserting a new parameter into the collection.
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="value"></param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
            ' These hooks also block changes made through List, including the Item setter and
            ' Clear, not just the overridden Add and Remove.
            Throw New NotSupportedException(ERROR_STRING)
        End Sub 'OnInsert

        ''' <summary>
        ''' This override prevents removing a parameter from the collection.
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="value"></param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub 'OnRemove

        ''' <summary>
        ''' This override prevents setting (swapping) a parameter in the collection.
        ''' </summary>
        ''' <param name="index"></param>
        ''' <param name="oldValue"></param>
        ''' <param name="newValue"></param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            Throw New NotSupportedException(ERROR_STRING)
        End Sub 'OnSet

    End Class 'ReadOnlySQLParamCollection


    ''' <summary>
    ''' Contructor overides for our new VistaDBStoredProcedures.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub 'New

    Private Shared Function ToDbType(ByVal sqlType As SqlDbType) As DbType
        Dim objSqlParam As New System.Data.SqlClient.SqlParameter()
        objSqlParam.SqlDbType = sqlType
        Return objSqlParam.DbType
    End Function

    Protected Overrides Sub OnValidate(ByVal value As Object)
        MyBase.OnValidate(value)

        ' CollectionBase calls this before items are added, inserted, set or removed through
        ' List, so only VistadbParams can enter that way. Writes through InnerList do not pass
        ' through here.
        If Not (TypeOf (value) Is VistadbParams) Then
            Throw New ArgumentException("Collection only supports param objects.")
        End If
    End Sub 'OnValidate


    Public Property ConnectionString() As String
        Get
            Return m_strConnection
        End Get
        Set(ByVal Value As String)
            ' Used as the DataSource of the connection string built in each Execute method.
            ' Changing it affects only later calls.
            m_strConnection = Value
        End Set
    End Property


    ''' <summary>
    ''' Property for the Errors collection
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Errors() As ArrayList
        Get
            ' Messages from both Execute methods build up here across calls. Nothing in this
            ' class clears it, so the caller must clear it to see only the latest errors.
            Return _Errors
        End Get
    End Property

    ''' <summary>
    ''' Method to execute sql statement
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteNonQuery() As System.Data.DataSet
        ' Returns Nothing when any exception occurs. The message is appended to Errors and no
        ' exception reaches the caller.
        Dim objDataSet As DataSet = Nothing
        Dim objConnection_sb As New VistaDBConnectionStringBuilder
        ' The ConnectionString property only supplies the DataSource. Open mode and
        ' transaction mode are always set here, so they cannot be passed in through that
        ' property.
        objConnection_sb.DataSource = m_strConnection
        objConnection_sb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        objConnection_sb.TransactionMode = VistaDBTransaction.TransactionMode.Off
        Using objConnection As New VistaDBConnection(objConnection_sb.ConnectionString)
            Using objVistaDBCommand As New VistaDBCommand(_StoredProcedureName, objConnection)
                Using objVistaDBAdapter As New VistaDBDataAdapter(objVistaDBCommand)
                    Try
                        objVistaDBCommand.CommandType = CommandType.StoredProcedure
                        objConnection.Open()
                        ' Declared as Object, so the member reads in the loop are late bound.
                        ' A list item without these members fails only at run time, inside the
                        ' Try.
                        Dim objCustomParams As Object = Nothing

                        'Enumerate each collection item and add the parameter to the SqlCommand
                        For Each objCustomParams In Me.List
                            ' A new VistaDBParameter is built for each call, so the
                            ' VistadbParams items are never bound to a command and can be
                            ' reused across executions.
                            Dim objVistaDBParam As New VistaDBParameter
                            objVistaDBParam.ParameterName = objCustomParams.ParamName
                            objVistaDBParam.Direction = objCustomParams.Direction
                            objVistaDBParam.SourceColumn = objCustomParams.SourceColumn
                            objVistaDBParam.DbType = ToDbType(objCustomParams.ColumnDataType)
                            objVistaDBParam.Value = objCustomParams.ColumnDataValue
                            objVistaDBCommand.Parameters.Add(objVistaDBParam)
                        Next

                        Dim objMyTable As New DataSet("MyTable")
                        ' The table name here must match the one read back on the next line.
                        objVistaDBAdapter.Fill(objMyTable, "MyTable")
                        ' This is the number of rows the procedure returned, not rows changed.
                        ' If the call fails it keeps the value from the previous call.
                        _RecordsAffected = objMyTable.Tables("MyTable").Rows.Count
                        objDataSet = objMyTable
                        ' The event is raised inside Try, so an exception thrown by a handler
                        ' is caught below. Its message is added to Errors and
                        ' QueryFinishedWithErrors is raised after the success event.
                        ' objDataSet is already assigned, so the rows are still returned.
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch vistadbex As VistaDBException
                        _Errors.Add(vistadbex.Message)
                        If _DisplayErrorDialog Then
                        End If
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                        If _DisplayErrorDialog Then
                        End If
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        'make sure our connections are always closed.
                        If Not IsNothing(objConnection) Then
                            objConnection.Close()
                        End If
                        objConnection.Dispose()
                        If Not objVistaDBCommand Is Nothing Then
                            objVistaDBCommand.Dispose()
                        End If
                        ' Clearing every pool in the process releases pooled connections, so
                        ' the database file is not left held open between calls. Any pooled
                        ' connections other code would have reused are discarded too.
                        VistaDBConnection.ClearAllPools()
                    End Try
                End Using
            End Using
        End Using
        Return objDataSet
    End Function 'Execute

    ''' <summary>
    ''' Method to execute a stored procedure and get back the output parmeters list'
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteQuery() As ArrayList
        ' Returns Nothing on failure and an empty list when the procedure has no Output
        ' parameters, so callers can tell the two apart.
        Dim _arrOutputList As ArrayList = Nothing
        Dim objParam As Object = Nothing
        Dim objConnection_sb As New VistaDBConnectionStringBuilder
        objConnection_sb.DataSource = m_strConnection
        objConnection_sb.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        objConnection_sb.TransactionMode = VistaDBTransaction.TransactionMode.Off
        Using objConnection As New VistaDBConnection(objConnection_sb.ConnectionString)
            Using objVistaDBCommand As New VistaDBCommand(_StoredProcedureName, objConnection)
                Using objVistaDBAdapter As New VistaDBDataAdapter(objVistaDBCommand)
                    Try
                        objVistaDBCommand.CommandType = CommandType.StoredProcedure
                        objConnection.Open()
                        Dim objTempParam As Object = Nothing

                        'Enumerate each collection item and add the parameter to the SqlCommand
                        For Each objTempParam In Me.List
                            Dim objVistaDBParam As New VistaDBParameter
                            objVistaDBParam.ParameterName = objTempParam.ParamName
                            objVistaDBParam.Direction = objTempParam.Direction
                            objVistaDBParam.SourceColumn = objTempParam.SourceColumn
                            objVistaDBParam.DbType = ToDbType(objTempParam.ColumnDataType)
                            objVistaDBParam.Value = objTempParam.ColumnDataValue
                            objVistaDBCommand.Parameters.Add(objVistaDBParam)
                        Next

                        ' The scalar result is discarded; only output parameter values are
                        ' read back.
                        objVistaDBCommand.ExecuteScalar()

                        'Now get back the output parameters as a list
                        Dim objTmpList As New ArrayList
                        ' Parameters(i) is matched to the i-th item of Me.List. This relies on
                        ' the loop above having added the command parameters in the same
                        ' order, so reordering either loop pairs a value with the wrong name.
                        Dim i As Integer = 0
                        For Each objTempParam In Me.List
                            ' Only Output parameters are reported; InputOutput and ReturnValue
                            ' parameters are skipped.
                            If objTempParam.Direction = ParameterDirection.Output Then
                                ' Each entry has the form SourceColumn=Value. For example,
                                ' SourceColumn "DocCount" with value 12 gives "DocCount=12".
                                objTmpList.Add(objVistaDBCommand.Parameters(i).SourceColumn + "=" & objVistaDBCommand.Parameters(i).Value)
                            End If
                            i = i + 1
                        Next

                        _arrOutputList = objTmpList
                        ' Raised inside Try, so a handler that throws also triggers
                        ' QueryFinishedWithErrors and adds to Errors. The output list is
                        ' already assigned and is still returned.
                        RaiseEvent QueryFinishedSuccessfully()
                    Catch vistadbex As VistaDBException
                        _Errors.Add(vistadbex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Catch ex As Exception
                        _Errors.Add(ex.Message)
                        RaiseEvent QueryFinishedWithErrors()
                    Finally
                        'make sure our connections are always closed.
                        If Not IsNothing(objConnection) Then
                            objConnection.Close()
                        End If
                        objConnection.Dispose()
                        If Not objVistaDBCommand Is Nothing Then
                            objVistaDBCommand.Dispose()
                        End If
                        VistaDBConnection.ClearAllPools()
                    End Try
                End Using
            End Using
        End Using
        Return _arrOutputList
    End Function 'Execute
End Class 'VistaDBstoredProcedures

''' <summary>
''' One stored procedure parameter. Its properties are copied onto a VistaDBParameter when the
''' procedure runs, and SourceColumn also labels output values in ExecuteQuery results.
''' </summary>
Public Class VistadbParams
    Private _ParamName As String = ""
    Private _SourceColumn As String = ""
    Private _ColumnDataType As System.Data.SqlDbType = System.Data.SqlDbType.BigInt
    Private _ColumnDataValue As Object
    Private _Direction As ParameterDirection


    ''' <summary>
    ''' Constructor overides for our new VistaDBParams.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Property ParamName() As String
        Get
            Return _ParamName
        End Get
        Set(ByVal Value As String)
            _ParamName = Value
        End Set
    End Property

    Public Property SourceColumn() As String
        Get
            Return _SourceColumn
        End Get
        Set(ByVal Value As String)
            _SourceColumn = Value
        End Set
    End Property
    Public Property ColumnDataType() As System.Data.SqlDbType
        Get
            Return _ColumnDataType
        End Get
        Set(ByVal Value As System.Data.SqlDbType)
            _ColumnDataType = Value
        End Set
    End Property

    Public Property ColumnDataValue() As Object
        Get
            Return _ColumnDataValue
        End Get
        Set(ByVal Value As Object)
            _ColumnDataValue = Value
        End Set
    End Property

    Public Property Direction() As ParameterDirection
        Get
            Return _Direction
        End Get
        Set(ByVal Value As ParameterDirection)
            _Direction = Value
        End Set
    End Property
End Class

''' <summary>
''' VistaDBSQLTasks provides a number of utility type functions 
''' that are in common use on a VistaDB Database.
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class VistaDBSQLTasks
    Public Event TaskFinishedSuccessfully()
    Public Event TaskFinishedWithErrors()


    Private _Errors As New ArrayList

    Private _DisplayErrorDialog As Boolean = True
    Private _ConnectionString As String = ""
    Private _ServerName As String = ""
    Private _DatabaseName As String = ""
    Private _RemoteServerVDBPath As String = ""
    Private _RemoteServerBackupPath As String = ""


    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get

        Set(ByVal value As Boolean)
            _DisplayErrorDialog = value
        End Set
    End Property

    Public Property RemoteServerVDBPath() As String
        Get
            Return _RemoteServerVDBPath
        End Get

        Set(ByVal value As String)
            _RemoteServerVDBPath = value
        End Set
    End Property

    Public Property RemoteServerBackupPath() As String
        Get
            Return _RemoteServerBackupPath
        End Get

        Set(ByVal value As String)
            _RemoteServerBackupPath = value
        End Set
    End Property

    ''' <summary>
    ''' Name of database. Optional depending up on connection string
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DatabaseName() As String
        Get
            Return _DatabaseName
        End Get

        Set(ByVal Value As String)
            _DatabaseName = Value
        End Set
    End Property
    Public Property ServerName() As String
        Get
            Return _ServerName
        End Get

        Set(ByVal Value As String)
            _ServerName = Value
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get

        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Packs the file at RemoteServerVDBPath, not the one in ConnectionString. Pools are
    ''' cleared first so that no pooled connection from this process keeps the file open during
    ''' the pack. Failures appear in a message box only: nothing is added to Errors, neither
    ''' task event is raised, and DisplayErrorDialog is not checked.
    ''' </summary>
    Public Sub PackDatabase()
        Try
            VistaDBConnection.ClearAllPools()
            Using _chVistaDBDDA As IVistaDBDDA = VistaDBEngine.Connections.OpenDDA()
                _chVistaDBDDA.PackDatabase(_RemoteServerVDBPath, Nothing, False, Nothing)
            End Using
        Catch vistaException As Exception
            MsgBox(vistaException.Message)
        End Try

    End Sub


    Public Sub BackupDatabase()
    End Sub

    Public Sub TruncateLogFile()
        Dim strDatabasePath As String = ""
    End Sub
    ''' <summary>
    ''' Constructor for VistaDBSQLTasks
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class
