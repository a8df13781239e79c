' Lets a designer show an SQLStoredProcedures value as an expandable node in the property grid. It
' also writes the value into generated code as a call to its parameterless constructor, and as
' text it is always an empty string.
Imports System.IO.Path
Imports System.Drawing.Image
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.Reflection

#Region "SQL Stored Procedures TypeConverter"
Friend Class SQLStoredProceduresTypeConverter
    Inherits ExpandableObjectConverter

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destType As System.Type) As Boolean
        If destType Is GetType(InstanceDescriptor) Then
            Return True
        Else
            Return MyBase.CanConvertTo(context, destType)
        End If
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destType As System.Type) As Object
        Dim ci As ConstructorInfo
        If destType Is GetType(InstanceDescriptor) Then
            ci = GetType(SQLStoredProcedures).GetConstructor(System.Type.EmptyTypes)
            ' No arguments and isComplete False, so the code serializer emits the bare constructor
            ' and then serializes the object's properties one by one.
            Return New InstanceDescriptor(ci, Nothing, False)
        ElseIf destType Is GetType(String) Then
            Return ""
        Else
            Return MyBase.ConvertTo(context, culture, value, destType)
        End If
    End Function

End Class
#End Region
