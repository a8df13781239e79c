' Holds settings for database maintenance tasks: connection string, server name, database name,
' remote backup path, and whether to show an error dialog. It also declares success and failure
' events for those tasks. A type converter lets the designer serialize a SQLStoredProcedures value
' as a call to its parameterless constructor, and a separate component class carries toolbox
' attributes.
Imports System.ComponentModel

<Serializable()> _
Public Class SQLTasks
    Public Event TaskFinishedSuccessfully()
    Public Event TaskFinishedWithErrors()
    Private _Errors As New Collections.ArrayList()
    Private _DisplayErrorDialog As Boolean = True
    Private _ConnectionString As String = ""
    Private _ServerName As String = ""
    Private _DatabaseName As String = ""
    Private _RemoteServerBackupPath As String = ""

    Public Property DisplayErrorDialog() As Boolean
        Get
            Return _DisplayErrorDialog
        End Get
        Set(ByVal value As Boolean)
            _DisplayErrorDialog = value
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

    Public Property DatabaseName() As String
        Get
            Return _DatabaseName
        End Get
        Set(ByVal value As String)
            _DatabaseName = value
        End Set
    End Property
    Public Property ServerName() As String
        Get
            Return _ServerName
        End Get
        Set(ByVal value As String)
            _ServerName = value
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
    Public Sub BackupDatabase()

    End Sub

    Public Sub TruncateLogFile()
        Dim strSQL As String = ""

    End Sub

End Class

''' <summary>
''' Shows SQLStoredProcedures as an expandable node in the property grid and tells the designer how
''' to recreate it in generated code.
''' </summary>
Friend Class SQLStoredProceduresTypeConverter
    Inherits ExpandableObjectConverter
    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destType As System.Type) As Boolean
        ' Reporting support for InstanceDescriptor is what lets designer code serialization call
        ' ConvertTo to get a constructor call.
        If destType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destType)
    End Function
    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As System.Type) As Object
        If destType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
            Dim ci As System.Reflection.ConstructorInfo = GetType(SQLStoredProcedures).GetConstructor(System.Type.EmptyTypes)
            ' isComplete = False tells the serializer that the constructor alone does not restore
            ' the object, so it also writes out the object's properties after the constructor
            ' call.
            Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, Nothing, False)
        ElseIf destType Is GetType(System.String) Then
            ' Returning an empty string leaves the grid cell's text blank next to the expand
            ' button, whatever the value holds.
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destType)
    End Function

End Class

''' <summary>
''' The toolbox bitmap is loaded as an embedded resource named DatabaseSQLServer.bmp, resolved
''' against this type's namespace.
''' </summary>
<Serializable()> _
<ToolboxBitmap(GetType(UnusedSQLServer), "DatabaseSQLServer.bmp")> _
<ToolboxItem(True)> _
Public Class UnusedSQLServer

End Class
