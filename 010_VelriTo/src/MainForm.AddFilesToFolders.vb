' Adds a disk file to a folder node of the document database and copies a stored file back out to
' the temp folder for comparison. The add path picks a VistaDB or SQL Server data layer from
' _SQLEdition and looks for a same-named file in the target folder. It then applies the check-out
' and size rules and extracts searchable text by extension. A new file is inserted, categorised
' and has its BLOB saved; an existing one goes to UpdateArchiveExistingFile. The SQL Server binary
' object lives in the shared field oSQLServerBinary, created fresh on each call, and
' UpdateBLOBUploadStatus reads its File_Size and Progress_Size into fProgressStatus.
#Region " Imports "

Imports System.IO
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Xml.XPath
Imports System.Drawing.Printing
Imports System.Text
Imports System.Security.Cryptography
Imports ExceptionHandlerLibrary


#End Region

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Form Controls "


#End Region

#Region " Private Fields "

#End Region

#Region " File Insertion/Updating "

    '''<summary> 
    ''' This Sub inserts each individual file after being checked 
    ''' against the global duplicate search term.  Each file selected
    ''' will be check and processed separately by the MainForm 
    ''' before being added to the database as a new file
    ''' 
    ''' </summary> 
    ''' <param name="iNodeID">Tree Node The File Will Be Saved In</param> 
    ''' <param name="sFile">File Being Processed</param> 
    ''' <remarks></remarks> 
    Friend Function AddUpdateSingleFilesToFolders(ByVal iNodeID As Integer, ByVal sFile As String, Optional ByVal sEmailText As String = "", Optional ByVal sURL As String = "", Optional ByVal sTitle As String = "") As Integer
        ' Tracing runs only while _traceIt is set.
        If _traceIt Then Tracer(Nothing)

        Dim retVal As Integer = 0
        ' A pending cancel request is used up here: the flag is reset and the function returns 0
        ' without touching the file, so only this one call is skipped.
        If _CancelUpload = True Then _CancelUpload = False : Exit Function

        ' The progress form is shown before any database or file work, so every later
        ' UpdateFormProgressMessage call has a form to update.
        ShowFormProgress()
        UpdateFormProgressMessage("Working...", "Assessing File", sFile, "Please Wait...", My.Resources.Analyzing)

        Dim oVistaDataBinary As Object = Nothing
        ' VistaDB objects use the _gCN connection and SQL Server objects use _cnSQLServer. Only
        ' the object for the active edition is created, so the other one stays Nothing for the
        ' rest of the call.
        If _SQLEdition = modCommon.SQLDatabaseType.VistaDB Then
            oVistaDataBinary = New VistaDBBinary(16384)
            oVistaDataBinary.ConnectionString = _gCN
        Else
            '-- Did not use the oData Layer because we bypass the oData Layer using a bytescout driver Control
            oSQLServerBinary = New SQLServerDBBinary
            oSQLServerBinary.ConnectionString = _cnSQLServer
        End If
        ' Filled from the file's LastWriteTime and passed on as the stored modification date for
        ' both insert and archive.
        Dim dtFileModified As New Date

        Dim iBinaryID As Integer = 0
        Dim oData As Object = Nothing
        If _SQLEdition = modCommon.SQLDatabaseType.VistaDB Then
            oData = New VistaDBSQLText
            oData.ConnectionString = _gCN
        Else
            oData = New SQLServer
            oData.ConnectionString = _cnSQLServer
        End If

        ' Any exception in the block below ends up at the catch, which makes the function return
        ' 0.
        Try
            ' A path that no longer exists skips all work, leaving iBinaryID at 0 as the result.
            If System.IO.File.Exists(sFile) Then
                Dim sFileTitle As String = modCommon.FileNameWithoutExtension(sFile)
                Dim sFileExtension As String = modCommon.FileExtensionOnlyFromFullPath(sFile)
                Dim fileInfo As New System.IO.FileInfo(sFile)
                Dim lngByteSize As Long = fileInfo.Length
                dtFileModified = fileInfo.LastWriteTime
                Dim sFileSize As String = ConvertSize(lngByteSize)

                '-- Does This File Already Exist (But Only In The Active Folder)
                iBinaryID = FileExistsInDatabase(iNodeID, sFileTitle & sFileExtension, Date.MinValue)

                ' The checkout check runs only in the enterprise version on SQL Server (VistaDB has
                ' no check-out columns) and only for a file already in this folder.
                If (_EnterpriseVersion And _SQLEdition <> SQLDatabaseType.VistaDB And iBinaryID > 0) Then
                    ' Check-out values come back as text from DBLookUp, so only the exact string
                    ' "True" counts as checked out.
                    Dim sCheckedOut As String = ""
                    Dim sCheckedOutBy As String = ""
                    Dim sTemp As String = oData.DBLookUp("isCheckedOut", "BinaryFileInfo", "id = " & iBinaryID, "")
                    If sTemp = "True" Then
                        'File is currently check-out by someone
                        sCheckedOutBy = oData.DBLookUp("CheckedOutByID", "BinaryFileInfo", "id = " & iBinaryID, "")
                        sCheckedOut = oData.DBLookUp("CheckedOutBy", "BinaryFileInfo", "id = " & iBinaryID, "")
                        ' A file checked out by another user blocks the update with a message and
                        ' returns 0. A file checked out by the current user falls through, and the
                        ' update releases their check-out.
                        If (sCheckedOutBy <> _UserID) Then
                            MsgBox("The File: " & sFileTitle & sFileExtension & " is currently checked out by " & sCheckedOut & " and cannot be updated due to it's checked-out status", vbInformation, "File Is Currently Checked-Out")
                            Exit Function
                        End If

                        'Clear the check-out information of the file
                        Dim sSQL As String = "Update BinaryFileInfo Set isCheckedOut = 0, " & _
                                        "CheckedOutBy = NULL, " & _
                                        "DateCheckedOut = NULL, " & _
                                        "CheckedOutByID = NULL " & _
                                        "WHERE id = " & iBinaryID
                        ' The check-out is cleared here, before the size check and parsing. A
                        ' later early exit, such as the user declining the size warning, still
                        ' leaves the file checked in.
                        oData.ExecuteNonQuery(sSQL)
                    End If
                End If

                '-- Get Max FileSize Settings
                Dim iMaxFileSize As Long
                ' 1048576 is 1024 × 1024, so _MaxFileSize is read as megabytes; a setting of 5
                ' gives a limit of 5,242,880 bytes.
                iMaxFileSize = 1048576 * _MaxFileSize

                ' "P" returns 0 with no message, "A" carries on, and "W" asks the user. An
                ' oversized file with any other setting also carries on, and a file at or under
                ' the limit enters none of the branches.
                If lngByteSize > iMaxFileSize And _PreventOrWarnOnMaxFileSize = "P" Then
                    'Prevent Upload If The File Exceeds The MaxFileSize ---- EXIT WILL PREVENT IMPORTING
                    Exit Function
                ElseIf lngByteSize > iMaxFileSize And _PreventOrWarnOnMaxFileSize = "A" Then
                    'Allow Upload No matter what the MaxFileSize is set to
                ElseIf lngByteSize > iMaxFileSize And _PreventOrWarnOnMaxFileSize = "W" Then
                    'Warn Upload if size exceeds the MaxFilesize -- USER CAN OVERRIDE AND IMPORT--
                    Dim sWarn As String = "The file:" & vbCrLf & sFileTitle & vbCrLf & "Exceeds The Maximum File Size Setting For This Document Database." & vbCrLf
                    ' For a 6 MB file under a 5 MB limit, the message reports the 6 MB size and 1
                    ' MB over the limit, both formatted by ConvertSize.
                    sWarn += "The size of this file is: " & ConvertSize(lngByteSize) & " making it " & ConvertSize(lngByteSize - iMaxFileSize) & " larger than the current setting allows." & vbCrLf & vbCrLf
                    sWarn += "Note: You can turn this warning off by selecting Database Options -> Settings -> Parsing Options Tab.  Or, you can increase the Maximimum File Size allowed select the Maximum File Size Tab." & vbCrLf & vbCrLf
                    sWarn += "Would you like to import the file anyway?" & vbCrLf
                    ' Answering No returns 0. Answering Yes repaints the form after the dialog
                    ' closes and goes on to import.
                    If MsgBox(sWarn, MsgBoxStyle.YesNo, "Maximum File Size Warning") = MsgBoxResult.No Then Exit Function
                    Me.Refresh()
                    Application.DoEvents()
                End If

                UpdateFormProgressMessage("Working...", "Analyzing File", sFile, sFileSize, My.Resources.Analyzing)
                Dim bParseContents As Boolean = False
                Dim sFileContents As String = ""

                ' Extensions are compared exactly as FileExtensionOnlyFromFullPath returns them,
                ' including the leading dot.
                If sFileExtension = ".txt" Or sFileExtension = ".eml" Then
                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFile, sFileSize, My.Resources.ParsingFile)
                    bParseContents = True
                    sFileContents = GetFileContents(sFile, "")

                ElseIf sFileExtension = ".rtf" Then
                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFile, sFileSize, My.Resources.ParsingFile)
                    ' Load a rich text file in the RichTextBox.
                    RichTextBoxConverter.LoadFile(sFile)
                    bParseContents = True
                    ' After LoadFile reads the RTF, the control's Text property yields the plain
                    ' text without formatting codes.
                    sFileContents = RichTextBoxConverter.Text

                ElseIf sFileExtension = ".htm" Or sFileExtension = ".html" Or sFileExtension = ".mht" Then
                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFile, sFileSize, My.Resources.ParsingFile)
                    Dim sHTMLContents As String = GetFileContents(sFile, "")

                    ' The pattern lazily removes everything from each "<" to the next ">", across
                    ' line breaks. For example, "<p>Hi</p>" becomes "Hi", while text between tags,
                    ' including script bodies, stays.
                    bParseContents = True
                    ' remove HTML tags
                    sFileContents = Regex.Replace(sHTMLContents, "<(.|\n)*?>", String.Empty)
                ElseIf sFileExtension = ".msg" Then
                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFile, sFileSize, My.Resources.ParsingFile)
                    bParseContents = True
                    ' Outlook .msg text is not read from the file but taken from the caller's
                    ' sEmailText.
                    sFileContents = sEmailText
                ElseIf sFileExtension = ".pdf" Then
                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFile, sFileSize, My.Resources.ParsingFile)
                    ' PDF text is extracted only when the PDFParsingOn setting is on and the file
                    ' is within _MaxPDFFileSize megabytes. With a limit of 10, a 10,485,760-byte
                    ' file is still parsed but one byte more is not.
                    If My.Settings.PDFParsingOn = True Then
                        If lngByteSize > (_MaxPDFFileSize * 1024 * 1024) Then
                            'Do Nothing
                        Else
                            sFileContents = parseUsingPDFBox(sFile)
                        End If
                    End If
                ElseIf sFileExtension = ".doc" Or sFileExtension = ".docx" Then
                    '-- Parse Document File Into Contents
                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFile, sFileSize, My.Resources.ParsingFile)
                    ' The Using block disposes the document object even if reading throws.
                    Using oDoc As New Bytescout.Document.Document
                        oDoc.Open(sFile)
                        Dim builder As New StringBuilder
                        ' A failure while reading paragraphs is shown to the user. Text collected
                        ' before the failure is still kept as the contents.
                        Try
                            For i As Integer = 0 To oDoc.ParagraphCount - 1
                                Dim p As Bytescout.Document.Paragraph = oDoc.GetParagraph(i)
                                ' Empty paragraph slots are skipped, and each paragraph is placed
                                ' on its own line.
                                If Not p Is Nothing Then
                                    builder.Append(p.ToString)
                                    builder.AppendLine()
                                End If
                            Next
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                        sFileContents = builder.ToString
                        bParseContents = True
                    End Using

                End If

                ' Any non-empty sEmailText replaces whatever text was extracted above, whatever
                ' the extension.
                If sEmailText Is Nothing Then sEmailText = ""
                If sEmailText.Length = 0 Then
                    'Do Nothing
                Else
                    sFileContents = sEmailText
                    bParseContents = True
                End If

                If bParseContents Then
                    UpdateFormProgressMessage("Working...", "Document Parsing Completed", sFile, sFileSize, My.Resources.Analyzing)
                Else
                    UpdateFormProgressMessage("Working...", "Document Parsing Skipped", sFile, sFileSize, My.Resources.Analyzing)
                End If


                '-- Does This File Already Exist (But Only In The Active Folder)
                UpdateFormProgressMessage("Working...", "Checking For Previous Existance Of File", sFile, sFileSize, My.Resources.Analyzing)

                ' An id of 0 means FileExistsInDatabase found no same-named file in this folder,
                ' so the file is new.
                If iBinaryID = 0 Then
                    UpdateFormProgressMessage("Working...", "Inserting File...", sFile, sFileSize, My.Resources.Analyzing)

                    '-- Yes This Is A New File-Insert As Directed
                    iBinaryID = InsertBinaryFile(sFile, System.IO.Path.GetDirectoryName(sFile), sFileTitle, sFileExtension, lngByteSize, iNodeID, dtFileModified, sFileContents, sURL, sTitle)
                    AssignBinaryFileToCategory(iBinaryID, iNodeID)
                    ' Relies on _bUseSQLServer being False exactly when _SQLEdition is VistaDB,
                    ' since only the matching binary object was created above.
                    If _bUseSQLServer = False Then
                        oVistaDataBinary.SaveBLOBToDB(iBinaryID, sFile)
                    Else
                        ' The SQL Server save names the key column, table and BLOB column
                        ' explicitly rather than relying on defaults.
                        oSQLServerBinary.SaveBLOBToDB(iBinaryID, sFile, "id", "BinaryFileInfo", "document_blob")
                    End If


                Else
                    ' For an existing file, UpdateArchiveExistingFile receives the folder, the
                    ' existing id, the new file, its modification date and the newly extracted
                    ' text.
                    UpdateFormProgressMessage("Working...", "Archving Previous Version Of File...", sFile, sFileSize, My.Resources.Analyzing)
                    '-- Yes This Is An Update To An Existing File
                    Dim sFileContentsPrevious As String = ""
                    sFileContentsPrevious = oData.DBLookUp("Contents", "BinaryFileInfo", "id=" & iBinaryID, "")

                    'Is this a version Of this file?
                    UpdateArchiveExistingFile(iNodeID, iBinaryID, sFile, dtFileModified, sFileContents)
                End If

            End If

        Catch ex As Exception
            '-- Return 0 Here As The User Will Be Told One Way Or The Other Through 
            '-- The Calling Procedure
            iBinaryID = 0
        End Try

        ' Errors caught above are silent. After an error the returned id is 0.
        UpdateFormProgressMessage("Working...", "Completing File Operations", sFile, "...", My.Resources.Analyzing)
        '*-- Return Notation Of The Binary File ID Just Inserted ---*
        retVal = iBinaryID
        ' Returns the new or existing record id, or 0 when the call exited early, the file was
        ' missing or an error occurred.
        Return retVal
    End Function
#End Region

#Region " Export Binary Files From Current View "

    ''' <summary>
    ''' Writes one stored file's BLOB into the temp folder under its stored name and extension. Any
    ''' error is shown in the handled-exception dialog with error e-mailing turned off.
    ''' </summary>
    Private Sub ExtractSelectedFileForComparison(ByVal BinaryFileInfoPKID As Integer)
        ' Tracing runs only while _traceIt is set.
        If _traceIt Then Tracer(Nothing)

        Try
            Dim oSQL As Object = Nothing
            ' The text-query object is chosen by edition in the same way as in the add routine.
            If _SQLEdition = modCommon.SQLDatabaseType.VistaDB Then
                oSQL = New VistaDBSQLText
                oSQL.ConnectionString = _gCN
            Else
                oSQL = New SQLServer
                oSQL.ConnectionString = _cnSQLServer
            End If
            Dim oFileIO As Object = Nothing
            ' For SQL Server the shared oSQLServerBinary field is replaced, which
            ' UpdateBLOBUploadStatus then reads.
            If _SQLEdition = modCommon.SQLDatabaseType.VistaDB Then
                oFileIO = New VistaDBBinary(16384)
                oFileIO.ConnectionString = _gCN
            Else
                '-- Did not use the oData Layer because we bypass the oData Layer using a bytescout driver Control
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            ' The download directory is always reset to the temp path. An empty temp path exits
            ' before the progress form appears.
            _DownloadDirectory = _tempPath
            If _DownloadDirectory = "" Then Exit Sub
            ShowFormProgress()

            ' The lookup expression joins the name and extension columns into the full file name
            ' in one query.
            Dim sContentFileName As String = oSQL.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & BinaryFileInfoPKID, "")
            Dim sContentFileSize As String = oSQL.DBLookup("file_size", "BinaryFileInfo", "id=" & BinaryFileInfoPKID, "")

            ' A numeric stored size is shown in readable units; a non-numeric value is displayed
            ' as it is.
            If IsNumeric(sContentFileSize) Then sContentFileSize = ConvertSize(CLng(sContentFileSize))

            UpdateFormProgressMessage("Working...", "Extracting File", _DownloadDirectory & sContentFileName, _
                                      "File Size: " & sContentFileSize, My.Resources.ExportingFile)

            If _DownloadDirectory.Length > 0 Then
                ' Uses the same _bUseSQLServer flag as the add routine to pick the binary object
                ' for the active edition.
                If _bUseSQLServer = False Then
                    oFileIO.RetrieveBLOBFromDB(BinaryFileInfoPKID, _DownloadDirectory & "\" & sContentFileName)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDB(BinaryFileInfoPKID, _DownloadDirectory & "\" & sContentFileName, "id", "BinaryFileInfo", "document_blob")
                End If
            End If
            UpdateFormProgressMessage("Finalizing File Extraction", "Extracting Completed", _DownloadDirectory & sContentFileName, "File Size: " & sContentFileSize, My.Resources.Refreshing)
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            ' The dialog is given the calling routine's label and fixed message text along with
            ' the exception.
            HandledExceptionManager.ShowDialog("ExtractSelectedFiles()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub


#End Region

#Region " SQL Server Binary Properties Refreshed "


    ''' <summary>
    ''' Custom Method Used To Update The ProgressStatus Control During Blob Export
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateBLOBUploadStatus()
        ' Tracing runs only while _traceIt is set.
        If _traceIt Then Tracer(Nothing)

        Try
            ' Does nothing while no progress form exists.
            If Not fProgressStatus Is Nothing Then
                ' The minor bar's maximum is the total file size and its value is the amount
                ' transferred so far; DoEvents then lets the form repaint during the transfer.
                fProgressStatus.ProgressMinorMax = oSQLServerBinary.File_Size
                fProgressStatus.ProgressMinorValue = oSQLServerBinary.Progress_Size
                ' Redraws the progress form so the new bar values show at once.
                fProgressStatus.RefreshAll()
                Application.DoEvents()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
