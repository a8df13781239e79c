' Registers one file or note in the database by calling the stored procedure sp_i_BinaryFileInfo,
' and returns the id of the new record. The single method first picks a procedure runner and a
' parameter type from _SQLEdition. VistaDB gets VistaDBStoredProcs with DbType-typed parameters on
' _gCN, and any other edition gets SQLStoredProcedures with SqlDbType-typed parameters on
' _cnSQLServer. It then adds an output id and a fixed sequence of input parameters, runs the
' query, and reads the id back from the returned list. It reads the shared form fields _traceIt,
' _SQLEdition, _UseVersionControl and _UserID, so those must be set before it is called.
Imports System.Security.Cryptography
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "User options"

#Region "Binary file utilities"

    ''' <summary>
    ''' Returns the id reported for the new row, or 0 when the query fails or returns nothing.
    ''' FullPathFileName feeds the hash and the stored folder, while FileNameOnly and
    ''' FileNameExtension feed the name fields and the default title. intFileSize and
    ''' vFileSystemDateTime are sent unchanged. The optional text and URL default to empty strings
    ''' and are sent as they are. For the optional title, an empty value means the file name is used
    ''' instead.
    ''' </summary>
    Friend Function InsertBinaryFile(ByVal FullPathFileName As String, _
                                ByVal PathFileName As String, _
                                ByVal FileNameOnly As String, _
                                ByVal FileNameExtension As String, _
                                ByVal intFileSize As Integer, _
                                ByVal intParentID As Integer, _
                                ByVal vFileSystemDateTime As Date, _
                                Optional ByVal sStringContent As String = "", _
                                Optional ByVal sURL As String = "", _
                                Optional ByVal sTitle As String = "") As Integer
        ' The trace call runs only when _traceIt is True.
        If _traceIt = True Then Tracer(Nothing)
        ' Starts at 0 and changes only when the whole Try block completes, so a caller can read 0
        ' as failure.
        Dim returnValue As Integer = 0

        Dim SQL As Object = Nothing
        Dim SP As Object = Nothing
        ' The runner and the parameter holder are both typed Object and used late-bound, so the
        ' two engines' classes only need matching member names such as ClearParams, Add,
        ' ExecuteQuery, ParamName and ColumnDataValue.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            SQL = New VistaDBStoredProcs
            SQL.ConnectionString = _gCN  ' Insert() function will open and close connection
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP = New VistaDBStoredProcs.VistadbParams
            Else
                SP = New SQLdbParams
            End If
        Else
            SQL = New SQLStoredProcedures
            SQL.ConnectionString = _cnSQLServer  ' Insert() function will open and close connection
            SP = New SQLdbParams
        End If

        Try
            Dim i As Integer = 0

            ' Empties any earlier parameters before the procedure name is set, so the list built
            ' below is the complete set sent to sp_i_BinaryFileInfo.
            SQL.ClearParams()
            SQL.StoredProcedureName = "sp_i_BinaryFileInfo"

            ' Each parameter below gets a newly created object before its fields are set. The
            ' VistaDB side puts DbType values into ColumnDataType, and the other side puts
            ' SqlDbType values there.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP.ColumnDataType = DbType.Int32
                Else
                    SP.ColumnDataType = SqlDbType.Int
                End If
            Else
                SP.ColumnDataType = SqlDbType.Int
            End If
            ' Declared as output with no input value, so the id is produced by the procedure
            ' rather than supplied by this method.
            SP.Direction = ParameterDirection.Output
            SP.ParamName = "@id"
            SP.SourceColumn = "id"
            SP.ColumnDataValue = Nothing
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@FullFileName"
            SP.SourceColumn = "title"
            ' The default title is the name followed by the extension. For example, "Q3's plan"
            ' and ".pdf" give "Q3's plan.pdf". This default is neither trimmed nor cut to length.
            Dim sFullFileName As String = FileNameOnly & FileNameExtension
            ' A non-empty sTitle replaces the default title. It is trimmed and cut to 250
            ' characters.
            If sTitle.Length > 0 Then
                sFullFileName = sTitle
                sFullFileName = Trim(sFullFileName)
                sFullFileName = Mid(sFullFileName, 1, 250)
            End If
            SP.ColumnDataValue = sFullFileName
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@FileNameOnly"
            SP.SourceColumn = "file_name"
            ' The plain file name is sent as given.
            SP.ColumnDataValue = FileNameOnly
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            ' The extension is sent exactly as passed in, so whether it carries a leading dot
            ' depends on the caller; the default title simply appends it to the name.
            SP.ParamName = "@FileExtension"
            SP.SourceColumn = "file_ext"
            SP.ColumnDataValue = FileNameExtension
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP.ColumnDataType = DbType.Int32
                Else
                    SP.ColumnDataType = SqlDbType.Int
                End If
            Else
                SP.ColumnDataType = SqlDbType.Int
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@FileSize"
            SP.SourceColumn = "file_size"
            ' The size goes through as an Integer, so the caller must already have fitted the file
            ' length into the Int32 range.
            SP.ColumnDataValue = intFileSize
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@VersionNo"
            SP.SourceColumn = "version"

            ' The version always starts as "1.0" here; the parse below turns it into a number and
            ' back to text.
            Dim VersionNo As String = "1.0"

            Try
                ' Parsing uses the invariant culture so the dot is read as a decimal point on any
                ' system. Worked through: "1.0" becomes Decimal 1.0, then Double 1, and
                ' Double.ToString gives "1", which is the value actually sent as @VersionNo.
                Dim dVersion As Decimal = Decimal.Parse(VersionNo, System.Globalization.CultureInfo.InvariantCulture)
                Dim dblVersion As Double = Convert.ToDouble(dVersion)
                VersionNo = dblVersion.ToString()
            Catch ex As Exception
                ' A parse failure only shows a message and leaves VersionNo unchanged, so the
                ' insert still goes ahead.
                MsgBox(ex.Message)
            End Try

            SP.ColumnDataValue = VersionNo
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.DateTime
            Else
                SP.ColumnDataType = SqlDbType.DateTime
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@DateUploaded"
            SP.SourceColumn = "date_uploaded"
            ' The upload time is the local clock at the moment of the call, while
            ' @FileCreationDateTime below carries the file-system date passed in by the caller.
            SP.ColumnDataValue = Now
            SQL.Add(SP)

            ' date file created on the file system
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.DateTime
            Else
                SP.ColumnDataType = SqlDbType.DateTime
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@FileCreationDateTime"
            SP.SourceColumn = "FileCreationDateTime"
            SP.ColumnDataValue = vFileSystemDateTime
            SQL.Add(SP)

            ' text only content, when adding a note
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                ' On the non-VistaDB path the note text is typed Text rather than VarChar, unlike
                ' the other string parameters.
                SP.ColumnDataType = SqlDbType.Text
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@TextContent"
            SP.SourceColumn = "Contents"
            SP.ColumnDataValue = sStringContent
            SQL.Add(SP)


            ' With version control off, the hash stays an empty string and is still sent, so
            ' @HashData is always present.
            Dim sHash As String = ""
            Dim iHashLen As Integer = 0

            ' conditionally calculate hash value based on options
            If _UseVersionControl = True Then
                ' Hashing reads the file at FullPathFileName, so with version control on that path
                ' has to be readable. Any exception raised here ends the Try block, so nothing is
                ' inserted and 0 is returned.
                sHash = MD5Hash.GetMD5HashForFile(FullPathFileName)
                iHashLen = sHash.Length
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@HashData"
            SP.SourceColumn = "HashData"
            SP.ColumnDataValue = sHash.ToString
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@URL"
            SP.SourceColumn = "URL"
            ' An empty URL is sent as an empty string, not as a null.
            SP.ColumnDataValue = sURL
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@WhatsChanged"
            SP.SourceColumn = "WhatsChanged"
            ' No change description is taken as input; an empty string is always sent.
            SP.ColumnDataValue = ""
            SQL.Add(SP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    SP = New VistaDBStoredProcs.VistadbParams
                Else
                    SP = New SQLdbParams
                End If
            Else
                SP = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.VistaDB Then
                SP.ColumnDataType = DbType.String
            Else
                SP.ColumnDataType = SqlDbType.VarChar
            End If
            SP.Direction = ParameterDirection.Input
            SP.ParamName = "@OriginalFileLocation"
            SP.SourceColumn = "OriginalFileLocation"
            ' Stores only the folder part with a trailing backslash; for example,
            ' "C:\Docs\plan.pdf" gives "C:\Docs\".
            SP.ColumnDataValue = IO.Path.GetDirectoryName(FullPathFileName) & "\"
            SQL.Add(SP)

            ' @AddedBy is left out for LocalDB, so that edition receives one parameter fewer;
            ' VistaDB and the remaining editions send _UserID.
            If _SQLEdition <> SQLDatabaseType.LocalDB Then

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        SP = New VistaDBStoredProcs.VistadbParams
                    Else
                        SP = New SQLdbParams
                    End If
                Else
                    SP = New SQLdbParams
                End If
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        SP.ColumnDataType = DbType.Int32
                    Else
                        SP.ColumnDataType = SqlDbType.Int
                    End If
                Else
                    SP.ColumnDataType = SqlDbType.Int
                End If
                SP.Direction = ParameterDirection.Input
                SP.ParamName = "@AddedBy"
                SP.SourceColumn = "added_by"
                SP.ColumnDataValue = _UserID
                SQL.Add(SP)
            End If


            ' ExecuteQuery runs the procedure and returns its results as an ArrayList, and each
            ' item is then treated as a string.
            Dim al As ArrayList = SQL.ExecuteQuery

            Dim s As String

            ' Every item overwrites i, so only the last one decides the returned id.
            For Each item As Object In al
                s = CType(item, String)
                ' Strips the "id=" prefix and relies on implicit conversion to Integer; for
                ' example, "id=57" becomes "57" and then 57. Text that is not a number raises an
                ' exception, which is caught below and leaves the result at 0.
                i = Replace(s, "id=", "")
            Next

            returnValue = i

        Catch ex As Exception
            ' Errors are reported in a message box and not rethrown, so callers see only the 0
            ' return value.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Error in InsertBinaryFile")
        End Try
        Return returnValue
    End Function




#End Region


#End Region

End Class
