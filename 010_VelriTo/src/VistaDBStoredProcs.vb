' Runs a named VistaDB stored procedure with a list of parameter descriptions and returns the
' result in one of three shapes: output-parameter values as strings, a filled DataSet, or a
' DataTable. Callers fill the list with VistadbParams items through Add or the default Item
' property, set ConnectionString (used as the VistaDB data source) and StoredProcedureName, and
' then call an execute method. Each execute method opens its own connection, rebuilds
' VistaDBParameter objects from the list in list order, runs the procedure and clears all VistaDB
' connection pools in its Finally block. Failures raised while the procedure runs are not
' rethrown: their messages go into Errors, QueryFinishedWithErrors is raised and the method
' returns Nothing. The shared ReadOnly function wraps a copy of the list in a subclass that throws
' NotSupportedException on changes made through Add, Remove or List.
Imports VistaDB.Provider
Imports VistaDB
Imports VistaDB.DDA
Imports VistaDB.Diagnostic

Public Class VistaDBStoredProcs
    Inherits System.Collections.CollectionBase
    Implements IDisposable

    Dim disposedValue As Boolean

    ''' <summary>
    ''' Sets disposedValue on the first call, so any later call skips the guarded block.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then


            End If


        End If
        Me.disposedValue = True

    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Dispose(True) runs first, then SuppressFinalize tells the runtime not to call a finalizer
    ''' for this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put clean up code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Raised by each execute method after its result has been assigned.
    ''' </summary>
    Public Event QueryFinishedSuccessfully()
    ''' <summary>
    ''' Raised after the exception message has been appended to Errors, so a handler can read the
    ''' newest message from the end of that list.
    ''' </summary>
    Public Event QueryFinishedWithErrors()

    Public Sub New()

    End Sub

    Private _DisplayErrorDialog As Boolean = True
    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get
        Set(ByVal value As Boolean)
            _DisplayErrorDialog = value
        End Set
    End Property



    ''' <summary>
    ''' Passed to VistaDBCommand as its command text; each execute method sets CommandType to
    ''' StoredProcedure, so this must be the procedure's name.
    ''' </summary>
    Private _StoredProcedureName As String = ""

    Public Property StoredProcedureName() As String
        Get
            Return _StoredProcedureName
        End Get
        Set(ByVal value As String)
            _StoredProcedureName = value
        End Set
    End Property

    ''' <summary>
    ''' Returns _count, which only Add, Remove and ClearParams update; it is kept apart from the
    ''' Count that CollectionBase reports.
    ''' </summary>
    Public ReadOnly Property ParamCount() As Integer
        Get
            Return _count
        End Get
    End Property

    ''' <summary>
    ''' AddRange accepts Paraml because CollectionBase implements ICollection. It writes the items
    ''' straight into InnerList, which bypasses the OnInsert and OnValidate hooks, so the read-only
    ''' subclass can be filled through this constructor.
    ''' </summary>
    Public Sub New( _
    ByVal Paraml As VistaDBStoredProcs _
    )
        InnerList.AddRange(Paraml)
    End Sub

    ''' <summary>
    ''' Set to the row count of the "MyTable" result by ExecuteNonQuery and GetDataTable;
    ''' ExecuteQuery does not change it.
    ''' </summary>
    Private _RecordsAffected As Integer = 0
    Public Property RecordsAffected() As Integer
        Get
            Return _RecordsAffected
        End Get
        Set(ByVal value As Integer)
            _RecordsAffected = value
        End Set
    End Property

    ''' <summary>
    ''' Describes one parameter. Each execute method copies these five properties into a new
    ''' VistaDBParameter, and ExecuteQuery reads Direction and SourceColumn again to choose and
    ''' label the output values.
    ''' </summary>
    Public Class VistadbParams
        Public Property ParamName() As String
            Get
                Return _ParamName
            End Get
            Set(ByVal value As String)
                _ParamName = value
            End Set
        End Property

        Public Property SourceColumn() As String
            Get
                Return _SourceColumn
            End Get
            Set(ByVal value As String)
                _SourceColumn = value
            End Set
        End Property

        Public Property ColumnDataType() As VistaDBType
            Get
                Return _ColumnDataType
            End Get
            Set(ByVal value As VistaDBType)
                _ColumnDataType = value
            End Set
        End Property

        Public Property ColumnDataValue() As Object
            Get
                Return _ColumnDataValue
            End Get
            Set(ByVal value As Object)
                _ColumnDataValue = value
            End Set
        End Property

        Public Property Direction() As ParameterDirection
            Get
                Return _Direction
            End Get
            Set(ByVal value As ParameterDirection)
                _Direction = value
            End Set
        End Property
        Public Sub New()
        End Sub

        Private _ParamName As String = ""
        Private _SourceColumn As String = ""
        Private _ColumnDataType As VistaDBType
        Private _ColumnDataValue As Object
        Private _Direction As ParameterDirection
    End Class

    ''' <summary>
    ''' Reads cast the stored item back to VistadbParams. Writes go through List, so OnValidate and
    ''' OnSet run first and reject anything that is not a VistadbParams.
    ''' </summary>
    Default Public Property Item( _
       ByVal index As Integer) As VistaDBStoredProcs.VistadbParams
        Get
            Return CType(List(index), VistaDBStoredProcs.VistadbParams)
        End Get
        Set(ByVal Value As VistaDBStoredProcs.VistadbParams)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Adding through List runs OnValidate before the item is stored, so a rejected item throws
    ''' before _count is incremented.
    ''' </summary>
    Public Overridable Overloads Sub Add( _
       ByVal _dbParam As VistaDBStoredProcs.VistadbParams)
        List.Add(_dbParam)
        _count = _count + 1
    End Sub

    ''' <summary>
    ''' Decrements _count after List.Remove returns.
    ''' </summary>
    Public Overridable Overloads Sub Remove( _
       ByVal _dbParam As VistaDBStoredProcs.VistadbParams)
        List.Remove(_dbParam)
        _count = _count - 1
    End Sub

    Public Function Contains( _
       ByVal _dbParam As VistadbParams) As Boolean
        Return List.Contains(_dbParam)
    End Function

    Public Function IndexOf( _
       ByVal _dbParam As VistadbParams) As Integer
        Return List.IndexOf(_dbParam)
    End Function


    ''' <summary>
    ''' Its Add and Remove overrides throw before touching the list. The OnClear, OnInsert, OnRemove
    ''' and OnSet overrides make every change routed through List throw as well, including the Item
    ''' setter, ClearParams and RemoveAt.
    ''' </summary>
    Private NotInheritable Class ReadOnlySQLParamCollection
        Inherits VistaDBStoredProcs

        Private Const ERROR_STRING As String = "Collection is read-only."

        '
        ' Creates a new instance of the
        ' ReadOnlySQLParamCollection
        ' class.
        '
        Friend Sub New( _
        ByVal Parml As VistaDBStoredProcs _
        )
            ' Fills this instance through the base constructor's InnerList.AddRange, which the On*
            ' overrides below do not intercept.
            MyBase.New(Parml)
        End Sub

        '
        ' Prevents adding to the collection.
        '
        Public Overrides Overloads Sub Add( _
           ByVal _Param As VistaDBStoredProcs.VistadbParams _
        )
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        '
        ' Prevents removing objects from 
        ' the collection.
        '
        Public Overrides Overloads Sub Remove( _
           ByVal _Param As VistaDBStoredProcs.VistadbParams _
        )
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        '
        ' Prevents clearing the collection.
        '
        Protected Overrides Sub OnClear()
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
        '
        ' Prevents inserting into the collection.
        '

        Protected Overrides Sub OnInsert( _
           ByVal index As Integer, _
           ByVal value As Object _
        )
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        '
        ' Prevents removing objects from 
        ' the collection.
        '
        Protected Overrides Sub OnRemove( _
           ByVal index As Integer, _
           ByVal value As Object _
        )
            Throw New NotSupportedException(ERROR_STRING)
        End Sub

        '
        ' Prevents modifying objects in 
        ' the collection.
        '
        Protected Overrides Sub OnSet( _
           ByVal index As Integer, _
           ByVal oldValue As Object, _
           ByVal newValue As Object _
        )
            Throw New NotSupportedException(ERROR_STRING)
        End Sub
    End Class

    '
    ' Sets a read-only wrapper for the 
    ' specified SQLParamCollection object.
    '
    Public Shared Function [ReadOnly]( _
       ByVal coll As VistaDBStoredProcs _
    ) As VistaDBStoredProcs
        ' The brackets are needed because ReadOnly is a Visual Basic keyword. The wrapper holds
        ' its own InnerList copy of coll's items, so later Add calls on coll do not appear in it.
        Return New ReadOnlySQLParamCollection(coll)
    End Function

    '
    ' Verifies that the specified value is
    ' a SQLParam object before performing
    ' the requested operation.
    '
    Protected Overrides Sub OnValidate( _
       ByVal value As Object _
    )
        ' CollectionBase calls OnValidate before each insert, set and remove made through List;
        ' the base call rejects Nothing before the type check below.
        MyBase.OnValidate(value)

        If Not (TypeOf value Is VistaDBStoredProcs.VistadbParams) Then
            Throw New System.ArgumentException _
            ("Collection only supports param objects.")
        End If
    End Sub

    '
    ' Removes all parameters from the list.
    '
    Public Overridable Sub ClearParams()
        ' Once cleared, ParamCount returns 0 again. On the read-only wrapper, List.Clear reaches
        ' OnClear and throws before _count is reset.
        List.Clear()
        _count = 0
    End Sub

    Private customParams() As VistadbParams
    Dim currentIndex As Integer = -1
    ''' <summary>
    ''' Protected so subclasses share the counter that ParamCount reports.
    ''' </summary>
    Protected _count As Integer = 0
    Private _ReturnValue As Object = Nothing

    ''' <summary>
    ''' Assigned to VistaDBConnectionStringBuilder.DataSource by each execute method, so it holds
    ''' the data source rather than a full connection string.
    ''' </summary>
    Private m_strConnection As String = ""
    Public Property ConnectionString() As String
        Get
            Return m_strConnection
        End Get
        Set(ByVal value As String)
            m_strConnection = value
        End Set
    End Property


    Public ReadOnly Property Errors() As ArrayList
        Get
            Return _Errors
        End Get
    End Property
    ''' <summary>
    ''' Never cleared in this class, so messages build up across calls until the caller clears the
    ''' returned list.
    ''' </summary>
    Private _Errors As New ArrayList

    ''' <summary>
    ''' Executes the stored procedure and returns the values of its
    ''' output parameters as "SourceColumn=Value" entries.
    ''' </summary>
    Public Function ExecuteQuery() As ArrayList

        Dim sResult As ArrayList = Nothing
        Dim dataValue As Object = Nothing

        Dim Connection As New VistaDBConnectionStringBuilder
        ' Opening non-exclusively with read-write access and transactions off lets other
        ' connections use the same database while the procedure runs.
        Connection.DataSource = m_strConnection
        Connection.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        Connection.TransactionMode = VistaDBTransaction.TransactionMode.Off

        'Create a VistaDBConnection object with the supplied connection string
        Using Cn As New VistaDBConnection(Connection.ConnectionString),
        Cm As New VistaDBCommand(_StoredProcedureName, Cn),
        VDA As New VistaDBDataAdapter(Cm)
            Try
                ' Set the command type to StoredProcedure.
                Cm.CommandType = CommandType.StoredProcedure

                ' Open the connection, execute the command, and close the connection.
                Cn.Open()

                ' objCurrentParam is typed Object, so ParamName and the other property reads are
                ' late-bound; OnValidate ensures each item is a VistadbParams.
                Dim objCurrentParam = Nothing
                For Each objCurrentParam In Me.List
                    Dim objDBParam As New VistaDBParameter
                    objDBParam.ParameterName = objCurrentParam.ParamName
                    objDBParam.Direction = objCurrentParam.Direction
                    objDBParam.SourceColumn = objCurrentParam.SourceColumn
                    objDBParam.DbType = objCurrentParam.ColumnDataType
                    objDBParam.Value = objCurrentParam.ColumnDataValue

                    ' Parameters are added in list order, which the second loop relies on to pair
                    ' Cm.Parameters(iParam) with the same list item.
                    Cm.Parameters.Add(objDBParam)
                Next
                ' The scalar result is discarded; only the output parameter values are read
                ' afterwards.
                Cm.ExecuteScalar()
                ''get the output columns so here
                Dim lstResult As New ArrayList
                Dim iParam As Integer = 0
                For Each objCurrentParam In Me.List
                    ' Only ParameterDirection.Output is collected, so InputOutput and ReturnValue
                    ' parameters produce no entry. For example, an output item with SourceColumn
                    ' "Total" whose value comes back as 5 adds "Total=5".
                    If objCurrentParam.Direction = ParameterDirection.Output Then
                        lstResult.Add(Cm.Parameters(iParam).SourceColumn & "=" & Cm.Parameters(iParam).Value)
                    End If
                    ' Counts every item, not just outputs, so the index stays aligned with the
                    ' parameter positions added above.
                    iParam += 1
                Next
                sResult = lstResult
                RaiseEvent QueryFinishedSuccessfully()
            Catch EX As VistaDBException
                ' sResult is still Nothing here, so a failed call returns Nothing rather than an
                ' empty list.
                _Errors.Add(EX.Message)
                RaiseEvent QueryFinishedWithErrors()
            Catch EX As Exception
                _Errors.Add(EX.Message)
                RaiseEvent QueryFinishedWithErrors()
            Finally
                If IsNothing(Cn) = False Then
                    Cn.Close()
                End If
                Cn.Dispose()
                If Cm IsNot Nothing Then
                    Cm.Dispose()
                End If
                ' Clears every VistaDB connection pool in the process, not only the pool used by
                ' this connection.
                VistaDBConnection.ClearAllPools()
            End Try
        End Using

        Return sResult
    End Function

    ''' <summary>
    ''' Executes the stored procedure and returns its result set
    ''' in a DataSet holding the table "MyTable".
    ''' </summary>
    Public Function ExecuteNonQuery() As DataSet

        Dim sResult As DataSet = Nothing
        ' This outer Try covers building the connection string and constructing the objects, which
        ' the inner Try does not; a failure there is shown in a message box instead of going into
        ' Errors.
        Try
            Dim Connection As New VistaDBConnectionStringBuilder
            Connection.DataSource = m_strConnection
            Connection.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            Connection.TransactionMode = VistaDBTransaction.TransactionMode.Off

            'Create a VistaDBConnection object with the supplied connection string
            Using Cn As New VistaDBConnection(Connection.ConnectionString),
            Cm As New VistaDBCommand(_StoredProcedureName, Cn),
            VDA As New VistaDBDataAdapter(Cm)
                Try
                    Cm.CommandType = CommandType.StoredProcedure

                    ' Open the connection, execute the command, and close the connection.
                    Cn.Open()

                    Dim objCurrentParam = Nothing
                    For Each objCurrentParam In Me.List
                        Dim objDBParam As New VistaDBParameter
                        objDBParam.ParameterName = objCurrentParam.ParamName
                        objDBParam.Direction = objCurrentParam.Direction
                        objDBParam.SourceColumn = objCurrentParam.SourceColumn
                        objDBParam.DbType = objCurrentParam.ColumnDataType
                        objDBParam.Value = objCurrentParam.ColumnDataValue

                        Cm.Parameters.Add(objDBParam)
                    Next

                    ' The DataSet and the table that Fill creates are both named "MyTable", and
                    ' the row count below looks the table up by that name.
                    Dim dsresult As New DataSet("MyTable")

                    VDA.Fill(dsresult, "MyTable")
                    ' Reset first so that if the table lookup throws, RecordsAffected reads 0
                    ' rather than a count left by an earlier call.
                    _RecordsAffected = 0
                    Try
                        ' The row count of the filled table is used as the records-affected
                        ' figure, for example 3 when the procedure returns three rows.
                        _RecordsAffected = dsresult.Tables("MyTable").Rows.Count
                    Catch exer As Exception

                    End Try

                    sResult = dsresult
                    RaiseEvent QueryFinishedSuccessfully()
                Catch EX As VistaDBException
                    _Errors.Add(EX.Message)
                    If _DisplayErrorDialog Then

                    End If
                    RaiseEvent QueryFinishedWithErrors()
                Catch EX As Exception
                    _Errors.Add(EX.Message)
                    If _DisplayErrorDialog Then

                    End If
                    RaiseEvent QueryFinishedWithErrors()
                Finally
                    If IsNothing(Cn) = False Then
                        Cn.Close()
                    End If
                    Cn.Dispose()
                    If Cm IsNot Nothing Then
                        Cm.Dispose()
                    End If
                    VistaDBConnection.ClearAllPools()
                End Try
            End Using
        Catch ex As Exception
            ' Only exceptions from outside the inner Try reach here; in that case sResult stays
            ' Nothing.
            MsgBox(ex.Message)
        End Try
        Return sResult
    End Function

    ''' <summary>
    ''' Executes the stored procedure and returns the first table
    ''' of its result set.
    ''' </summary>
    Public Function GetDataTable() As DataTable

        ' Builds the same connection as ExecuteNonQuery and returns a single table instead of the
        ' whole DataSet.
        Dim sResult As DataTable = Nothing
        Dim Connection As New VistaDBConnectionStringBuilder
        Connection.DataSource = m_strConnection
        Connection.OpenMode = VistaDBDatabaseOpenMode.NonexclusiveReadWrite
        Connection.TransactionMode = VistaDBTransaction.TransactionMode.Off

        'Create a VistaDBConnection object with the supplied connection string
        Using Cn As New VistaDBConnection(Connection.ConnectionString), Cm As New VistaDBCommand(_StoredProcedureName, Cn), VDA As New VistaDBDataAdapter(Cm)

            Try

                ' Set the command type to StoredProcedure.
                Cm.CommandType = CommandType.StoredProcedure

                ' Open the connection, execute the command, and close the connection.
                Cn.Open()

                Dim objCurrentParam = Nothing
                For Each objCurrentParam In Me.List
                    Dim objDBParam As New VistaDBParameter
                    objDBParam.ParameterName = objCurrentParam.ParamName
                    objDBParam.Direction = objCurrentParam.Direction
                    objDBParam.SourceColumn = objCurrentParam.SourceColumn
                    objDBParam.DbType = objCurrentParam.ColumnDataType
                    objDBParam.Value = objCurrentParam.ColumnDataValue
                    Cm.Parameters.Add(objDBParam)
                Next

                Dim dtResult As New DataTable
                Dim dsresult As New DataSet("MyTable")

                VDA.Fill(dsresult, "MyTable")
                ' Tables(0) is the first table that Fill added; that is the "MyTable" table named
                ' in the Fill call.
                dtResult = dsresult.Tables(0)
                Try
                    ' Unlike ExecuteNonQuery, RecordsAffected is not reset first, so it keeps its
                    ' earlier value if this lookup throws.
                    _RecordsAffected = dsresult.Tables("MyTable").Rows.Count
                Catch exer As Exception

                End Try
                sResult = dtResult
                RaiseEvent QueryFinishedSuccessfully()
            Catch EX As VistaDBException
                _Errors.Add(EX.Message)
                If _DisplayErrorDialog Then

                End If
                RaiseEvent QueryFinishedWithErrors()
            Catch EX As Exception
                _Errors.Add(EX.Message)
                If _DisplayErrorDialog Then

                End If
                RaiseEvent QueryFinishedWithErrors()
            Finally
                If IsNothing(Cn) = False Then
                    Cn.Close()
                End If
                Cn.Dispose()
                If Cm IsNot Nothing Then
                    Cm.Dispose()
                End If
                VistaDBConnection.ClearAllPools()
            End Try
        End Using
        ' Nothing when an exception was caught above, otherwise the first filled table.
        Return sResult
    End Function
End Class
