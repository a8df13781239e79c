Option Strict Off
Option Explicit On

Imports VistaDB.Diagnostic
Imports VistaDB.DDA
Imports VistaDB
Imports VistaDB.Provider
Imports System.Data

''' <summary>
''' Runs SQL against a VistaDB database: each public method builds its own connection settings from
''' ConnectionString, executes one statement, then closes connections and clears the pools before
''' returning. Results come back through return values and through the RecordsAffected, PKID and
''' Errors properties, which the next call overwrites, so read them right after the call that set
''' them. Failures are caught instead of thrown: messages go into Errors, a message box can show
''' them alongside the SQL, and DBLookup, ExecuteQuery and ExecuteNonQuery also raise the completion
''' events.
''' </summary>
Public Class VistaDBSQLText
    Implements IDisposable

    ''' <summary>
    ''' Raised by DBLookup, ExecuteQuery and ExecuteNonQuery after their statement runs, even when
    ''' ExecuteQuery or ExecuteNonQuery then returns False; GetDataSet and GetDataTable raise
    ''' neither event.
    ''' </summary>
    Public Delegate Sub QueryFinishedSuccessfullyEventHandler()
    Public Event QueryFinishedSuccessfully As QueryFinishedSuccessfullyEventHandler

    ''' <summary>
    ''' Raised from the catch blocks, so handlers run before the Finally block shows any error
    ''' dialog.
    ''' </summary>
    Public Delegate Sub QueryFinishedWithErrorsEventHandler()
    Public Event QueryFinishedWithErrors As QueryFinishedWithErrorsEventHandler



    'To detect redundant calls
    Private disposedValue As Boolean

    ''' <summary>
    ''' No connection outlives a call, because each method opens and releases its own, so there is
    ''' nothing to free here beyond setting the flag.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Used as the DataSource of a VistaDBConnectionStringBuilder, so it holds the data source
    ''' value rather than a full connection string.
    ''' </summary>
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
    ''' Cleared at the start of every query method, so it only describes the most recent call;
    ''' VistaDB exceptions from DBLookup and ExecuteNonQuery add two entries, the error code and
    ''' then the message.
    ''' </summary>
    Private _Errors As New ArrayList
    Public ReadOnly Property Errors() As ArrayList
        Get
            Return _Errors
        End Get
    End Property
    ''' <summary>
    ''' Both the callers and DisplayErrors check this flag, so setting it False suppresses the
    ''' message box while Errors is still filled.
    ''' </summary>
    Private _DisplayErrorDialog As Boolean = True
    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get
        Set(ByVal Value As Boolean)
            _DisplayErrorDialog = Value
        End Set
    End Property
    ''' <summary>
    ''' Written only by ExecuteNonQuery.
    ''' </summary>
    Private _RecordsAffected As Integer = 0
    Public Property RecordsAffected() As Integer
        Get
            Return _RecordsAffected
        End Get
        Set(ByVal Value As Integer)
            _RecordsAffected = Value
        End Set
    End Property
    Private _PKID As Integer = 0
    Public Property PKID() As Integer
        Get
            Return _PKID
        End Get
        Set(ByVal Value As Integer)
            _PKID = Value
        End Set
    End Property
    Private Sub DisplayErrors(ByVal arrErrors As ArrayList, ByVal theSQL As String)
        Dim strErrors As String = ""
        For Each objErr As Object In arrErrors
            ' Option Strict Off lets integer error codes concatenate here, giving one line per
            ' entry.
            strErrors = strErrors & objErr & Chr(13) & Chr(10)
        Next
        ' The message lists the SQL first, then a row of asterisks, then the collected errors.
        If _DisplayErrorDialog Then MsgBox("The following SQL Errors were detected while trying to execute the following SQL:" & Chr(13) & Chr(10) & theSQL & Chr(13) & Chr(10) & "***************" & Chr(13) & Chr(10) & strErrors, MsgBoxStyle.Critical, "SQL Failure")
    End Sub
    ''' <summary>
    ''' Returns the first column of the first row as text, or an empty string when there are no rows
    ''' or the query fails; all four arguments must be non-Nothing, because reading Length on
    ''' Nothing throws before the Try begins.
    ''' </summary>
    Public Function DBLookup(ByVal vFieldName As String, ByVal vTableName As String, ByVal vWhereClause As String, ByVal vOrderBy As String) As String
        Dim strRetval As String = ""
        Dim objDS As New DataSet()
        Dim strSelect As String = ""
        _Errors.Clear()
        Dim objDR As DataRow
        ' For example, ("Name", "Customers", "ID=5", "") yields "Select Name FROM Customers WHERE
        ' ID=5 ", with the trailing space leaving room for an ORDER BY clause.
        strSelect = "Select " & vFieldName & " FROM " & vTableName
        If vWhereClause.Length > 0 Then strSelect = strSelect & " WHERE " & vWhereClause & " "
        If vOrderBy.Length > 0 Then strSelect = strSelect & "ORDER BY " & vOrderBy
        Try
            ' Every method uses these same settings: nonexclusive read-write open mode with
            ' transactions turned off.
            Dim vdbConnectionStringBuilder As VistaDBConnectionStringBuilder = New VistaDBConnectionStringBuilder
            vdbConnectionStringBuilder.DataSource = m_strConnection
            vdbConnectionStringBuilder.OpenMode = Global.VistaDB.VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vdbConnectionStringBuilder.TransactionMode = Global.VistaDB.Provider.VistaDBTransaction.TransactionMode.Off

            Dim objDA As New VistaDBDataAdapter(strSelect, vdbConnectionStringBuilder.ConnectionString)
            Using objDA
                objDA.Fill(objDS, "tabledata")
                ' Only the first row is read; the loop exits straight after it, so any later rows
                ' are ignored.
                For Each objDR In objDS.Tables(0).Rows
                    strRetval = objDR(0).ToString()
                    Exit For
                Next
                RaiseEvent QueryFinishedSuccessfully()
            End Using

        Catch exVDB As VistaDBException
            _Errors.Add(exVDB.ErrorCode)
            _Errors.Add(exVDB.Message)
            RaiseEvent QueryFinishedWithErrors()
        Catch ex As Exception
            _Errors.Add(ex.Message)
            RaiseEvent QueryFinishedWithErrors()
        Finally
            ' Each method clears the pools after its work, so no pooled connection lingers between
            ' calls.
            VistaDBConnection.ClearAllPools()
            If _Errors.Count > 0 And _DisplayErrorDialog Then DisplayErrors(_Errors, strSelect)
            objDS.Dispose()
        End Try
        Return strRetval
    End Function
    ''' <summary>
    ''' Returns a copy because the filled DataSet is disposed in Finally; on any failure the result
    ''' is Nothing and no event is raised.
    ''' </summary>
    Public Function GetDataSet(ByVal vSQL As String) As DataSet
        Dim objDSOrig As DataSet = Nothing
        _Errors.Clear()
        Dim objDS As New DataSet
        Dim vdbConnectionStringBuilder As VistaDBConnectionStringBuilder
        Try
            vdbConnectionStringBuilder = New VistaDBConnectionStringBuilder
            vdbConnectionStringBuilder.DataSource = m_strConnection
            vdbConnectionStringBuilder.OpenMode = Global.VistaDB.VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vdbConnectionStringBuilder.TransactionMode = Global.VistaDB.Provider.VistaDBTransaction.TransactionMode.Off

            Dim objDA As New VistaDBDataAdapter(vSQL, vdbConnectionStringBuilder.ConnectionString)
            Using objDA
                objDA.Fill(objDS, "tabledata")
                ' Only reached when Fill succeeds, so objDSOrig stays Nothing after an error.
                objDSOrig = objDS.Copy()
            End Using
        Catch ex As Exception
            _Errors.Add(ex.Message)
        Finally
            VistaDBConnection.ClearAllPools()
            If _Errors.Count > 0 And _DisplayErrorDialog Then DisplayErrors(_Errors, vSQL)
            objDS.Dispose()
        End Try
        Return objDSOrig
    End Function
    ''' <summary>
    ''' Returns a copy of the single filled table, or Nothing on failure; like GetDataSet it raises
    ''' no events.
    ''' </summary>
    Public Function GetDataTable(ByVal vSQL As String) As DataTable
        Dim objReturnTable As DataTable = Nothing
        _Errors.Clear()
        Dim objDS As New DataSet
        Dim objDT As New DataTable
        Try
            Dim vdbConnectionStringBuilder As VistaDBConnectionStringBuilder = New VistaDBConnectionStringBuilder
            vdbConnectionStringBuilder.DataSource = m_strConnection
            vdbConnectionStringBuilder.OpenMode = Global.VistaDB.VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vdbConnectionStringBuilder.TransactionMode = Global.VistaDB.Provider.VistaDBTransaction.TransactionMode.Off

            Dim objDA As New VistaDBDataAdapter(vSQL, vdbConnectionStringBuilder.ConnectionString)
            Using objDA
                objDA.Fill(objDS, "tabledata")

                ' Fill named the table "tabledata", and it is the DataSet's first table, so index
                ' 0 selects it.
                objDT = objDS.Tables(0)

                objReturnTable = objDT.Copy
            End Using
        Catch ex As Exception
            _Errors.Add(ex.Message)
        Finally
            VistaDBConnection.ClearAllPools()
            If _Errors.Count > 0 And _DisplayErrorDialog Then DisplayErrors(_Errors, vSQL)
            objDT.Dispose()
        End Try
        Return objReturnTable
    End Function
    Public Function ExecuteQuery(ByVal vSQL As String) As Boolean

        Dim blnReturn As Boolean = False
        _Errors.Clear()
        Try
            Dim vdbConnectionStringBuilder As VistaDBConnectionStringBuilder = New VistaDBConnectionStringBuilder
            vdbConnectionStringBuilder.DataSource = m_strConnection
            vdbConnectionStringBuilder.OpenMode = Global.VistaDB.VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vdbConnectionStringBuilder.TransactionMode = Global.VistaDB.Provider.VistaDBTransaction.TransactionMode.Off

            Dim strSQL As String
            ' CommandText is replaced later with the identity query, so this copy keeps the error
            ' dialog showing the caller's SQL.
            strSQL = vSQL
            Using objConn As New VistaDBConnection(vdbConnectionStringBuilder.ConnectionString)
                Using objComm As New VistaDBCommand(vSQL, objConn)
                    Using objDA As New VistaDBDataAdapter(objComm)
                        Try
                            objConn.Open()
                            ' Option Strict Off converts the scalar to Integer; a statement that
                            ' returns no rows gives Nothing, which becomes 0 and triggers the
                            ' identity lookup.
                            _PKID = objComm.ExecuteScalar
                            If _PKID > 0 Then
                                blnReturn = True
                            Else
                                ' Runs on the same open connection, so it returns the identity
                                ' generated by the statement just executed; for example, an INSERT
                                ' that produced ID 42 leaves PKID = 42 and returns True.
                                objComm.CommandText = "Select @@IDENTITY"
                                _PKID = objComm.ExecuteScalar
                                If _PKID > 0 Then
                                    blnReturn = True
                                End If
                            End If
                            ' Raised even if neither value was positive and the method returns
                            ' False.
                            RaiseEvent QueryFinishedSuccessfully()
                        Catch exVDB As VistaDBException
                            _Errors.Add(exVDB.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Catch ex As Exception
                            _Errors.Add(ex.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Finally
                            If Not IsNothing(objConn) Then
                                objConn.Close()
                            End If
                            objConn.Dispose()
                            If Not IsNothing(objComm) Then
                                objComm.Dispose()
                            End If
                            VistaDBConnection.ClearAllPools()
                            If _Errors.Count > 0 And _DisplayErrorDialog Then DisplayErrors(_Errors, strSQL)
                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception

        End Try
        Return blnReturn
    End Function
    ''' <summary>
    ''' Returns True only when at least one row was affected; an UPDATE that matches no rows still
    ''' raises QueryFinishedSuccessfully but returns False.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal vSQL As String) As Boolean

        Dim blnReturn As Boolean = False
        _Errors.Clear()
        Try
            Dim vdbConnectionStringBuilder As VistaDBConnectionStringBuilder = New VistaDBConnectionStringBuilder
            vdbConnectionStringBuilder.DataSource = m_strConnection
            vdbConnectionStringBuilder.OpenMode = Global.VistaDB.VistaDBDatabaseOpenMode.NonexclusiveReadWrite
            vdbConnectionStringBuilder.TransactionMode = Global.VistaDB.Provider.VistaDBTransaction.TransactionMode.Off

            Using objConn As New VistaDBConnection(vdbConnectionStringBuilder.ConnectionString)
                Using objComm As New VistaDBCommand(vSQL, objConn)
                    Using objDA As New VistaDBDataAdapter(objComm)
                        Try
                            objConn.Open()
                            ' Reset after Open succeeds, so an execute failure leaves 0, while a
                            ' failure in Open keeps the count from the previous call.
                            _RecordsAffected = 0
                            _RecordsAffected = objComm.ExecuteNonQuery
                            If _RecordsAffected > 0 Then
                                blnReturn = True
                            End If
                            RaiseEvent QueryFinishedSuccessfully()
                        Catch exVDB As VistaDBException
                            _Errors.Add(exVDB.ErrorCode)
                            _Errors.Add(exVDB.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Catch ex As Exception
                            _Errors.Add(ex.Message)
                            RaiseEvent QueryFinishedWithErrors()
                        Finally
                            If Not IsNothing(objConn) Then
                                objConn.Close()
                            End If
                            objConn.Dispose()
                            If Not IsNothing(objComm) Then
                                objComm.Dispose()
                            End If
                            VistaDBConnection.ClearAllPools()
                            If _Errors.Count > 0 And _DisplayErrorDialog Then DisplayErrors(_Errors, vSQL)
                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception

        End Try
        Return blnReturn
    End Function
End Class
