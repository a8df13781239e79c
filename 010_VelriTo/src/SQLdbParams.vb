' Describes a data-adapter parameter (name, source column, type, value, direction, size and
' provider) and builds provider-specific IDbDataParameter objects through shared factory
' functions. The factories return a SqlParameter or an OleDbParameter depending on EnumProviders.
' The full overload fills in only the settings that were actually supplied, so provider defaults
' remain for the rest.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class SQLdbParams

    Private _provider As EnumProviders = EnumProviders.SQLClient
    Private _ParamName As String = ""
    Private _SourceColumn As String = ""
    Private _ColumnDataType As Object
    Private _ColumnDataValue As Object
    Private _Direction As ParameterDirection
    Private _Size As Integer = 0

    'these properties are accessed to set-up the database parameters
    'typically just prior to dataadapter.update
    Public Property Provider() As EnumProviders
        Get
            Provider = _provider
        End Get
        Set(ByVal value As EnumProviders)
            _provider = value
        End Set
    End Property

    Public Property ParamName() As String
        Get
            ParamName = _ParamName
        End Get
        Set(ByVal value As String)
            _ParamName = value
        End Set
    End Property

    Public Property SourceColumn() As String
        Get
            SourceColumn = _SourceColumn
        End Get
        Set(ByVal value As String)
            _SourceColumn = value
        End Set
    End Property

    Public Property ColumnDataType() As Object
        Get
            ColumnDataType = _ColumnDataType
        End Get
        Set(ByVal value As Object)
            _ColumnDataType = value
        End Set
    End Property

    Public Property ColumnDataValue() As Object
        Get
            ColumnDataValue = _ColumnDataValue
        End Get
        Set(ByVal value As Object)
            _ColumnDataValue = value
        End Set
    End Property
    Public Property Direction() As ParameterDirection
        Get
            Direction = _Direction
        End Get
        Set(ByVal value As ParameterDirection)
            _Direction = value
        End Set
    End Property
    Public Property Size() As Integer
        Get
            Size = _Size
        End Get
        Set(ByVal value As Integer)
            _Size = value
        End Set
    End Property

    ''' <summary>
    ''' Only SQLClient and OleDB produce a parameter; any other value returns Nothing.
    ''' </summary>
    Public Shared Function GetParameter(ByVal provider As EnumProviders) As IDbDataParameter
        Dim param As IDbDataParameter = Nothing
        Select Case provider
            Case EnumProviders.SQLClient
                param = New SqlParameter
            Case EnumProviders.OleDB
                param = New OleDbParameter
        End Select
        Return param

    End Function
    Public Shared Function GetParameter( _
        ByVal paramName As String, _
        ByVal paramDirection As ParameterDirection, _
        ByVal paramValue As Object, _
        ByVal paramtype As System.Data.DbType, _
        ByVal sourceColumn As String, _
        ByVal size As Short, _
        ByVal provider As EnumProviders) As IDbDataParameter
        ' With a provider other than SQLClient or OleDB, param is Nothing and the next line throws
        ' NullReferenceException.
        Dim param As IDbDataParameter = GetParameter(provider)
        param.ParameterName = paramName
        ' Setting the generic DbType lets each provider derive its own native type; for example,
        ' DbType.String becomes NVarChar on a SqlParameter.
        param.DbType = paramtype

        ' size is a Short, so it is at most 32767; zero or a negative value leaves the provider's
        ' default size, which SqlParameter infers from the value.
        If size > 0 Then
            param.Size = size
        End If
        ' A Nothing value leaves Value unset; callers that need SQL NULL must pass DBNull.Value.
        If paramValue IsNot Nothing Then
            param.Value = paramValue
        End If
        param.Direction = paramDirection
        ' VB string comparison treats Nothing as equal to "", so both Nothing and an empty name
        ' leave SourceColumn unset.
        If Not sourceColumn = "" Then
            param.SourceColumn = sourceColumn
        End If
        Return param
    End Function

End Class
