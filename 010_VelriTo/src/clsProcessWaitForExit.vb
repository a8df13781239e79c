' Starts a process for a file extracted from the database, using ShellStartInfo. When that process
' exits, the file is written back to the BinaryFileInfo row PKID. The caller sets FileName, PKID,
' FolderID and dgvDataGrid and then calls ShellAndWait, and the rest happens in ProcessExited on
' the main window's thread. ProcessExited reads the file's size and write time and pulls plain
' text from it by extension. With version control on, it compares MD5 hashes and asks before
' saving; otherwise it saves at once. UpdateArchiveGrid is raised afterwards so listeners can
' refresh.
Imports Bytescout.Document
Imports ExceptionHandlerLibrary
Imports System.Data.SqlClient
Imports System.Diagnostics.Process
Imports System.Text
Imports System.Windows.Forms

Public Class clsProcessWaitForExit

    Friend Event UpdateArchiveGrid()

    ''' <summary>
    ''' Id of the BinaryFileInfo row that every lookup, update and BLOB save in ProcessExited
    ''' targets.
    ''' </summary>
    Friend Property PKID() As Integer = 0
    Friend Property FolderID() As Integer = 0
    Friend Property FileName() As String = ""

    Sub New(ByVal sFileName As String)

    End Sub
    ''' <summary>
    ''' When this is GridArchive, a changed file under version control is neither offered for saving
    ''' nor saved.
    ''' </summary>
    Friend Property dgvDataGrid() As String

    Sub New()

    End Sub
    ''' <summary>
    ''' Returns as soon as the process starts; the work happens in ProcessExited once the process
    ''' exits.
    ''' </summary>
    Friend Sub ShellAndWait()

        Try
            Dim p As New Process
            p.StartInfo = ShellStartInfo(_FileName)
            p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' The handler is attached and EnableRaisingEvents set before Start. Without
            ' EnableRaisingEvents the Exited event is never raised. It is raised on the main
            ' window's thread, where its handlers reload the grids and ask the user.
            AddHandler p.Exited, AddressOf ProcessExited
            p.SynchronizingObject = My.Forms.MainForm
            p.EnableRaisingEvents = True
            p.Start()
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ShellAndWait()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning, HandledExceptionManager.UserErrorDefaultButton.Button1)
        End Try
    End Sub

    Friend Sub ProcessExited(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim mnuProcessName As Process = CType(sender, Process)
            Dim bRefreshCache As Boolean = False
            Dim FileHashData As String = ""

            ' Both command objects are declared as Object and chosen by database edition, so their
            ' members are bound by name at run time.
            Dim cmdMax As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                cmdMax = New VistaDBSQLText
                cmdMax.ConnectionString = _gCN
            Else
                cmdMax = New SQLServer
                cmdMax.ConnectionString = _cnSQLServer
            End If

            Dim cmdInsert As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                cmdInsert = New VistaDBBinary(16384)
                cmdInsert.ConnectionString = _gCN
            Else
                cmdInsert = New SQLServerDBBinary
                cmdInsert.ConnectionString = _cnSQLServer
            End If

            Dim contents As String = ""
            Dim BinaryFormat As String = ""
            Dim FileVersion As String = ""
            Dim iLength As Integer = 0
            Dim dCreated As DateTime = Nothing
            Dim _FileInfo As System.IO.FileInfo = New System.IO.FileInfo(_FileName)
            ' Errors in this block are ignored, so a file that can't be parsed still gets saved
            ' with whatever was read before the failure.
            Try
                iLength = _FileInfo.Length
                dCreated = _FileInfo.LastWriteTime
                FileVersion = cmdMax.DBLookup("version", "BinaryFileInfo", "id=" & PKID, "")

                BinaryFormat = FileExtensionOnlyFromFullPath(_FileName)
                ' Only these extensions yield text; any other type is passed on with empty
                ' contents.
                If BinaryFormat = ".txt" Or BinaryFormat = ".eml" Then
                    contents = GetFileContents(_FileName)
                ElseIf BinaryFormat = ".rtf" Then
                    Dim t As New RichTextBox
                    t.LoadFile(_FileName)
                    contents = t.Text
                    t.Dispose()
                ElseIf BinaryFormat = ".htm" Or BinaryFormat = ".html" Or BinaryFormat = ".mht" Then
                    Dim html As String = GetFileContents(_FileName)
                    ' The lazy pattern strips each tag, even across line breaks, so <b>Hi</b>
                    ' becomes Hi, while entities stay as written.
                    contents = Text.RegularExpressions.Regex.Replace(html, "<(.|\n)*?>", String.Empty)
                ElseIf BinaryFormat = ".pdf" Then
                    contents = parseUsingPDFBox(_FileName)
                ElseIf BinaryFormat = ".doc" Or BinaryFormat = ".docx" Then
                    Using doc As Document = New Document
                        doc.Open(_FileName)
                        Dim sb As StringBuilder = New StringBuilder()
                        ' Each non-null paragraph is followed by a line break in the text.
                        For i As Integer = 0 To doc.ParagraphCount - 1
                            Dim p As Paragraph = doc.GetParagraph(i)
                            If Not p Is Nothing Then
                                sb.Append(p.ToString())
                                sb.AppendLine()
                            End If
                        Next
                        contents = sb.ToString()
                    End Using
                End If
            Catch ex As Exception

            End Try
            Try
                If _UseVersionControl Then
                    FileHashData = MD5Hash.GetMD5HashForFile(_FileName)

                    Dim CurrentFileHash As String = ""
                    ' If hashing fails the value stays empty, which differs from any non-empty
                    ' stored hash and so leads to the prompt.
                    Try
                        CurrentFileHash = MD5Hash.GetMD5HashForFile(_FileName)
                    Catch ex As Exception

                    End Try


                    Dim StoredFileHashData As String = cmdMax.DBLookup("HashData", "BinaryFileInfo", "id=" & PKID, "")
                    ' Matching hashes mean the file was not changed, so nothing is written.
                    If StoredFileHashData <> CurrentFileHash Then
                        If (_dgvDataGrid = "GridArchive") Then
                        ElseIf ( _
                        MsgBox("It appears that this file has changed and does not match the file originally extracted." & _
                           vbCrLf & "Do you want to update the file located in the database with the changed file?", MsgBoxStyle.YesNo, "File Changed") _
                        = MsgBoxResult.Yes _
                       ) Then


                            ' Called before UpdateBinaryFile and the BLOB save, so it runs while
                            ' the row still holds the earlier file.
                            ArchiveBinaryFile(PKID)
                            oProcessLoadGrids = True
                            If _EnterpriseVersion Then
                                Dim uid As String = cmdMax.DBLookup("added_by", "BinaryFileInfo", "id=" & PKID, "")
                                'Forced Check Out 
                                Dim iCheckedOut As String = cmdMax.DBLookup("isCheckedOut", "BinaryFileInfo", "id=" & PKID, "")
                                Dim iCheckedOutById As String = cmdMax.DBLookup("CheckedOutByID", "BinaryFileInfo", "id=" & PKID, "")
                                Dim bCanDelete As String = cmdMax.DBLookUp("canDelete", "BinaryFileInfo_Access", "binaryfileinfo_id=" & PKID & " And UserID = " & _UserID, "")
                                Dim bCanCheckInOut As String = cmdMax.DBLookUp("canCheckInOut", "BinaryFileInfo_Access", "binaryfileinfo_id=" & PKID & " And UserID = " & _UserID, "")

                                ' Missing values come back as the empty default and are replaced
                                ' here, so the comparisons below see 0 or False instead.
                                If iCheckedOutById = "" Then iCheckedOutById = "0"
                                If iCheckedOut = "" Then iCheckedOut = "False"
                                If bCanDelete = "" Then bCanDelete = "False"
                                If bCanCheckInOut = "" Then bCanCheckInOut = "False"

                                ' Only a checkout held by the current user is cleared; one held by
                                ' another user stays.
                                If iCheckedOutById = _UserID.ToString() And iCheckedOut = "True" Then
                                    Dim qry As String = "Update BinaryFileInfo Set isCheckedOut = 0, CheckedOutByID = NULL, DateCheckedOut = NULL, CheckedOutBy = NULL where id = " & PKID
                                    cmdMax.ExecuteNonQuery(qry)
                                End If

                            End If


                            ' The row's metadata and text are written before the bytes. The
                            ' VistaDB saver takes the id and path, while the SQL Server saver also
                            ' needs the key column, table and BLOB column.
                            UpdateBinaryFile(_FileName, FileVersion, iLength, dCreated, PKID, _FolderID, contents)
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                cmdInsert.SaveBLOBToDB(PKID, _FileName)
                            Else
                                cmdInsert.SaveBLOBToDB(PKID, _FileName, "id", "BinaryFileInfo", "document_blob")
                            End If


                            bRefreshCache = True
                        End If

                    End If
                Else


                    ' Without version control, every exit saves the file, changed or not.
                    UpdateBinaryFile(_FileName, FileVersion, iLength, dCreated, PKID, _FolderID, contents)
                    If _SQLEdition = SQLDatabaseType.VistaDB Then cmdInsert.SaveBLOBToDB(PKID, _FileName) Else cmdInsert.SaveBLOBToDB(PKID, _FileName, "id", "BinaryFileInfo", "document_blob")
                    bRefreshCache = True

                End If




                ' Close frees the process object; it is skipped when saving throws.
                mnuProcessName.Close()
            Catch ex As Exception
                HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("ProcessExited()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Button1)
            Finally
                ' Raised even when saving fails, so listeners can reload the grid.
                RaiseEvent UpdateArchiveGrid()

            End Try


        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ProcessExited()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Button1)
        End Try

    End Sub

End Class
