' Checks stored documents against their copies on disk and, when a file's MD5 hash differs from
' the recorded one, extracts plain text from it, archives the old record, rewrites the record and
' stores the new file as a blob. The folder menu handler counts the files linked to the selected
' tree category and its RecursiveKeys categories, shows the progress dialog, then passes each file
' to GetLatestVersionForNodeKey. Between steps it checks the form-level _CancelUpload flag so the
' user can stop the run. The progress form fProgressStatus and the modal box ElModalBox1 are form
' state that both routines use. The grid handlers record the last grid clicked in _SelectedGrid,
' send the Delete key to the file or email delete routines, and pick a right-click context menu
' depending on whether a row was hit.
Option Explicit On
Imports Bytescout.Document
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Functions"

    ''' <summary>
    ''' Reads one BinaryFileInfo row by iFileKey and compares the file on disk with its stored hash.
    ''' iNodeKey is only passed on to UpdateBinaryFile. If the stored location is empty or the file
    ''' is gone, the user is asked to browse for it. Otherwise the check runs silently, and a file
    ''' that cannot be opened is skipped.
    ''' </summary>
    Private Sub GetLatestVersionForNodeKey(ByVal iNodeKey As Integer, ByVal iFileKey As Integer)
        Dim sDocumentLocation As String = ""
        Dim sDocumentFileName As String = ""
        Dim sDocumentExtension As String = ""
        Dim sHashData As String = ""
        Dim sVersion As String = ""

        Dim sFileText As String = ""
        Dim isql As Object = Nothing
        Dim oVistaDBBinary As Object
        Dim ds As DataSet

        ' Picks the text query helper for the active database edition. isql is an Object, so
        ' ConnectionString, GetDataSet and ExecuteNonQuery are resolved by late binding on
        ' whichever helper was created.
        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            isql = New VistaDBSQLText
            isql.ConnectionString = modConnectionString._gCN
        Else
            isql = New SQLServer
            isql.ConnectionString = modConnectionString._cnSQLServer
        End If

        ' The blob writer is chosen by _SQLEdition here, but the save step later tests
        ' modCommon._bUseSQLServer, so both flags must agree or the writer used at save time will
        ' not have been created. oSQLServerBinary is a form-level field, not a local.
        oVistaDBBinary = Nothing
        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            oVistaDBBinary = New VistaDBBinary(16384)
            oVistaDBBinary.ConnectionString = modConnectionString._gCN
        Else
            oSQLServerBinary = New SQLServerDBBinary
            oSQLServerBinary.ConnectionString = modConnectionString._cnSQLServer
        End If

        ' Repaints the form and pumps pending messages so the progress dialog stays current before
        ' the query blocks.
        Me.Refresh()
        Application.DoEvents()

        ' iFileKey is an Integer, so concatenating it into the SQL adds only digits.
        Dim sqlString = "Select OriginalFileLocation, File_name, file_ext, version, HashData from BinaryFileInfo where id =" & iFileKey.ToString

        ds = isql.GetDataSet(sqlString)

        ' At most one row is expected for the id. If several match, the last one wins. If none
        ' match, every value stays empty and the browse dialog path runs.
        For Each oRow As DataRow In ds.Tables(0).Rows
            sDocumentLocation = oRow("OriginalFileLocation").ToString
            ' The stored name has no extension, so the full name is name plus file_ext, e.g.
            ' "report" & ".pdf" gives "report.pdf". Paths are built by plain concatenation, so the
            ' stored location must end with a backslash.
            sDocumentFileName = oRow("File_name").ToString & oRow("file_ext").ToString
            sDocumentExtension = oRow("file_ext").ToString
            sHashData = oRow("HashData").ToString
            sVersion = oRow("version").ToString
        Next

        fProgressStatus.CurrentActionText = "Analyzing " & sDocumentLocation & sDocumentFileName

        If sDocumentLocation.Length = 0 Or System.IO.File.Exists(sDocumentLocation & sDocumentFileName) = False Then
            'We don't know the document location and the file does not exist.
            'Lets first try and find where the person may have saved the file..
            'Let them search for it by pressing the browse button.
            Dim ofd As New OpenFileDialog
            Dim sMD5Hash As String = ""
            If sDocumentFileName.Length > 0 Then ofd.FileName = sDocumentFileName
            ofd.Multiselect = False
            ' Limits the dialog to the stored extension, e.g. "File|*.pdf". With an empty
            ' extension the pattern "File|*" matches every file.
            ofd.Filter = "File|*" & sDocumentExtension
            ofd.InitialDirectory = "C:\"
            ' The dialog result is not read. File.Exists below decides whether a usable file was
            ' chosen.
            ofd.ShowDialog()

            If System.IO.File.Exists(ofd.FileName) = True Then
                ' The chosen file must carry exactly the name on record. A renamed copy is refused
                ' and nothing is updated.
                If System.IO.Path.GetFileName(ofd.FileName) <> sDocumentFileName Then
                    'ok. the selected file from the user does not match the file name we are expecting//
                    MsgBox("The file name of the selected file does not match the file name contained in the database", MsgBoxStyle.Information, "File Names Don't Match")
                    Exit Sub 'just get outta' here. 
                Else
                    'so everything appears to work. 
                    sDocumentLocation = System.IO.Path.GetDirectoryName(ofd.FileName) & "\"
                    'Lets see if the file is different from the one we have in the database.
                    Dim oFileinfo As New System.IO.FileInfo(ofd.FileName)
                    ' Length is a Long, so this conversion holds only for files whose size fits in
                    ' an Integer.
                    Dim nFileSize As Integer = oFileinfo.Length
                    Dim dFileDate As Date = oFileinfo.LastWriteTime

                    'update where the document can be found.
                    sqlString = "Update BinaryFileInfo Set OriginalFileLocation = '" & sDocumentLocation.Replace("'", "''") & "' Where id = " & iFileKey
                    ' The new folder is saved before the hash check, so the next run finds the
                    ' file directly even when its contents are unchanged. Doubling single quotes
                    ' keeps the SQL literal intact for folder names such as "Bob's Files".
                    isql.ExecuteNonQuery(sqlString)

                    'is the hash the same?
                    sMD5Hash = MD5Hash.GetMD5HashForFile(sDocumentLocation & sDocumentFileName)
                    ' CompareMethod.Text ignores case, so an upper-case stored hash still equals a
                    ' lower-case computed one.
                    Dim iFileHashCompare As Integer = StrComp(sHashData, sMD5Hash, CompareMethod.Text)

                    If iFileHashCompare <> 0 Then
                        'Returns a Variant (Integer) indicating the result of the string comparison according to the following table:
                        '	Value	Description
                        '	0	string1 is equivalent to string2.
                        '   1	string1 is greater than string2.
                        '	-1	string1 is less than string2.

                        'files are different. So lets get the new version and store it in the database. 
                        If sDocumentExtension = ".txt" Or sDocumentExtension = ".eml" Then
                            ' Text and email files are read whole and used as the searchable text.
                            sFileText = modCommon.GetFileContents(sDocumentLocation & sDocumentFileName, "")
                        ElseIf sDocumentExtension = ".rtf" Then
                            ' The RichTextBox parses the RTF, and its Text property returns the
                            ' content without formatting codes. Using disposes the control after
                            ' the text is copied.
                            Using oRichTextBox As New System.Windows.Forms.RichTextBox
                                oRichTextBox.LoadFile(sDocumentLocation & sDocumentFileName)
                                sFileText = oRichTextBox.Text
                            End Using
                        ElseIf sDocumentExtension = ".htm" Or sDocumentExtension = ".html" Or sDocumentExtension = ".mht" Then
                            Dim sHTMLText As String = ""
                            sHTMLText = modCommon.GetFileContents(sDocumentLocation & sDocumentFileName, "")
                            ' The pattern is non-greedy and uses (.|\n) so tags that span lines
                            ' are removed. For example "<b>Hi</b>" becomes "Hi". Entities such as
                            ' &amp; are left as they are.
                            sFileText = System.Text.RegularExpressions.Regex.Replace(sHTMLText, "<(.|\n)*?>", String.Empty)
                        ElseIf sDocumentExtension = ".pdf" Then
                            ' PDF text is read only when the PDFParsingOn setting is on. Files
                            ' over 51200 bytes (50 KB) need the user's consent first, so a
                            ' 60000-byte PDF prompts and a 40000-byte one does not. If parsing is
                            ' off or declined, sFileText stays empty, but the file is still
                            ' archived and saved.
                            If fProgressStatus IsNot Nothing Then fProgressStatus.FileInformation.Text = "Parsing File..."
                            If My.Settings.PDFParsingOn = True Then 'this is a user option
                                If nFileSize > (51200) Then
                                    Dim res As Microsoft.VisualBasic.MsgBoxResult = MsgBox("The PDF is considered to be large for parsing purposes." & ControlChars.CrLf & _
                                                                                               "If you click Yes, it may take some minutes to parse the PDF." & ControlChars.CrLf & _
                                                                                               "Do you want the PDF to be parsed?", MsgBoxStyle.YesNo, "Parse very large PDF?")
                                    If res = MsgBoxResult.Yes Then
                                        sFileText = modCommon.parseUsingPDFBox((sDocumentLocation & sDocumentFileName))
                                    End If
                                Else
                                    sFileText = modCommon.parseUsingPDFBox((sDocumentLocation & sDocumentFileName))
                                End If
                            End If
                        ElseIf sDocumentExtension = ".doc" Or sDocumentExtension = ".docx" Then
                            ' Each non-null paragraph is written with a line break after it, so
                            ' paragraphs "A" and "B" give "A" CrLf "B" CrLf.
                            Using doc As New Bytescout.Document.Document
                                doc.Open(sDocumentLocation & sDocumentFileName)
                                Dim sb As New System.Text.StringBuilder
                                Dim i As Integer = 0
                                For i = 0 To doc.ParagraphCount - 1
                                    Dim paragraph As Bytescout.Document.Paragraph = doc.GetParagraph(i)

                                    If Not paragraph Is Nothing Then
                                        sb.Append(paragraph.ToString())

                                        sb.AppendLine()
                                    End If
                                Next

                                sFileText = sb.ToString
                            End Using
                        End If

                        ' Any other extension leaves sFileText empty. The record and blob are
                        ' still updated, just with no extracted text.
                        fProgressStatus.FileInformation.Text = "Updating " & sDocumentLocation & sDocumentFileName
                        'call routine to update the file to archive
                        ArchiveBinaryFile(iFileKey)
                        ' Archiving comes first so the current record is preserved before
                        ' UpdateBinaryFile overwrites it with the new size, date and text.
                        ' sVersion is the value read from the database. The blob is written last,
                        ' once the row holds the new details.
                        UpdateBinaryFile((sDocumentLocation & sDocumentFileName), sVersion, nFileSize, dFileDate, iFileKey, iNodeKey, sFileText)

                        If modCommon._bUseSQLServer = False Then
                            ' The VistaDB writer stores the file contents against the record id.
                            oVistaDBBinary.SaveBLOBToDB(iFileKey, sDocumentLocation & sDocumentFileName)
                        Else
                            ' The SQL Server writer is given the key column, table and blob column
                            ' for the write.
                            oSQLServerBinary.SaveBLOBToDB(iFileKey, sDocumentLocation & sDocumentFileName, "id", "BinaryFileInfo", "document_blob")
                        End If

                    End If

                End If
            End If
        Else
            'file does exist. check file to see if it's the same...
            If System.IO.File.Exists(sDocumentLocation & sDocumentFileName) AndAlso New System.IO.FileInfo(sDocumentLocation & sDocumentFileName).Length <= Integer.MaxValue Then
                ' This code runs only when the file exists and its length fits in an Integer. A
                ' larger file goes to the skip branch instead.
                Dim oFileinfo As New System.IO.FileInfo(sDocumentLocation & sDocumentFileName)
                Dim nFileSize As Integer = oFileinfo.Length
                Dim dFileDate As Date = oFileinfo.LastWriteTime
                Dim sMD5FileNameHash As String = MD5Hash.GetMD5HashForFile(sDocumentLocation & sDocumentFileName)

                ' Uses the same case-insensitive compare as the browse path. Equal hashes mean the
                ' file is unchanged, and nothing is written.
                Dim iFileHashCompare As Integer = StrComp(sHashData, sMD5FileNameHash, CompareMethod.Text)

                If iFileHashCompare <> 0 Then
                    'files are different. 
                    If sDocumentExtension = ".txt" Or sDocumentExtension = ".eml" Then
                        sFileText = modCommon.GetFileContents(sDocumentLocation & sDocumentFileName, "")
                    ElseIf sDocumentExtension = ".rtf" Then
                        Using oRichTextBox As New System.Windows.Forms.RichTextBox
                            oRichTextBox.LoadFile(sDocumentLocation & sDocumentFileName)
                            sFileText = oRichTextBox.Text
                        End Using
                    ElseIf sDocumentExtension = ".htm" Or sDocumentExtension = ".html" Or sDocumentExtension = ".mht" Then
                        Dim sHTMLText As String = ""
                        sHTMLText = modCommon.GetFileContents(sDocumentLocation & sDocumentFileName, "")
                        sFileText = System.Text.RegularExpressions.Regex.Replace(sHTMLText, "<(.|\n)*?>", String.Empty)
                    ElseIf sDocumentExtension = ".pdf" Then
                        ' Unlike the browse path, this path parses a PDF regardless of the
                        ' PDFParsingOn setting or the file's size.
                        sFileText = modCommon.parseUsingPDFBox((sDocumentLocation & sDocumentFileName))
                    ElseIf sDocumentExtension = ".doc" Or sDocumentExtension = ".docx" Then
                        Using doc As New Bytescout.Document.Document
                            doc.Open(sDocumentLocation & sDocumentFileName)
                            Dim sb As New System.Text.StringBuilder
                            Dim i As Integer = 0
                            For i = 0 To doc.ParagraphCount - 1
                                Dim paragraph As Bytescout.Document.Paragraph = doc.GetParagraph(i)

                                If Not paragraph Is Nothing Then
                                    sb.Append(paragraph.ToString())

                                    sb.AppendLine()
                                End If
                            Next

                            sFileText = sb.ToString
                        End Using
                    End If

                    fProgressStatus.FileInformation.Text = "Updating " & sDocumentLocation & sDocumentFileName

                    ' The FileInfo is no longer needed. Size and date were already copied into
                    ' locals for UpdateBinaryFile.
                    oFileinfo = Nothing
                    'call routine to update the file to archive
                    ArchiveBinaryFile(iFileKey)
                    UpdateBinaryFile((sDocumentLocation & sDocumentFileName), sVersion, nFileSize, dFileDate, iFileKey, iNodeKey, sFileText)

                    If modCommon._bUseSQLServer = False Then
                        oVistaDBBinary.SaveBLOBToDB(iFileKey, sDocumentLocation & sDocumentFileName)
                    Else
                        oSQLServerBinary.SaveBLOBToDB(iFileKey, sDocumentLocation & sDocumentFileName, "id", "BinaryFileInfo", "document_blob")
                    End If

                End If
            Else
                'the file coule not be found at the location and under the name
                fProgressStatus.FileInformation.Text = "Skipping " & sDocumentLocation & sDocumentFileName

                'just skip. do not bother showing the open file dialog.
            End If

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Analyses every file linked to the selected category and to each key in its RecursiveKeys. A
    ''' counting pass sets the progress maximum, then the analysis pass checks the root folder's
    ''' files followed by each subfolder's files.
    ''' </summary>
    Private Sub ImportNewVersionsForThisFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportNewVersionsForThisFolderToolStripMenuItem.Click
        'Lets recurse throught this tree node and all sub tree nodes. 
        Dim oTreeNode As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode
        ' A node must be selected. Its Key is converted with CInt and used as the root category
        ' id.
        oTreeNode = NlTreeView1.SelectedNode
        Dim iNodeCategoryKey As Integer = CInt(oTreeNode.Key)

        Dim isql As Object = Nothing

        If modCommon._SQLEdition = SQLDatabaseType.VistaDB Then
            isql = New VistaDBSQLText
            isql.ConnectionString = modConnectionString._gCN
        Else
            isql = New SQLServer
            isql.ConnectionString = modConnectionString._cnSQLServer
        End If


        ' Counting starts with the files linked directly to the selected category.
        Dim sSQLString As String = "Select binary_file_id from BinaryFilesToCategories Where CategoryID = " & iNodeCategoryKey
        Dim oDS As DataSet
        Dim ioldCount As Integer = 0

        ' The number of RecursiveKeys becomes the major progress maximum, one step per subfolder.
        Dim iSubCategoryKeys As Integer = oTreeNode.Nodes.RecursiveKeys.Count

        oDS = isql.GetDataSet(sSQLString)
        ioldCount = oDS.Tables(0).Rows.Count

        Dim iKey As Integer
        ' This pass only counts files. For example, a root with 3 files and two subfolders with 2
        ' and 4 files gives ioldCount 9, the minor progress maximum. Each folder is queried again
        ' during the analysis pass.
        For iKey = 0 To (oTreeNode.Nodes.RecursiveKeys.Count - 1)
            Dim itreeKey As Integer = oTreeNode.Nodes.RecursiveKeys(iKey)
            sSQLString = "Select binary_file_id from BinaryFilesToCategories Where CategoryID = " & itreeKey
            oDS = isql.GetDataSet(sSQLString)
            ioldCount = ioldCount + oDS.Tables(0).Rows.Count

            ' fProgressStatus must already be assigned when this handler starts. It is used here
            ' without a Nothing check.
            fProgressStatus.FileInformation.Text = ioldCount.ToString & " files will be analyzed for changes."
            Me.Refresh()
            Application.DoEvents()
            ' The flag is reset before leaving, so the next run does not start out cancelled.
            If _CancelUpload = True Then
                ElModalBox1.Close()
                _CancelUpload = False
                Exit Sub
            End If
        Next


        'now we have to loop and start with each node key and loop through all child nodes. 
        If ElModalBox1.IsShowing = False Then ElModalBox1.Show(Me, fProgressStatus)

        ' The counters are reset here. Major progress tracks folders and minor progress tracks
        ' individual files.
        fProgressStatus.HeaderText = "Looking for newer versions of files..."
        fProgressStatus.ProgressMajorMax = iSubCategoryKeys
        fProgressStatus.ProgressMajorValue = 0
        fProgressStatus.ProgressMinorMax = ioldCount
        fProgressStatus.ProgressMinorValue = 0

        If _CancelUpload = True Then
            ElModalBox1.Close()
            _CancelUpload = False
            Exit Sub
        End If

        'start with the main folder. 
        sSQLString = "Select binary_file_id from BinaryFilesToCategories Where CategoryID = " & iNodeCategoryKey
        Dim oDS_MainFolder As DataSet = isql.GetDataSet(sSQLString)
        Dim iBinaryFileid As Integer

        ' The root folder's files are analysed with the root key as their node key.
        For Each orow As Object In oDS_MainFolder.Tables(0).Rows()
            iBinaryFileid = orow("binary_file_id")

            Call GetLatestVersionForNodeKey(iNodeCategoryKey, iBinaryFileid)

            fProgressStatus.ProgressMinorValue += 1
            ' Major progress is held at 1 while the root is processed, and each subfolder adds one
            ' more step below.
            fProgressStatus.ProgressMajorValue = 1

            Me.Refresh()
            Application.DoEvents()

            If _CancelUpload = True Then
                ElModalBox1.Close()
                _CancelUpload = False
                Exit Sub
            End If

        Next

        ' oDS still holds the rows of the last folder counted above. The root files were already
        ' analyzed, so these rows are cleared and each subfolder is handled in the loop below.
        oDS.Clear()
        For Each orow As DataRow In oDS.Tables(0).Rows
            iBinaryFileid = orow("binary_file_id")
            Call GetLatestVersionForNodeKey(iNodeCategoryKey, iBinaryFileid)

            fProgressStatus.ProgressMinorValue += 1
            fProgressStatus.ProgressMajorValue = 1

            Me.Refresh()
            Application.DoEvents()

            If _CancelUpload = True Then
                ElModalBox1.Close()
                _CancelUpload = False
                Exit Sub
            End If
        Next

        ' Each descendant key is queried again, and its files are analysed with that key as their
        ' node key. Cancel is checked only after a whole folder has finished, so stopping waits
        ' for the current folder.
        For iKey = 0 To (oTreeNode.Nodes.RecursiveKeys.Count - 1)
            Dim itreeKey As Integer = oTreeNode.Nodes.RecursiveKeys(iKey)
            sSQLString = "Select binary_file_id from BinaryFilesToCategories Where CategoryID = " & itreeKey
            Dim oDS_ChildFolder As DataSet = isql.GetDataSet(sSQLString)
            For Each orow As DataRow In oDS_ChildFolder.Tables(0).Rows()
                iBinaryFileid = orow("binary_file_id")
                Call GetLatestVersionForNodeKey(itreeKey, iBinaryFileid)

                fProgressStatus.ProgressMinorValue += 1
            Next

            fProgressStatus.ProgressMajorValue += 1

            Me.Refresh()
            Application.DoEvents()

            If _CancelUpload = True Then
                ElModalBox1.Close()
                _CancelUpload = False
                Exit Sub
            End If
        Next

        If fProgressStatus IsNot Nothing Then fProgressStatus.FileInformation.Text = "Reloading grid..."
        ' The grids are reloaded so updated sizes, dates and text appear.
        LoadAllGrids()

        ElModalBox1.Close()
    End Sub

    ''' <summary>
    ''' Each MouseClick handler only records its grid in the form-level _SelectedGrid.
    ''' </summary>
    Private Sub gridEmail_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEmail.MouseClick
        _SelectedGrid = GridEmail
    End Sub

    Private Sub gridAllEmail_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridAllEmail.MouseClick
        _SelectedGrid = GridAllEmail
    End Sub

    Private Sub GridSearch_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridSearchFiles.MouseClick
        _SelectedGrid = GridSearchFiles
    End Sub

    Private Sub GridEmailSearch_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridSearchEmail.MouseClick
        _SelectedGrid = GridSearchEmail
    End Sub

    Private Sub gridTagged_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridTaggedFiles.MouseClick
        _SelectedGrid = GridTaggedFiles
    End Sub

    Private Sub GridArchive_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridArchive.MouseClick
        _SelectedGrid = GridArchive
    End Sub

    ''' <summary>
    ''' The Delete key on a file grid calls DeleteSelectedFiles with False. The email grids call
    ''' DeleteSelectedEmailFiles instead.
    ''' </summary>
    Private Sub GridFiles_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridFiles.KeyUp
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedFiles(GridFiles, False)
        End If
    End Sub

    Private Sub gridEmail_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEmail.KeyUp
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedEmailFiles(GridEmail)
        End If
    End Sub

    Private Sub gridAllFiles_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridAllFiles.KeyUp
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedFiles(GridAllFiles, False)
        End If
    End Sub

    Private Sub gridAllEmail_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridAllEmail.KeyUp
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedEmailFiles(GridAllEmail)
        End If
    End Sub

    Private Sub GridEmailSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridSearchEmail.KeyUp
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedEmailFiles(GridSearchEmail)
        End If
    End Sub

    Private Sub GridSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridSearchFiles.KeyUp
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedFiles(GridSearchFiles, False)
        End If
    End Sub

    ''' <summary>
    ''' Right-clicking a row sets the email context menu. Right-clicking the header or an empty area
    ''' (RowIndex -1) clears it, so no menu opens there. Left clicks leave the menu unchanged, and a
    ''' double click does nothing in this handler.
    ''' </summary>
    Private Sub gridEmail_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEmail.MouseDown
        If modCommon._traceIt = True Then Tracer(Nothing)

        _SelectedGrid = GridEmail

        If e.Clicks = 2 Then
        Else
            Dim hti As DataGridView.HitTestInfo = GridEmail.HitTest(e.X, e.Y)

            Try
                If e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex = -1 Then
                    GridEmail.ContextMenuStrip = Nothing
                ElseIf e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex >= 0 Then

                    GridEmail.ContextMenuStrip = EmailContextMenuStrip
                End If
            Catch ex As Exception
                ' EmailError is turned off before the error dialog is shown, so the exception is
                ' reported only on screen.
                ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
                ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("gridEmail_MouseDown()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same menu rule as the email grid, but with no double-click test and no error handler around
    ''' the hit test.
    ''' </summary>
    Private Sub gridAllEmail_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridAllEmail.MouseDown
        _SelectedGrid = GridAllEmail

        Dim hti As DataGridView.HitTestInfo = GridAllEmail.HitTest(e.X, e.Y)

        If e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex = -1 Then
            GridAllEmail.ContextMenuStrip = Nothing
        ElseIf e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex >= 0 Then
            GridAllEmail.ContextMenuStrip = AllEmailContextMenuStrip
        End If
    End Sub

    ''' <summary>
    ''' This handler does not set _SelectedGrid. GridSearch_MouseClick records the grid instead.
    ''' </summary>
    Private Sub GridEmailSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridSearchEmail.MouseDown
        If modCommon._traceIt = True Then Tracer(Nothing)

        Dim hti As DataGridView.HitTestInfo = GridSearchEmail.HitTest(e.X, e.Y)

        Try
            If e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex = -1 Then
                GridSearchEmail.ContextMenuStrip = Nothing
            ElseIf e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex >= 0 Then
                GridSearchEmail.ContextMenuStrip = FoundEmailContextMenuStrip
            End If
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("GridEmailSearch_MouseDown()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub
End Class
