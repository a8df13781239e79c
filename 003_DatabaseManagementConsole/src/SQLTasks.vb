' Holds server, database, connection and backup-path settings for maintenance tasks on one SQL
' Server database, and declares events for reporting whether a task ended with or without errors.
Imports System.data
Imports System.data.SqlClient
Imports System.IO.Path
Imports System.reflection
Imports System.Drawing.Bitmap
Imports System.Drawing.Image
Imports System.Collections
Imports System.Collections.CollectionBase
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography

''' <summary>
''' Marked Serializable, which the BinaryFormatter imported above requires of any object it writes.
''' </summary>
<Serializable()>
Public Class SQLTasks

    Public Event TaskFinishedSuccessfully()

    Public Event TaskFinishedWithErrors()

    Private _Errors As New ArrayList

    Public Property DisplayErrorDialog As Boolean = True


    Public Property RemoteServerBackupPath As String = ""

    Public Property DatabaseName As String = ""

    Public Property ServerName As String = ""

    Public Property ConnectionString As String = ""


    Public Sub BackupDatabase()

    End Sub

    Public Sub TruncateLogFile()
        Dim sSQL As String = ""

    End Sub


End Class
