' Lets the user take stored documents out of the database, or replace them with newer copies from
' disk, from whichever file grid a menu item belongs to. The click handlers pass their grid to one
' of two routines. ImportNewFileVersion walks every grid row and finds each file on disk. When the
' file's MD5 differs from the stored hash, it extracts searchable text, archives the old version,
' then rewrites the metadata and the BLOB. CheckOutFiles marks each permitted selected row as
' checked out to the current user and writes its BLOB to a chosen folder. Both routines read the
' shared edition flags, connection strings and the oSQLServerBinary field.
Imports System.IO
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Net.Mime
Imports Draterio.Windows.Forms.v1.ListLib
Imports ExceptionHandlerLibrary
Imports Bytescout.Document


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Iterates all rows of oGrid, not only the selected ones, and ends by refreshing every grid
    ''' through LoadAllGrids. A cancel flag, or a file-name mismatch after browsing, exits early and
    ''' skips that refresh.
    ''' </summary>
    Private Sub ImportNewFileVersion(ByVal oGrid As LLRichDataGridView)
        ' The text-command object is late bound as Object, so the VistaDB and SQL Server wrappers
        ' are called through the same member names (GetDataSet, ExecuteNonQuery).
        Dim cn As Object = Nothing
        Dim rs As DataSet
        Dim iID As Integer
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            cn = New VistaDBSQLText
            cn.ConnectionString = _gCN
        Else
            cn = New SQLServer
            cn.ConnectionString = _cnSQLServer
        End If
        Dim dr As DataGridViewRow
        Dim sOriginalFileLocation As String
        Dim sFileName As String
        Dim sFileExt As String
        Dim sHash As String
        Dim sHashCheck As String
        Dim sFileSizeDB As String

        Dim dLastModified As Date
        Dim lFileLen As Long
        Dim rtbFile As RichTextBox
        Dim odoc As Document

        Dim ofd As OpenFileDialog
        ' Only one BLOB writer is built below: _db for VistaDB, oSQLServerBinary otherwise. The
        ' save step later picks a writer by _bUseSQLServer, so that flag has to agree with
        ' _SQLEdition.
        Dim _db As Object = Nothing



        If _SQLEdition = SQLDatabaseType.VistaDB Then
            ' 16384 is passed to the VistaDB binary helper's constructor.
            _db = New VistaDBBinary(16384)
            _db.ConnectionString = _gCN
        Else
            oSQLServerBinary = New SQLServerDBBinary
            oSQLServerBinary.ConnectionString = _cnSQLServer
        End If

        Dim TEXTFILE As String
        Dim sFileSizeMB As String
        sOriginalFileLocation = ""
        sFileName = ""
        sFileExt = ""
        sHash = ""
        sFileSizeDB = ""
        lFileLen = 0
        sFileSizeMB = ""
        dLastModified = Nothing
        TEXTFILE = ""
        For Each dr In oGrid.Rows
            ' Checked once per row, so a cancel takes effect between files, not in the middle of
            ' one. The flag is reset here so the next import starts uncancelled.
            If _CancelUpload Then
                _CancelUpload = False
                Exit Sub
            End If
            iID = dr.Cells(0).Value
            ' The id comes from the first cell of the grid row. It is concatenated into the SQL as
            ' an Integer, so only a number can reach the query text.
            rs = cn.GetDataSet("Select OriginalFileLocation, File_name, file_ext, version, HashData from BinaryFileInfo where id =" & iID.ToString)

            ' Each returned record overwrites these fields, so the values used below come from the
            ' last record for this id.
            For Each dr1 As DataRow In rs.Tables(0).Rows
                sOriginalFileLocation = dr1.Item("OriginalFileLocation").ToString
                sFileName = dr1.Item("File_name").ToString & dr1.Item("file_ext").ToString
                sFileExt = dr1.Item("file_ext").ToString
                sHash = dr1.Item("HashData").ToString
                ' sFileSizeDB receives the version column and is later passed to UpdateBinaryFile
                ' as its second argument.
                sFileSizeDB = dr1.Item("version").ToString

            Next
            ' Original location no longer valid, so get new location and compare hash
            If sOriginalFileLocation.Length = 0 Or System.IO.File.Exists(sOriginalFileLocation & sFileName) = False Then
                ' Reached when no location is stored or the file is gone from it. The user then
                ' locates the file, and its name must match the stored name exactly.
                ofd = New OpenFileDialog
                Dim sFilePath As String
                sFilePath = ""

                If sFileName.Length > 0 Then
                    ' Pre-filling the stored name, and filtering on its extension (for example
                    ' "File|*.pdf"), steers the user to the same file.
                    ofd.FileName = sFileName
                End If
                ofd.Multiselect = False
                ofd.Filter = "File|*" & sFileExt
                ofd.InitialDirectory = "C:\"
                ofd.ShowDialog()
                ' If the dialog is cancelled, FileName keeps the pre-filled bare name, which
                ' File.Exists resolves against the working directory. If nothing is found, this
                ' row is skipped.
                If System.IO.File.Exists(ofd.FileName) Then
                    ' A mismatch ends the whole import, not just this row, so later rows are left
                    ' unprocessed.
                    If System.IO.Path.GetFileName(ofd.FileName) <> sFileName Then
                        MsgBox("The file name of the selected file does not match the file name contained in the database", MsgBoxStyle.Information, "File Names Don't Match")
                        Exit Sub
                    Else
                        ' A trailing backslash is stored because every path below is built as
                        ' location & name with no separator of its own.
                        sOriginalFileLocation = System.IO.Path.GetDirectoryName(ofd.FileName) & "\"
                        Dim f1 As New IO.FileInfo(ofd.FileName)
                        lFileLen = f1.Length
                        dLastModified = f1.LastWriteTime
                        f1 = Nothing
                        sFileSizeMB = ConvertSize(lFileLen)
                        ' The new location is saved before the hash comparison, so it is kept even
                        ' when the content turns out unchanged. Single quotes are doubled for the
                        ' SQL literal.
                        cn.ExecuteNonQuery("Update BinaryFileInfo Set OriginalFileLocation = '" & Replace(sOriginalFileLocation, "'", "''") & "' Where id = " & iID)
                        Try
                            ' Progress updates are wrapped in empty Try blocks so that a failure
                            ' in the status UI never stops the import.
                            UpdateFormProgressMessage("Working...", "Analyzing File", sFileName, sFileSizeMB, My.Resources.Analyzing)
                        Catch ex As Exception

                        End Try

                        ' The hash is taken from the file on disk and compared with HashData from
                        ' the database.
                        sHashCheck = MD5Hash.GetMD5HashForFile(sOriginalFileLocation & sFileName)
                        ' CompareMethod.Text makes the comparison case-insensitive, so "AB12" and
                        ' "ab12" count as equal. Only a differing hash leads to text extraction,
                        ' archiving and the BLOB save; an identical file is left as is.
                        If StrComp(sHash, sHashCheck, CompareMethod.Text) <> 0 Then
                            ' Text is extracted only for the listed extensions. For any other
                            ' type, TEXTFILE is not assigned in this pass.
                            If sFileExt = ".txt" Or sFileExt = ".eml" Then
                                Try
                                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                                Catch ex As Exception

                                End Try
                                TEXTFILE = GetFileContents(sOriginalFileLocation & sFileName)
                            ElseIf sFileExt = ".rtf" Then
                                Try
                                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                                Catch ex As Exception

                                End Try

                                ' A throwaway RichTextBox turns RTF markup into plain text through
                                ' its Text property, and it is disposed straight after.
                                rtbFile = New RichTextBox
                                rtbFile.LoadFile(sOriginalFileLocation & sFileName)
                                TEXTFILE = rtbFile.Text
                                rtbFile.Dispose()

                            ElseIf sFileExt = ".htm" Or sFileExt = ".html" Or sFileExt = ".mht" Then
                                Try
                                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                                Catch ex As Exception

                                End Try
                                Dim sHTMLText As String
                                sHTMLText = GetFileContents(sOriginalFileLocation & sFileName)

                                ' The non-greedy pattern removes each tag up to its first closing
                                ' bracket, and (.|\n) lets a tag span lines. "<p>Hi\n<b>x</b></p>"
                                ' becomes "Hi\nx".
                                TEXTFILE = System.Text.RegularExpressions.Regex.Replace(sHTMLText, "<(.|\n)*?>", String.Empty)

                            ElseIf sFileExt = ".pdf" Then
                                Try
                                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                                Catch ex As Exception

                                End Try

                                If My.Settings.PDFParsingOn Then
                                    ' _MaxPDFFileSize is in megabytes: a value of 10 gives 10 *
                                    ' 1024 * 1024 = 10,485,760 bytes. Larger PDFs, or any PDF
                                    ' while PDFParsingOn is off, are stored without extracted
                                    ' text.
                                    If lFileLen > _MaxPDFFileSize * 1024 * 1024 Then

                                    Else
                                        TEXTFILE = parseUsingPDFBox(sOriginalFileLocation & sFileName)
                                    End If
                                End If

                            ElseIf sFileExt = ".doc" Or sFileExt = ".docx" Then
                                Try
                                    UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                                Catch ex As Exception

                                End Try

                                ' Each non-null paragraph from the Bytescout document is written
                                ' on its own line. The Finally block disposes the document even
                                ' when Open or a paragraph read throws.
                                odoc = New Document
                                Try
                                    odoc.Open(sOriginalFileLocation & sFileName)
                                    Dim sb = New StringBuilder()
                                    For Index As Integer = 0 To odoc.ParagraphCount - 1
                                        Dim p As Paragraph = odoc.GetParagraph(Index)
                                        If p IsNot Nothing Then
                                            sb.Append(p.ToString())
                                            sb.AppendLine()
                                        End If
                                    Next
                                    TEXTFILE = sb.ToString()
                                Finally
                                    If odoc IsNot Nothing Then
                                        CType(odoc, IDisposable).Dispose()
                                    End If
                                End Try
                            End If

                            ' This will archive current version...
                            ArchiveBinaryFile(iID)
                            ' Runs after ArchiveBinaryFile, so the previous version is preserved
                            ' before the record takes the new path, size, date and text. Here the
                            ' size is passed as the readable string from ConvertSize.
                            UpdateBinaryFile(sOriginalFileLocation & sFileName, sFileSizeDB, sFileSizeMB, dLastModified, iID, _SelectedNodePKID, TEXTFILE)
                            If _bUseSQLServer = False Then

                                ' The BLOB is written last, keyed by the same id, so the stored
                                ' content matches the metadata just updated.
                                _db.SaveBLOBToDB(iID, sOriginalFileLocation & sFileName)
                            Else

                                ' The key column, table and BLOB column are named explicitly for
                                ' the SQL Server writer.
                                oSQLServerBinary.SaveBLOBToDB(iID, sOriginalFileLocation & sFileName, "id", "BinaryFileInfo", "document_blob")

                            End If

                        End If

                    End If




                End If


            Else
                ' This branch uses the stored location as it is. Size, date and hash are read
                ' straight from the file there, with no dialog shown.
                If System.IO.File.Exists(sOriginalFileLocation & sFileName) Then
                    Dim f1 As New IO.FileInfo(sOriginalFileLocation & sFileName)
                    lFileLen = f1.Length
                    dLastModified = f1.LastWriteTime
                    f1 = Nothing
                    sFileSizeMB = ConvertSize(lFileLen)
                    sHashCheck = MD5Hash.GetMD5HashForFile(sOriginalFileLocation & sFileName)

                    ' As in the browse branch, a matching hash means nothing is rewritten for this
                    ' row.
                    If StrComp(sHash, sHashCheck, CompareMethod.Text) <> 0 Then
                        ' Extract, parse, and update db...
                        If sFileExt = ".txt" Or sFileExt = ".eml" Then
                            Try
                                UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                            Catch ex As Exception

                            End Try
                            TEXTFILE = GetFileContents(sOriginalFileLocation & sFileName)
                        ElseIf sFileExt = ".rtf" Then
                            Try
                                UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                            Catch ex As Exception

                            End Try

                            rtbFile = New RichTextBox
                            rtbFile.LoadFile(sOriginalFileLocation & sFileName)
                            TEXTFILE = rtbFile.Text
                            rtbFile.Dispose()

                        ElseIf sFileExt = ".htm" Or sFileExt = ".html" Or sFileExt = ".mht" Then
                            Try
                                UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                            Catch ex As Exception

                            End Try
                            Dim sHTMLText As String
                            sHTMLText = GetFileContents(sOriginalFileLocation & sFileName)

                            ' Applies the same tag-stripping rule as the browse branch, so HTML
                            ' and MHT text is stored without markup.
                            TEXTFILE = System.Text.RegularExpressions.Regex.Replace(sHTMLText, "<(.|\n)*?>", String.Empty)

                        ElseIf sFileExt = ".pdf" Then
                            Try
                                UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                            Catch ex As Exception

                            End Try

                            If My.Settings.PDFParsingOn Then
                                ' This uses the same megabyte limit as the browse branch; a file
                                ' above it keeps whatever TEXTFILE already holds.
                                If lFileLen > _MaxPDFFileSize * 1024 * 1024 Then

                                Else
                                    TEXTFILE = parseUsingPDFBox(sOriginalFileLocation & sFileName)
                                End If
                            End If

                        ElseIf sFileExt = ".doc" Or sFileExt = ".docx" Then
                            Try
                                UpdateFormProgressMessage("Working...", "Extracting Text From File", sFileName, sFileSizeMB, My.Resources.ParsingFile)
                            Catch ex As Exception

                            End Try

                            ' This builds the same paragraph-per-line text as the browse branch,
                            ' with disposal guaranteed by Finally.
                            odoc = New Document
                            Try
                                odoc.Open(sOriginalFileLocation & sFileName)
                                Dim sb = New StringBuilder()
                                For Index As Integer = 0 To odoc.ParagraphCount - 1
                                    Dim p As Paragraph = odoc.GetParagraph(Index)
                                    If p IsNot Nothing Then
                                        sb.Append(p.ToString())
                                        sb.AppendLine()
                                    End If
                                Next
                                TEXTFILE = sb.ToString()
                            Finally
                                If odoc IsNot Nothing Then
                                    CType(odoc, IDisposable).Dispose()
                                End If
                            End Try
                        End If




                        ' This will archive current version...
                        f1 = Nothing
                        ' The current version is archived before any overwrite, so an update that
                        ' fails below leaves the archived copy in place.
                        ArchiveBinaryFile(iID)
                        Try

                            ' Here the byte count is passed through CInt, which overflows above
                            ' 2,147,483,647 bytes. The empty Catch swallows that error, or any
                            ' other update failure, so the BLOB below is still saved.
                            UpdateBinaryFile(sOriginalFileLocation & sFileName, sFileSizeDB, CInt(lFileLen), dLastModified, iID, _SelectedNodePKID, TEXTFILE)

                        Catch ex As Exception

                        End Try
                        ' This picks the same writer as in the browse branch, so _bUseSQLServer
                        ' must match the edition that created it.
                        If _bUseSQLServer = False Then

                            _db.SaveBLOBToDB(iID, sOriginalFileLocation & sFileName)
                        Else

                            oSQLServerBinary.SaveBLOBToDB(iID, sOriginalFileLocation & sFileName, "id", "BinaryFileInfo", "document_blob")

                        End If




                    End If
                Else

                End If
            End If


        Next
        ' Reloads every grid so that new sizes, dates and locations appear wherever the files are
        ' listed.
        LoadAllGrids()
    End Sub

    ''' <summary>
    ''' Each ImportNewVersion menu item hands its own grid to the shared routine, so all four lists
    ''' behave the same way.
    ''' </summary>
    Private Sub GridFiles_ImportNewVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridFiles_ImportNewVersion.Click
        ImportNewFileVersion(GridFiles)
    End Sub
    Private Sub GridAllFiles_ImportNewVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridAllFiles_ImportNewVersion.Click
        ImportNewFileVersion(GridAllFiles)
    End Sub
    Private Sub GridSearch_ImportNewVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridSearch_ImportNewVersion.Click
        ImportNewFileVersion(GridSearchFiles)
    End Sub
    Private Sub GridTagged_ImportNewVersion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridTagged_ImportNewVersion.Click
        ImportNewFileVersion(GridTaggedFiles)
    End Sub

    ''' <summary>
    ''' Handles only the selected rows. It skips any row that is already checked out, or that the
    ''' user neither added nor has check-in/out rights on, and refreshes through LoadGrid at the
    ''' end.
    ''' </summary>
    Private Sub CheckOutFiles(ByVal oGrid As LLRichDataGridView)
        Dim r1 As Boolean
        Dim cn As Object

        Dim sCheckedOutByID As String
        Dim sCheckedOutBy As String
        Dim iID As Integer
        Dim sAddedByID As String
        Dim sCanCheckInOut As String
        ' Nothing is changed unless the user answers Yes.
        r1 = MsgBox("Are you certain you want to check-out the file(s) for editing?" & vbNewLine & "No one else will be able to modify the file(s) while checked-out to you.", MsgBoxStyle.YesNo, "Check-Out File") = MsgBoxResult.Yes
        If r1 Then
            cn = Nothing
            ' The lookups and the update go through the SQL Server command object built from
            ' _cnSQLServer, whatever the edition.
            cn = New SQLServer
            cn.ConnectionString = _cnSQLServer
            Dim _db As Object = Nothing



            If _SQLEdition = SQLDatabaseType.VistaDB Then
                _db = New VistaDBBinary(16384)
                _db.ConnectionString = _gCN
            Else
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If
            Dim sDirectory As String
            sDirectory = ""


            Dim sFile As String
            Dim sFileSizeMB As String
            Dim sSql As String

            Dim fb As New FolderBrowserDialog
            With fb
                .RootFolder = Environment.SpecialFolder.Desktop
                .SelectedPath = "c:\"
                .Description = "Select the directory these files will be exported to..."
                ' If the dialog is cancelled, sDirectory stays empty and the check below ends the
                ' routine before any row is marked.
                If fb.ShowDialog = DialogResult.OK Then
                    sDirectory = fb.SelectedPath
                End If
            End With
            If sDirectory = "" Then
                Exit Sub
            End If
            Dim i As Integer
            For i = 0 To oGrid.SelectedRows.Count - 1

                ' Each lookup filters on the row's first-cell id. The last argument, an empty
                ' string, is passed along with the column and table names.
                sCheckedOutByID = cn.DBLookUp("CheckedOutByID", "BinaryFileInfo", "id = " & oGrid.SelectedRows(i).Cells(0).Value, "")
                sCheckedOutBy = cn.DBLookUp("CheckedOutBy", "BinaryFileInfo", "id = " & oGrid.SelectedRows(i).Cells(0).Value, "")
                sAddedByID = cn.DBLookUp("added_by", "BinaryFileInfo", "id = " & oGrid.SelectedRows(i).Cells(0).Value, "")
                ' Rights come from BinaryFileInfo_Access for this file and the current _UserID.
                sCanCheckInOut = cn.DBLookUp("canCheckInOut", "BinaryFileInfo_Access", "binaryfileinfo_id=" & oGrid.SelectedRows(i).Cells(0).Value & " And UserID = " & _UserID, "")
                ' Every result other than the exact string "True" is treated as "False", including
                ' an empty result when no access row exists.
                If sCanCheckInOut = "True" Then
                Else
                    sCanCheckInOut = "False"
                End If
                ' An empty CheckedOutByID means nobody holds the file; rows already checked out
                ' are passed over without a message.
                If sCheckedOutByID = "" Then
                    ' The owner can always check out. Otherwise the string flag is compared with
                    ' the Boolean True, so only "True" passes.
                    If CDbl(sAddedByID) = _UserID Or sCanCheckInOut = True Then
                        iID = oGrid.SelectedRows(i).Cells(0).Value

                        ' File_Name + File_Ext is evaluated by the database, so the name arrives
                        ' already joined, for example "report" + ".pdf".
                        sFile = cn.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & iID, "")
                        sFileSizeMB = cn.DBLookup("file_size", "BinaryFileInfo", "id=" & iID, "")
                        ' A numeric byte count is shown as a readable size; any other value is
                        ' displayed unchanged.
                        If IsNumeric(sFileSizeMB) Then

                            sFileSizeMB = ConvertSize(CLng(sFileSizeMB))
                        End If

                        ' The row is marked as checked out, with the user id, the name (quotes
                        ' doubled) and the current time, before the file is exported.
                        sSql = "Update BinaryFileInfo Set isCheckedOut = 1, CheckedOutByID = " & _UserID & ", DateCheckedOut = '" & SQLDateText(Now) & "', CheckedOutBy = '" & Replace(_UserName, "'", "''") & "' where id = " & oGrid.SelectedRows(i).Cells(0).Value
                        cn.ExecuteNonQuery(sSql)

                        UpdateFormProgressMessage("Working...", "Extracting File", sDirectory & sFile, "File Size: " & sFileSizeMB, My.Resources.ExportingFile)
                        If sDirectory.Length > 0 Then
                            If _bUseSQLServer = False Then

                                ' The file is written into the chosen folder under its stored
                                ' name, with the separator added here.
                                _db.RetrieveBLOBFromDB(iID, sDirectory & "\" & sFile)
                            Else

                                oSQLServerBinary.RetrieveBLOBFromDB(iID, sDirectory & "\" & sFile, "id", "BinaryFileInfo", "document_blob")

                            End If
                        End If
                        UpdateFormProgressMessage("Finalizing File Extraction", "Extracting Completed", sDirectory & sFile, "File Size: " & sFileSizeMB, My.Resources.Refreshing)


                    End If

                End If
            Next
            ' Reloads through LoadGrid so that the checked-out state is shown.
            LoadGrid()

        End If
    End Sub

    ''' <summary>
    ''' Each CheckOutSelected menu item passes its own grid, so the selection of that list decides
    ''' which files are checked out.
    ''' </summary>
    Private Sub GridFiles_CheckOutSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridFiles_CheckOutSelected.Click
        CheckOutFiles(GridFiles)
    End Sub
    Private Sub GridAllFiles_CheckOutSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridAllFiles_CheckOutSelected.Click
        CheckOutFiles(GridAllFiles)
    End Sub
    Private Sub GridSearch_CheckOutSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridSearch_CheckOutSelected.Click
        CheckOutFiles(GridSearchFiles)
    End Sub

    Private Sub GridTagged_CheckOutSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridTagged_CheckOutSelected.Click
        CheckOutFiles(GridTaggedFiles)
    End Sub
End Class
