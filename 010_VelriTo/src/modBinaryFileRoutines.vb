' Updates and archives document records in one of two database back ends, chosen by the shared
' _SQLEdition setting: VistaDB through the _gCN connection or SQL Server through _cnSQLServer.
' UpdateBinaryFile writes new size, date, version, hash and text content to an existing row
' through sp_u_BinaryFileInfo and then clears that row's WhatsChanged column. ArchiveBinaryFile
' reads a row by id and inserts a full copy, blob included, through sp_i_BinaryFilesArchive.
' IncrementVersionNumber raises a version string by 0.1; its result is stored only when
' _UseVersionControl is on. Both database methods catch exceptions from their database work and
' show them in a dialog.
Imports System.IO
Imports VB = Microsoft.VisualBasic

Module modBinaryFileRoutines
    ''' <summary>
    ''' Column positions in the row returned by sp_s_GetBinaryFileInfo. Each member is passed to
    ''' DataRow.Item as its integer ordinal, so id is column 0 and URL is column 14. The order here
    ''' must match that procedure's column order, or ArchiveBinaryFile copies the wrong fields.
    ''' </summary>
    Enum eBinaryFileInfoField
        id
        Title
        Description
        File_Name
        File_Ext
        Date_Uploaded
        File_Size
        version
        FileCreationDateTime
        DateLastModified
        document_blob
        HashData
        Thumbnail
        Contents
        URL
    End Enum
    ''' <summary>
    ''' Returns the version raised by 0.1: "1.0" gives "1.1", and Nothing is treated as "0", giving
    ''' "0.1". The result is a Double formatted in the current culture, so it is not padded, and
    ''' "0.9" gives "1". If the string parses under neither attempt, a message box is shown and
    ''' "1.0" is returned.
    ''' </summary>
    Friend Function IncrementVersionNumber(ByVal sVersionNo As String) As String
        If _traceIt Then Tracer(Nothing)
        Dim sNewVersion As String = ""
        Dim ErrOccured As Boolean = False

        'set default version if there is not one
        sNewVersion = "1.0"
        Try
            'it might just work in straight math without having to parse the values
            sNewVersion = (Double.Parse(If(sVersionNo, "0"), System.Globalization.NumberStyles.Float) + 0.1).ToString
        Catch ex As Exception
            ' Only records the failure; the second Try decides whether the fallback parse runs.
            ErrOccured = True
        End Try

        Try
            If ErrOccured Then
                'inc version number to 1 if version = .9
                '********************************************************
                Dim dTemp1 As Decimal = 0
                ' String.ToString with a format provider returns the same text. A Nothing version
                ' never reaches here, because If(...) above turned it into "0", which parses.
                Dim sVersion As String = sVersionNo.ToString(System.Globalization.CultureInfo.InvariantCulture)
                ' Invariant parse with NumberStyles.Number accepts "." as the decimal mark and ","
                ' as the thousands separator. Under a comma-decimal culture, "1.5" fails above but
                ' gives 1.5 here and then formats as "1,6". Under a period-decimal culture, "1,5"
                ' fails above and parses here as 15, giving "15.1".
                dTemp1 = Decimal.Parse(sVersion, System.Globalization.CultureInfo.InvariantCulture)
                ' The Decimal is converted to Double before adding, so the result is formatted the
                ' same way as in the first attempt.
                sNewVersion = (CDbl(dTemp1) + 0.1).ToString
            End If
        Catch ex As Exception
            ' A failure here shows a message box in the middle of the caller, and the default
            ' "1.0" is returned.
            MsgBox(ex.Message)
        End Try

        Return sNewVersion
    End Function
    ''' <summary>
    ''' Updates the BinaryFileInfo row intBinaryFileID through sp_u_BinaryFileInfo, then clears its
    ''' WhatsChanged column with a second statement. PathFileName is read only to hash the file when
    ''' version control is on. Returns True once the stored procedure call completes without
    ''' throwing.
    ''' </summary>
    Friend Function UpdateBinaryFile(ByVal PathFileName As String, ByVal sVersionNo As String, ByVal intFileSize As Integer, _
                                     ByVal dModifiedDate As Date, ByVal intBinaryFileID As Integer, ByVal intCategoryParentID As Integer, Optional ByVal sStringContent As String = "") As Boolean

        If _traceIt Then Tracer(Nothing)
        Dim blnReturnValue As Boolean = False

        ' Declared as Object and late-bound, so the same property and method calls below work
        ' against either provider's stored-procedure and parameter classes. Every parameter block
        ' repeats the edition branch to pick a DbType for VistaDB or an SqlDbType for SQL Server.
        Dim clsSQL As Object = Nothing
        Dim clsDbP As Object = Nothing
        ' Each back end has its own connection string, set once here and used by every call on
        ' clsSQL.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            clsSQL = New VistaDBStoredProcs
            clsSQL.ConnectionString = _gCN
            clsDbP = New VistaDBStoredProcs.VistadbParams
        Else
            clsSQL = New SQLStoredProcedures
            clsSQL.ConnectionString = _cnSQLServer
            clsDbP = New SQLdbParams
        End If

        Try
            Dim sSQL As String = ""


            ' Parameters are added in the order below. Each later block builds a new parameter
            ' object rather than reusing one already passed to Add.
            clsSQL.StoredProcedureName = "sp_u_BinaryFileInfo"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP.ColumnDataType = DbType.Int32
            Else
                clsDbP.ColumnDataType = SqlDbType.Int
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@BinaryFileID"
            clsDbP.SourceColumn = "id"
            clsDbP.ColumnDataValue = intBinaryFileID
            clsSQL.Add(clsDbP)

            'file size
            '****************************************************
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.Int32
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.Int
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@FileSize"
            clsDbP.SourceColumn = "file_size"
            clsDbP.ColumnDataValue = intFileSize
            clsSQL.Add(clsDbP)

            'version
            '****************************************************
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@VersionNo"
            clsDbP.SourceColumn = "version"
            'below, ignore the version for now.. Possibly in the future we can implement version control
            'indicate to the user that it is being treated as the same version - ie not an archived file
            Dim sNewVersion As String = sVersionNo
            ' Always computed, so an unparseable version can raise IncrementVersionNumber's
            ' message box even when the incremented value is then discarded.
            sNewVersion = IncrementVersionNumber(sVersionNo)
            ' With version control on, the stored version is the incremented one, so "2.3" becomes
            ' "2.4". Otherwise the caller's version is written back unchanged.
            If _UseVersionControl = True Then
                clsDbP.ColumnDataValue = sNewVersion
            Else
                clsDbP.ColumnDataValue = sVersionNo
            End If

            clsSQL.Add(clsDbP)

            'modified date
            '****************************************************
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.DateTime
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.DateTime
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@FileCreationDateTime"
            clsDbP.SourceColumn = "FileCreationDateTime"
            ' dModifiedDate is passed as @FileCreationDateTime; which column it fills is decided
            ' by sp_u_BinaryFileInfo.
            clsDbP.ColumnDataValue = dModifiedDate
            clsSQL.Add(clsDbP)

            'hash
            '****************************************************
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@HashData"
            clsDbP.SourceColumn = "HashData"
            ' Hashes the file on disk at PathFileName, so the file must exist and be readable when
            ' version control is on. Otherwise an empty hash is stored.
            If _UseVersionControl = True Then
                clsDbP.ColumnDataValue = MD5Hash.GetMD5HashForFile(PathFileName)
            Else
                clsDbP.ColumnDataValue = ""
            End If


            clsSQL.Add(clsDbP)

            'text content
            '****************************************************
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                ' SQL Server receives the content as Text and VistaDB as String. The default empty
                ' string is sent when the caller passes no content.
                clsDbP.ColumnDataType = SqlDbType.Text
            End If

            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@TextContent"
            clsDbP.SourceColumn = "Contents"
            clsDbP.ColumnDataValue = sStringContent
            clsSQL.Add(clsDbP)
            '****************************************************

            'change the LastUpdatedBy value
            If _SQLEdition <> SQLDatabaseType.VistaDB Then
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.Int
                clsDbP.Direction = ParameterDirection.Input
                clsDbP.ParamName = "@Last_Updated_By"
                clsDbP.SourceColumn = "Last_Updated_By"
                clsDbP.ColumnDataValue = _UserID
                clsSQL.Add(clsDbP)
            End If

            'dont think we need document blob
            Dim iSelected As ArrayList = clsSQL.ExecuteQuery

            ' Returned rows are not inspected; their count has no effect on the result.
            For Each sLine As Object In iSelected
                blnReturnValue = True
            Next

            ' Set before the WhatsChanged update, so if that update throws, the dialog is shown
            ' but the method still returns True.
            blnReturnValue = True

            ' Plain-SQL helper for the same back end and connection string as the stored-procedure
            ' call above.
            Dim clsDA As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDA = New VistaDBSQLText
                clsDA.ConnectionString = _gCN
            Else
                clsDA = New SQLServer
                clsDA.ConnectionString = _cnSQLServer
            End If

            ' The id is an Integer, so it adds only digits and an optional minus sign to the
            ' statement; id 42 gives "... Where id = 42".
            sSQL = "Update BinaryFileInfo Set WhatsChanged = '' Where id = " & CStr(intBinaryFileID)
            clsDA.ExecuteNonQuery(sSQL)

        Catch ex As Exception
            ' Turns off the handler's shared emailing flag before the dialog. The two quoted
            ' strings are passed exactly as written.
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("UpdateBinaryFile()", _
                            "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

        Return blnReturnValue
    End Function
    ''' <summary>
    ''' Copies the BinaryFileInfo row vPKID, with its blob, into a new record through
    ''' sp_i_BinaryFilesArchive, stamping the archive date with the current local time. Returns True
    ''' only when the procedure reports a new id greater than zero.
    ''' </summary>
    Friend Function ArchiveBinaryFile(ByVal vPKID As Integer) As Boolean
        'archiving takes place when a file changes so copy and save the archive file record into DB
        If _traceIt Then Tracer(Nothing)
        Dim blnReturnValue As Boolean = False
        'reset statistics

        Dim clsSQL As Object = Nothing
        Dim clsDbP As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            clsSQL = New VistaDBStoredProcs
            clsSQL.ConnectionString = _gCN
            clsDbP = New VistaDBStoredProcs.VistadbParams
        Else
            clsSQL = New SQLStoredProcedures
            clsSQL.ConnectionString = _cnSQLServer
            clsDbP = New SQLdbParams
        End If


        Try
            Dim iID As Integer = 0
            Dim s As String = ""
            Dim sContent As Byte()
            'get a current image of the file content that needs to be archived and 
            'move it from the current file to the archive table

            clsSQL.StoredProcedureName = "sp_s_GetBinaryFileInfo"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP.ColumnDataType = DbType.Int32
            Else
                clsDbP.ColumnDataType = SqlDbType.Int
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@FileID"
            clsDbP.SourceColumn = "id"
            clsDbP.ColumnDataValue = vPKID
            clsSQL.Add(clsDbP)

            ' The row is then read by column position through eBinaryFileInfoField. If no row
            ' exists for vPKID, Rows(0) throws and the method returns False after the dialog.
            Dim dt As DataTable = clsSQL.GetDataTable

            'grab only the binary, and version fields
            Dim sVersion As String = dt.Rows(0).Item(eBinaryFileInfoField.version)
            ' A DBNull blob cannot convert to a Byte array, so a row without file data fails here
            ' and is not archived.
            sContent = dt.Rows(0).Item(eBinaryFileInfoField.document_blob)

            Dim strm As New MemoryStream(sContent)

            ' The same stored-procedure object is reused for the insert. ClearParams empties the
            ' list built for the select, so only the parameters below go to
            ' sp_i_BinaryFilesArchive.
            clsSQL.ClearParams()

            'we have to extract the image record indicated by the vPKID and insert a new record
            'with all the same data except for the file data.
            '************************************************************************************

            clsSQL.StoredProcedureName = "sp_i_BinaryFilesArchive"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.Int32
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.Int
            End If
            ' Output parameter for the new archive id. The id is actually read back from the query
            ' result below, not from this parameter.
            clsDbP.Direction = ParameterDirection.Output
            clsDbP.ParamName = "@ID"
            clsDbP.SourceColumn = "id"
            clsDbP.ColumnDataValue = 0
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.Int32
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.Int
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@BinaryFileID"
            clsDbP.SourceColumn = "binary_file_id"
            ' Links the archive record to the live row it was copied from.
            clsDbP.ColumnDataValue = vPKID
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@Title"
            clsDbP.SourceColumn = "Title"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.Title)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@Description"
            clsDbP.SourceColumn = "Description"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.Description)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@FileName"
            clsDbP.SourceColumn = "file_name"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.File_Name)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@FileExt"
            clsDbP.SourceColumn = "file_ext"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.File_Ext)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.DateTime
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.DateTime
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@DateUploaded"
            clsDbP.SourceColumn = "date_uploaded"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.Date_Uploaded)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.Int32
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.Int
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@FileSize"
            clsDbP.SourceColumn = "file_size"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.File_Size)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@Version"
            clsDbP.SourceColumn = "version"
            ' Copies the version stored on the row at the moment of archiving.
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.version)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.DateTime
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.DateTime
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@FileCreationDateTime"
            clsDbP.SourceColumn = "FileCreationDateTime"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.FileCreationDateTime)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.DateTime
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.DateTime
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@DateLastModified"
            clsDbP.SourceColumn = "date_last_modified"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.DateLastModified)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.DateTime
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.DateTime
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@DateArchived"
            clsDbP.SourceColumn = "date_archived"
            ' The archive date comes from this machine's local clock, not the database server's.
            clsDbP.ColumnDataValue = VB.Now()
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@Contents"
            clsDbP.SourceColumn = "Contents"
            ' Contents and WhatsChanged are read by column name rather than by enum position, so
            ' their place in the result does not matter.
            clsDbP.ColumnDataValue = dt.Rows(0).Item("Contents")
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.Binary
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarBinary
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@Picture"
            clsDbP.SourceColumn = "document_blob"
            ' Sends the blob already loaded into sContent, as VarBinary for SQL Server or Binary
            ' for VistaDB.
            clsDbP.ColumnDataValue = sContent
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@URL"
            clsDbP.SourceColumn = "URL"
            clsDbP.ColumnDataValue = dt.Rows(0).Item(eBinaryFileInfoField.URL)
            clsSQL.Add(clsDbP)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                clsDbP = New VistaDBStoredProcs.VistadbParams
                clsDbP.ColumnDataType = DbType.String
            Else
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.VarChar
            End If
            clsDbP.Direction = ParameterDirection.Input
            clsDbP.ParamName = "@WhatsChanged"
            clsDbP.SourceColumn = "WhatsChanged"
            clsDbP.ColumnDataValue = dt.Rows(0).Item("WhatsChanged")
            clsSQL.Add(clsDbP)

            'change the LastUpdatedBy value
            If _SQLEdition <> SQLDatabaseType.VistaDB Then
                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.Int
                clsDbP.Direction = ParameterDirection.Input
                clsDbP.ParamName = "@Added_By"
                clsDbP.SourceColumn = "Added_By"
                clsDbP.ColumnDataValue = dt.Rows(0).Item("Added_By")
                clsSQL.Add(clsDbP)

                clsDbP = New SQLdbParams
                clsDbP.ColumnDataType = SqlDbType.Int
                clsDbP.Direction = ParameterDirection.Input
                clsDbP.ParamName = "@Last_Updated_By"
                clsDbP.SourceColumn = "Last_Updated_By"
                clsDbP.ColumnDataValue = dt.Rows(0).Item("Last_Updated_By")
                clsSQL.Add(clsDbP)
            End If


            ' Expects the first returned item to be text of the form "id=<number>", so "id=57"
            ' becomes 57. An empty result or non-numeric text throws into the Catch and the method
            ' returns False.
            Dim iSelected As ArrayList = clsSQL.ExecuteQuery
            s = CStr(iSelected(0))
            s = VB.Replace(s, "id=", "")
            iID = CInt(s)


            ' An id of 0 or less counts as a failed archive but shows no dialog.
            If iID > 0 Then
                blnReturnValue = True
            End If

            'exit if successfully archived the binary file
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("ArchiveBinaryFile()", _
                            "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        Finally

        End Try

        Return blnReturnValue
    End Function
End Module
