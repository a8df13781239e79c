Imports System.data
Imports System.Data.sqlclient
Imports System.IO.Path
Imports System.Drawing.Bitmap
Imports System.Drawing.Image
Imports System.Collections.CollectionBase
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.OleDb


Public Class SQLdbParams

    ''' <summary>
    ''' Defaults to the SqlClient provider when no provider is set.
    ''' </summary>
    Private _provider As EnumProviders = EnumProviders.SQLClient
    Private _ParamName As String = ""
    Private _SourceColumn As String = ""
    ''' <summary>
    ''' Held as Object, so any type description or value can be stored; nothing here converts or
    ''' checks it.
    ''' </summary>
    Private _ColumnDataType As Object
    Private _ColumnDataValue As Object
    Private _Size As Integer = 0
    Private _Direction As ParameterDirection

    Public Property Provider() As EnumProviders
        Get
            Return _provider
        End Get
        Set(ByVal Value As EnumProviders)
            _provider = Value
        End Set
    End Property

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

    Public Property ColumnDataType() As Object
        Get
            Return _ColumnDataType
        End Get
        Set(ByVal Value As Object)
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

    Public Property Size() As Integer
        Get
            Return _Size
        End Get
        Set(ByVal Value As Integer)
            _Size = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for a provider value outside the two enum members, for example CType(2,
    ''' EnumProviders).
    ''' </summary>
    Public Shared Function GetParameter(ByVal provider As EnumProviders) As IDbDataParameter
        Dim sqlParam As IDbDataParameter = Nothing

        Select Case provider

            Case EnumProviders.SQLClient
                sqlParam = New SqlClient.SqlParameter

            Case EnumProviders.OLEDB
                sqlParam = New OleDb.OleDbParameter

        End Select

        Return sqlParam
    End Function

    ''' <summary>
    ''' Always sets name, DbType and direction. Size, value and source column are set only when
    ''' meaningful, so size 0, a Nothing value or an empty column name leave the provider's defaults
    ''' in place. Size is a Short, so at most 32767.
    ''' </summary>
    Public Shared Function GetParameter(ByVal paramName As String, ByVal paramDirection As ParameterDirection, ByVal paramValue As Object, ByVal paramtype As DbType,
                ByVal sourceColumn As String, ByVal size As Short, ByVal provider As EnumProviders) As IDbDataParameter


        Dim param As IDbDataParameter = _
            GetParameter(provider)
        ' With an unknown provider the call above returns Nothing, so this line throws
        ' NullReferenceException.
        param.ParameterName = paramName
        param.DbType = paramtype
        If size > 0 Then param.Size = size
        If Not paramValue Is Nothing Then param.Value = paramValue
        param.Direction = paramDirection
        ' In Visual Basic a Nothing string compares equal to "", so a Nothing source column is
        ' skipped too.
        If sourceColumn <> "" Then param.SourceColumn = sourceColumn
        Return param
    End Function

End Class
