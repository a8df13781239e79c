Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' Creates the ADO.NET connection, command and data adapter of the provider chosen by
''' EnumProviders: SqlClient for SQLClient, OleDb for OLEDB. Shared by SQLServer and
''' SQLStoredProcedures in both programs.
''' </summary>
Public NotInheritable Class ProviderFactory

    Public Shared Function GetConnection(ByVal ConnectionString As String, ByVal Provider As EnumProviders) As IDbConnection
        If Provider = EnumProviders.OLEDB Then Return New OleDbConnection(ConnectionString)
        Return New SqlConnection(ConnectionString)
    End Function

    Public Shared Function GetCommand(ByVal CommandText As String, ByVal CommandType As CommandType, ByVal CommandTimeout As Integer, ByVal Provider As EnumProviders) As IDbCommand
        Dim cmd As IDbCommand
        If Provider = EnumProviders.OLEDB Then
            cmd = New OleDbCommand(CommandText)
        Else
            cmd = New SqlCommand(CommandText)
        End If
        cmd.CommandType = CommandType
        cmd.CommandTimeout = CommandTimeout
        Return cmd
    End Function

    Public Shared Function GetAdapter(ByVal Provider As EnumProviders) As IDbDataAdapter
        If Provider = EnumProviders.OLEDB Then Return New OleDbDataAdapter()
        Return New SqlDataAdapter()
    End Function

End Class
