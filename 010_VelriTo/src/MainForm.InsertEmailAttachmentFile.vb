' Inserts one record describing an email attachment file by calling the stored procedure
' "sp_i_BinaryEmailInfo", and returns the id that the call reports. At run time it picks VistaDB
' or SQL Server from _SQLEdition, and it uses the matching stored-procedure wrapper and parameter
' classes. It builds one output parameter for @id and a series of input parameters, runs the
' query, and reads the new id from the returned list. It relies on form-level state: _SQLEdition,
' the connection strings _gCN and _cnSQLServer, _UserID and _traceIt. Errors raised inside the Try
' are shown in a message box and turned into a return value of 0.
Imports Draterio.Windows.Forms.v1

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports VistaDB
Imports VistaDB.Provider

Imports System.Xml.XPath
Imports System.Xml.Serialization

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "I/O Functions"

    ''' <summary>
    ''' Returns the new record's id, or 0 when the insert throws or produces no result. The record
    ''' is built from the file name, extension, size, text content and file-system time.
    ''' </summary>
    Friend Function InsertEmailAttachmentFile(ByVal FullPathFileName As String, ByVal PathFileName As String, ByVal FileNameOnly As String, ByVal FileNameExtension As String, ByVal intFileSize As Integer, ByVal intParentID As Integer, ByVal vFileSystemDateTime As DateTime, ByVal sStringContent As String) As Integer
        ' When tracing is on, the call is logged first. Tracing has no effect on the insert.
        If _traceIt Then
            Tracer(Nothing)
        End If
        ' The value stays 0 unless the whole insert completes, so callers must treat 0 as failure.
        Dim vReturn As Integer = 0

        ' These are declared without a type, so they become Object. Every property and method call
        ' on them below is therefore resolved at run time, against whichever wrapper and parameter
        ' class is chosen next.
        Dim sql = Nothing
        Dim param2 = Nothing


        ' The wrapper is created outside the Try. A failure in construction or in setting the
        ' connection string reaches the caller as an exception instead of a 0 return.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            sql = New VistaDBStoredProcs
            sql.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2 = New VistaDBStoredProcs.VistadbParams
            Else
                param2 = New SQLdbParams
            End If
        Else
            ' SQL Server uses its own wrapper and a separate connection string, _cnSQLServer,
            ' instead of _gCN.
            sql = New SQLStoredProcedures
            sql.ConnectionString = _cnSQLServer
            param2 = New SQLdbParams
        End If

        Try
#Region "insert"
            Dim arrResults As ArrayList
            Dim newParentID As Integer = 0
            ' The parameter list is emptied before the procedure name and the ordered Adds below
            ' are applied.
            sql.ClearParams()
            sql.StoredProcedureName = "sp_i_BinaryEmailInfo"
            ' Each parameter gets a newly created object of the class that matches the active
            ' wrapper, before its fields are filled and it is added.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            ' The type enum depends on the database: VistaDB parameters take System.Data.DbType,
            ' and SQL Server parameters take SqlDbType.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.Int32
                Else
                    param2.ColumnDataType = SqlDbType.Int
                End If
            Else
                param2.ColumnDataType = SqlDbType.Int
            End If
            ' @id is declared as output with no input value. The procedure supplies it, and it is
            ' read back from the ExecuteQuery result further down.
            param2.Direction = ParameterDirection.Output
            param2.ParamName = "@id"
            param2.SourceColumn = "id"
            param2.ColumnDataValue = Nothing
            sql.Add(param2)


            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.String
                Else
                    param2.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@FullFileName"
            param2.SourceColumn = "title"
            ' The extension is appended as given, with no separator. For example, "report" plus
            ' ".pdf" gives "report.pdf", but "report" plus "pdf" gives "reportpdf".
            param2.ColumnDataValue = FileNameOnly + FileNameExtension
            sql.Add(param2)


            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.String
                Else
                    param2.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@FileNameOnly"
            param2.SourceColumn = "file_name"
            param2.ColumnDataValue = FileNameOnly
            sql.Add(param2)

            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.String
                Else
                    param2.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@FileExtension"
            param2.SourceColumn = "file_ext"
            ' The extension is also stored on its own, separately from the combined name above.
            param2.ColumnDataValue = FileNameExtension
            sql.Add(param2)


            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.Int32
                Else
                    param2.ColumnDataType = SqlDbType.Int
                End If
            Else
                param2.ColumnDataType = SqlDbType.Int
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@FileSize"
            param2.SourceColumn = "file_size"
            ' The size is an Integer, so files larger than 2,147,483,647 bytes cannot be passed
            ' through this parameter.
            param2.ColumnDataValue = intFileSize
            sql.Add(param2)

            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.String
                Else
                    param2.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@VersionNo"
            param2.SourceColumn = "version"
            ' The version always starts from the literal "1.0".
            Dim version As String = "1.0"
            '======================================================
            Try
                ' Parsing with the invariant culture reads the dot as the decimal separator,
                ' whatever the user's locale is.
                Dim aVersionBase As Decimal = Decimal.Parse(version, System.Globalization.CultureInfo.InvariantCulture)
                Dim dblDocVersion As Double
                dblDocVersion = CDbl(aVersionBase)
                ' Converting to Double and back to text drops the trailing zero. "1.0" becomes 1.0
                ' and then "1", so @VersionNo receives "1".
                version = dblDocVersion.ToString
            Catch ex As Exception
                ' If the conversion throws, a message box is shown and version keeps its original
                ' text.
                MsgBox(ex.Message)
            End Try
            '======================================================
            param2.ColumnDataValue = version

            sql.Add(param2)


            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.DateTime
            Else
                param2.ColumnDataType = SqlDbType.DateTime
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@DateUploaded"
            param2.SourceColumn = "date_uploaded"
            ' @DateUploaded is the local time of this call. The file's own timestamp is sent
            ' separately as @FileCreationDateTime.
            param2.ColumnDataValue = Now
            sql.Add(param2)

            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.DateTime
            Else
                param2.ColumnDataType = SqlDbType.DateTime
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@FileCreationDateTime"
            param2.SourceColumn = "FileCreationDateTime"
            ' The caller's file-system time is passed unchanged.
            param2.ColumnDataValue = vFileSystemDateTime
            sql.Add(param2)


            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.String
                Else
                    param2.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@TextContent"
            param2.SourceColumn = "Contents"
            ' The attachment's text content is passed as a string parameter mapped to the Contents
            ' column.
            param2.ColumnDataValue = sStringContent
            sql.Add(param2)

            If _SQLEdition = SQLDatabaseType.VistaDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2 = New VistaDBStoredProcs.VistadbParams
                Else
                    param2 = New SQLdbParams
                End If
            Else
                param2 = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                param2.ColumnDataType = DbType.String
            Else
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    param2.ColumnDataType = DbType.String
                Else
                    param2.ColumnDataType = SqlDbType.VarChar
                End If
            End If
            param2.Direction = ParameterDirection.Input
            param2.ParamName = "@HashData"
            param2.SourceColumn = "HashData"
            ' The hash is always sent as an empty string from this method.
            param2.ColumnDataValue = ""
            sql.Add(param2)

            ' Only the SQL Server call gets @Added_By, taken from _UserID. The VistaDB call is
            ' made without that parameter.
            If Not _SQLEdition = SQLDatabaseType.VistaDB Then
                param2 = New SQLdbParams
                param2.ColumnDataType = SqlDbType.Int
                param2.Direction = ParameterDirection.Input
                param2.ParamName = "@Added_By"
                param2.SourceColumn = "Added_By"
                param2.ColumnDataValue = _UserID
                sql.Add(param2)
            End If

            ' ExecuteQuery returns an ArrayList, and each entry is expected to be text of the form
            ' "id=<number>".
            arrResults = sql.ExecuteQuery
            Dim sNewID As String
            ' Every entry is parsed, and each one overwrites newParentID, so the last entry wins.
            ' For example, a single entry "id=42" yields 42. An empty list leaves the value at 0.
            For Each guy As Object In arrResults
                sNewID = CStr(guy)
                ' If an entry is not numeric once "id=" is removed, CInt throws. The Catch below
                ' handles it, and the method returns 0.
                newParentID = CInt(Replace(sNewID, "id=", ""))
            Next
            '-----------------------------------
#End Region
            ' The id is copied to the return value only after parsing finishes, so a partial
            ' result is never returned.
            vReturn = newParentID
        Catch ex As Exception
            ' Exceptions from parameter building, execution or parsing are shown to the user and
            ' not rethrown. Callers only see the 0 return.
            MsgBox(ex.Message)
        End Try
        Return vReturn
    End Function

#End Region

End Class
