' Stores Outlook messages in the app's database and on disk. It checks whether a parsed message
' has attachments or embedded messages, writes a message and its attachments out as files
' (recursing into embedded messages), inserts an email row plus its file blob, and looks up
' existing email or attachment rows. Each database method picks VistaDB or SQL Server helper
' objects from _SQLEdition and uses the matching connection string (_gCN or _cnSQLServer) through
' late-bound Object variables. Lookups return 0 for "not found" and swallow errors, while the save
' and insert methods report errors in a message box.
Imports System.IO
Imports System.Data
Imports SYSALIN.Controls.Grid
Imports Bytescout.Document

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True as soon as the message holds at least one attachment or embedded message; on an
    ''' exception it shows the error and returns whatever was found before it.
    ''' </summary>
    Private Function HasEmailAttachments(ByVal outlookMsg As OutlookStorage.Message) As Boolean
        Dim RetVal As Boolean = False

        Dim Attch As OutlookStorage.Attachment
        Dim Msg As OutlookStorage.Message

        Try
            ' Each loop only tests whether its collection is non-empty; every element just sets
            ' the flag again.
            For Each Attch In outlookMsg.Attachments
                RetVal = True
            Next

            For Each Msg In outlookMsg.Messages
                RetVal = True
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Writes the message under a name built from its subject, then writes each attachment twice:
    ''' once as a bare file name resolved against the current directory, and once under _tempPath.
    ''' After that it recurses into embedded messages with the same ID.
    ''' </summary>
    Private Sub SaveMessage(ByVal intBinaryFileID As Integer, ByVal outlookMsg As OutlookStorage.Message)
        Try
            ' Colons are removed before RemoveIllegalChars runs, so a subject such as "Re: Offer"
            ' becomes "Re Offer".
            Dim sEmailFileName As String = outlookMsg.Subject.Replace(":", "")

            sEmailFileName = RemoveIllegalChars(sEmailFileName)

            outlookMsg.Save(sEmailFileName)

            Dim Attch As OutlookStorage.Attachment
            Dim attachmentBytes() As Byte
            Dim writeStream As FileStream
            For Each Attch In outlookMsg.Attachments
                attachmentBytes = Attch.Data
                ' Only the base name goes through RemoveIllegalChars, and the extension is added
                ' back unchanged. File.Create overwrites an existing file of the same name.
                writeStream = File.Create(RemoveIllegalChars(System.IO.Path.GetFileNameWithoutExtension(Attch.Filename)) & System.IO.Path.GetExtension(Attch.Filename))
                Try

                    writeStream.Write(attachmentBytes, 0, attachmentBytes.Length)

                    Dim TempAttachmentFileName As String = Attch.Filename

                    Dim sAttachmentFileExt As String = System.IO.Path.GetExtension(TempAttachmentFileName)
                    TempAttachmentFileName = System.IO.Path.GetFileNameWithoutExtension(TempAttachmentFileName)

                    TempAttachmentFileName = RemoveIllegalChars(TempAttachmentFileName) & sAttachmentFileExt

                    ' _tempPath is joined by plain concatenation, so it must already end with a
                    ' path separator.
                    System.IO.File.WriteAllBytes(_tempPath & TempAttachmentFileName, Attch.Data)

                Finally
                    ' The Finally block closes the stream even when Write throws. That exception
                    ' then reaches the outer Catch, which stops the remaining attachments and
                    ' embedded messages of this message.
                    writeStream.Close()
                End Try
                If Not writeStream Is Nothing Then writeStream = Nothing

            Next Attch

            Dim Msg As OutlookStorage.Message
            For Each Msg In outlookMsg.Messages
                ' Each recursive call has its own Try, so a failure inside one embedded message
                ' shows an error but lets the loop continue with its siblings.
                SaveMessage(intBinaryFileID, Msg)
            Next Msg
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one BinaryEmailInfo row and then stores the file's bytes as a blob under the new
    ''' key. It returns that key, or 0 if the file does not exist, the insert fails, no positive key
    ''' comes back, or an error occurs first.
    ''' </summary>
    Private Function AddSingleEmail(ByVal sFile As String, ByVal sSubject As String, ByVal sFileExt As String, ByVal sFromEmail As String, ByVal dtSentOrReceivedDate As DateTime, ByVal sRecipients As String, ByVal bAttachments As Boolean, ByVal sContents As String) As Integer
        Dim iCurrentlyAddedBinaryFileID As Integer = 0

        Try
            ' Declaring the helpers as Object lets the same member calls work on either edition's
            ' class through late binding.
            Dim SQLServer As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SQLServer = New VistaDBSQLText
                SQLServer.ConnectionString = _gCN
            Else
                SQLServer = New SQLServer
                SQLServer.ConnectionString = _cnSQLServer
            End If

            Dim DBBinary As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                DBBinary = New VistaDBBinary(16384)
                DBBinary.ConnectionString = _gCN
            Else
                DBBinary = New SQLServerDBBinary
                DBBinary.ConnectionString = _cnSQLServer
            End If

            Dim dt As DateTime = Nothing
            Try
                If File.Exists(sFile) Then
                    Dim FileName As String = FileNameWithoutExtension(sFile)
                    Dim FileExt As String = FileExtensionOnlyFromFullPath(sFile)
                    Dim fi As FileInfo = New FileInfo(sFile)

                    ' FileInfo.Length is a Long. A file larger than Integer.MaxValue makes this
                    ' conversion throw, and the inner Catch reports it.
                    Dim file_size As Integer = fi.Length
                    dt = fi.LastWriteTime
                    Dim SqlQuery As String = ""
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        ' Text values are escaped by doubling single quotes. In this VistaDB
                        ' branch the dates are formatted by the default string conversion, while
                        ' the SQL Server branch formats them with SQLDateText.
                        SqlQuery = "INSERT INTO BinaryEmailInfo (Subject, Description, Contents, File_Name, File_Ext, Date_Uploaded, file_size, FromEmail, ReceivedOrSentDate, recipients, hasAttachments, added_by) VALUES "

                        SqlQuery += "("
                        SqlQuery += "'" & Replace(sSubject, "'", "''") & "'"
                        ' Description keeps the first 250 characters of the body, escaped, and
                        ' Contents keeps all of it. For example, a 400-character body stores 250
                        ' in Description.
                        SqlQuery += ",'" & Replace(Mid(sContents, 1, 250), "'", "''") & "'"
                        SqlQuery += ",'" & Replace(sContents, "'", "''") & "'"
                        SqlQuery += ",'" & Replace(FileName, "'", "''") & "'"
                        SqlQuery += ",'" & Replace(sFileExt, "'", "''") & "'"
                        SqlQuery += ",'" & Now & "'"
                        SqlQuery += "," & file_size & ""
                        SqlQuery += ",'" & Replace(sFromEmail, "'", "''") & "'"
                        SqlQuery += ",'" & dtSentOrReceivedDate & "'"
                        SqlQuery += ",'" & Replace(sRecipients, "'", "''") & "'"
                        If bAttachments Then
                            SqlQuery += ",1"
                        Else
                            SqlQuery += ",0"
                        End If
                        ' _UserID is a number, so it is appended without quotes.
                        SqlQuery += "," & _UserID & " "
                        SqlQuery += ")"
                    Else
                        SqlQuery = "INSERT INTO BinaryEmailInfo (Subject, Description, Contents, File_Name, File_Ext, Date_Uploaded, file_size, FromEmail, ReceivedOrSentDate, recipients, hasAttachments, Added_By) VALUES "

                        SqlQuery += "("
                        SqlQuery += "'" & Replace(sSubject, "'", "''") & "'"
                        SqlQuery += ",'" & Replace(Mid(sContents, 1, 250), "'", "''") & "'"
                        SqlQuery += ",'" & Replace(sContents, "'", "''") & "'"
                        SqlQuery += ",'" & Replace(FileName, "'", "''") & "'"
                        SqlQuery += ",'" & Replace(sFileExt, "'", "''") & "'"
                        SqlQuery += ",'" & SQLDateText(Now) & "'"
                        SqlQuery += "," & file_size & ""
                        SqlQuery += ",'" & Replace(sFromEmail, "'", "''") & "'"
                        SqlQuery += ",'" & SQLDateText(dtSentOrReceivedDate) & "'"
                        SqlQuery += ",'" & Replace(sRecipients, "'", "''") & "'"
                        If bAttachments Then
                            SqlQuery += ",1"
                        Else
                            SqlQuery += ",0"
                        End If
                        SqlQuery += "," & _UserID.ToString
                        SqlQuery += ")"
                    End If

                    Dim iBinaryFileID As Integer = 0
                    ' The helper's PKID is read as the new row's id only when ExecuteQuery reports
                    ' success.
                    If SQLServer.ExecuteQuery(SqlQuery) Then
                        iBinaryFileID = SQLServer.PKID
                    End If

                    If iBinaryFileID > 0 Then
                        ' The id is recorded before the blob is saved, so if the blob step throws,
                        ' the message box appears and the row's id is still returned.
                        iCurrentlyAddedBinaryFileID = iBinaryFileID
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            DBBinary.SaveEmailToDB(iBinaryFileID, sFile)
                        Else
                            ' SQL Server uses the generic blob writer, naming key column "id" and
                            ' blob column "document_blob" in BinaryEmailInfo.
                            DBBinary.SaveBLOBToDB(iBinaryFileID, sFile, "id", _
                     "BinaryEmailInfo", "document_blob")

                        End If
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Critical Error")
        End Try

        Return iCurrentlyAddedBinaryFileID
    End Function

    ''' <summary>
    ''' Returns the id of an email in the currently selected category whose subject and sent or
    ''' received time match, or 0 if there is none or any error occurs.
    ''' </summary>
    Private Function EmailExistsInDatabase(ByVal sSubject As String, ByVal SendReceivedDate As DateTime) As Integer
        If _traceIt Then Tracer(Nothing)

        Dim retVal As Integer = 0
        Try
            Dim SQLServer As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SQLServer = New VistaDBSQLText
                SQLServer.ConnectionString = _gCN
            Else
                SQLServer = New SQLServer
                SQLServer.ConnectionString = _cnSQLServer
            End If

            Dim SqlQuery As String = ""
            ' The DateTime becomes text in the current culture's format, and the steps below
            ' rebuild that text without its seconds.
            Dim dt As String = SendReceivedDate
            ' The last three characters are kept as the suffix. Tracing "10:15:30 AM" with
            ' colonIndex 6 gives " AM" here and "10:15" below, so the result is "10:15 AM". With a
            ' 24-hour pattern such as "10:15:30", the suffix is ":30", so the rebuilt text equals
            ' the original.
            Dim TimeZone As String = Mid(dt, dt.Length - 2, dt.Length)
            Dim colonIndex As Integer = InstrLast(dt, ":")
            Dim TimeWithoutSeconds As String = Mid(dt, 1, colonIndex - 1)
            Dim SecondsOnly As String = Mid(dt, colonIndex, dt.Length)

            dt = TimeWithoutSeconds & TimeZone

            ' Colons become spaces, then the subject is trimmed and its quotes doubled. Stored
            ' subjects must match this exact form to be found.
            Dim preparedSubject As String = Replace(sSubject, ":", " ")

            SqlQuery = "SELECT BinaryEmailInfo.id, BinaryEmailInfo.subject, BinaryEmailInfo.ReceivedOrSentDate "
            SqlQuery &= "FROM EmailFilesToCategories INNER JOIN BinaryEmailInfo ON EmailFilesToCategories.email_file_id = BinaryEmailInfo.id "
            ' The join through EmailFilesToCategories limits matches to emails linked to the
            ' category in _SelectedNodePKID.
            SqlQuery &= "WHERE CategoryID = " & _SelectedNodePKID & " "
            SqlQuery &= "AND (BinaryEmailInfo.subject ='" & Trim(Replace(preparedSubject, "'", "''")) & "' AND ReceivedOrSentDate = '" & dt & "')"

            Dim ds As DataSet = SQLServer.GetDataSet(SqlQuery)

            Dim iRowCount = ds.Tables(0).Rows.Count
            ' If several rows match, the id of the last one is returned.
            For Each dr As DataRow In ds.Tables(0).Rows
                retVal = dr("id")
            Next
        Catch ex As Exception

        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Runs the stored procedure sp_s_EmailAttachmentExistsForFile with the file title and the
    ''' owning email's id. It returns the id from the first result row, or 0 when there are no rows
    ''' or an error is swallowed.
    ''' </summary>
    Private Function EmailAttachmentExistsInDatabase(ByVal iBinaryFileID As Integer, ByVal sFileName As String, Optional ByVal FileCreationDate As DateTime = Nothing) As Integer
        If _traceIt Then Tracer(Nothing)

        Dim retVal As Integer = 0
        Try
            Dim SQLServer As Object = Nothing
            Dim params As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                SQLServer = New VistaDBStoredProcs
                SQLServer.ConnectionString = _gCN
                params = New VistaDBStoredProcs.VistadbParams
            Else
                SQLServer = New SQLStoredProcedures
                SQLServer.ConnectionString = _cnSQLServer
                params = New SQLdbParams
            End If

            ' Clears any earlier parameters before adding the two for this call.
            SQLServer.ClearParams()

            SQLServer.StoredProcedureName = "sp_s_EmailAttachmentExistsForFile"

            ' VistaDB parameters take a DbType and SQL Server parameters take a SqlDbType, both
            ' set through the same late-bound property.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                params.ColumnDataType = DbType.String
            Else
                params.ColumnDataType = SqlDbType.VarChar
            End If

            params.Direction = ParameterDirection.Input
            params.ParamName = "@FileTitle"
            params.SourceColumn = "title"
            params.ColumnDataValue = sFileName

            SQLServer.Add(params)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                params = New VistaDBStoredProcs.VistadbParams
            Else
                params = New SQLdbParams
            End If

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                params.ColumnDataType = DbType.Int32
            Else
                params.ColumnDataType = SqlDbType.Int
            End If

            params.Direction = ParameterDirection.Input
            params.ParamName = "@BinaryFileID"
            params.SourceColumn = "id"
            params.ColumnDataValue = iBinaryFileID

            SQLServer.Add(params)

            ' For this helper, ExecuteNonQuery returns a DataSet, and only its first table is
            ' read.
            Dim dsResult As DataSet = SQLServer.ExecuteNonQuery
            Dim idExists As Boolean = False
            Dim iRowCount As Integer = 0
            For Each dr As DataRow In dsResult.Tables(0).Rows
                idExists = True
                retVal = dr("id")
                ' The loop exits after the first row, so any later matches are ignored.
                Exit For
            Next
        Catch ex As Exception

        End Try

        Return retVal
    End Function

End Class
