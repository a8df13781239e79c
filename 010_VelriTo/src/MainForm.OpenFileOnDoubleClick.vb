' Downloads the documents selected in one of the form's file grids from the database to the
' temporary folder and opens each one. OpenFileOnDoubleClick picks VistaDB or SQL Server accessors
' from _SQLEdition and reads each selected row's record id from its first cell. It looks up the
' name, extension and size in BinaryFileInfo, or in BinaryFilesArchive for the archive grid, then
' writes the blob to disk. It opens the file either as a plain process or through
' clsProcessWaitForExit. On the SQL Server enterprise path it reads check-out state and the user's
' permissions and may mark the record checked out before opening. The handlers at the end only
' choose which grid to pass and whether it is the archive.
Imports Draterio.Windows.Forms.v1.ListLib
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Net.Mail
Imports System.IO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Private Members"

#End Region

#Region "Controls"

#End Region


#Region "File Grid - File Handling"

    ''' <summary>
    ''' Opens every selected row of oGrid in turn. OpenFromArchive switches every lookup and
    ''' download from BinaryFileInfo to BinaryFilesArchive and skips the check-out logic.
    ''' </summary>
    Private Sub OpenFileOnDoubleClick(ByVal oGrid As LLRichDataGridView, Optional ByVal OpenFromArchive As Boolean = False)
        Dim rowCnt As Integer
        Dim strSQL As String
        Dim intPKID As Integer
        Dim strFileName As String
        Dim strFileSize As String


        If _traceIt Then Tracer(Nothing)

        ' DoEvents lets pending window messages run so the form can repaint before the blocking
        ' database work starts.
        System.GC.Collect()
        System.Windows.Forms.Application.DoEvents()
        Try

            ' Declared without a type, so it is an Object and the later calls on it are resolved
            ' at run time. 16384 is passed to the VistaDB accessor's constructor as given.
            Dim oVistaDBBinary = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oVistaDBBinary = New VistaDBBinary(16384)
                oVistaDBBinary.ConnectionString = _gCN
            Else
                ' oSQLServerBinary is not declared in this method, so it is a form-level field
                ' that is replaced on every call.
                oSQLServerBinary = New SQLServerDBBinary()
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            ' The same variable holds either text accessor. All lookups and the check-out update
            ' below go through its DBLookup and ExecuteNonQuery, whichever database is in use.
            Dim oVistaDBText = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oVistaDBText = New VistaDBSQLText()
                oVistaDBText.ConnectionString = _gCN
            Else
                oVistaDBText = New SQLServer()
                oVistaDBText.ConnectionString = _cnSQLServer
            End If


            ' The progress form is shown here. The early exit below returns without hiding it.
            ShowFormProgress()

            _DownloadDirectory = _tempPath

            ' With no temp folder there is nowhere to write the files, so nothing is opened.
            If _DownloadDirectory = "" Then
                Exit Sub
            End If


            ' The blob download sits outside the inner Try. A lookup or download failure goes to
            ' the outer catch and ends the whole loop, while a failure in launching one file is
            ' reported and the loop moves on to the next row.
            For rowCnt = 0 To oGrid.SelectedRows.Count - 1

                ' The first cell must hold the numeric record id. CInt throws on anything else and
                ' that goes to the outer catch.
                intPKID = CInt(oGrid.SelectedRows(rowCnt).Cells(0).Value)


                Dim strExt As String
                strFileName = ""
                If Not OpenFromArchive Then
                    ' The id is appended straight into the lookup condition. Name and extension
                    ' are trimmed separately before they are joined.
                    strFileName = Trim(oVistaDBText.DBLookup("File_Name", "BinaryFileInfo", "id=" & intPKID, ""))
                    strExt = Trim(oVistaDBText.DBLookup("File_Ext", "BinaryFileInfo", "id=" & intPKID, ""))
                    strFileName = strFileName & strExt
                Else
                    strFileName = Trim(oVistaDBText.DBLookup("File_Name", "BinaryFilesArchive", "id=" & intPKID, ""))
                    strExt = Trim(oVistaDBText.DBLookup("File_Ext", "BinaryFilesArchive", "id=" & intPKID, ""))
                    strFileName = strFileName & strExt
                End If
                ' Keeps only the final name part. For example, a stored name "C:\old\report" with
                ' extension ".pdf" becomes "report.pdf", so the file always lands directly in the
                ' temp folder.
                strFileName = Path.GetFileName(strFileName)

                strFileSize = ""
                If Not OpenFromArchive Then
                    ' The size is kept as the looked-up text and handed to ConvertSize only for
                    ' the progress message.
                    strFileSize = oVistaDBText.DBLookup("File_Size", "BinaryFileInfo", "id=" & intPKID, "")
                Else
                    strFileSize = oVistaDBText.DBLookup("File_Size", "BinaryFilesArchive", "id=" & intPKID, "")
                End If

                ' The path is built by plain concatenation, so _DownloadDirectory must already end
                ' with a separator.
                UpdateFormProgressMessage("Working...", "Opening File", _DownloadDirectory & strFileName, "File Size: " & ConvertSize(strFileSize), My.Resources.OpeningFile)

                If _DownloadDirectory.Length > 0 Then
                    ' The VistaDB accessor has a separate method for the archive table. The SQL
                    ' Server accessor is told the key column, table and blob column explicitly.
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If Not OpenFromArchive Then
                            oVistaDBBinary.RetrieveBLOBFromDB(intPKID, _DownloadDirectory & strFileName)
                        Else
                            oVistaDBBinary.RetrieveBLOBFromDBArchive(intPKID, _DownloadDirectory & strFileName)
                        End If
                    Else
                        If Not OpenFromArchive Then
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oVistaDBBinary.RetrieveBLOBFromDB(intPKID, _DownloadDirectory & strFileName, "id", "BinaryFileInfo", "document_blob")
                            Else
                                oSQLServerBinary.RetrieveBLOBFromDB(intPKID, _DownloadDirectory & strFileName, "id", "BinaryFileInfo", "document_blob")
                            End If
                        Else
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oVistaDBBinary.RetrieveBLOBFromDB(intPKID, _DownloadDirectory & strFileName, "id", "BinaryFilesArchive", "document_blob")
                            Else
                                oSQLServerBinary.RetrieveBLOBFromDB(intPKID, _DownloadDirectory & strFileName, "id", "BinaryFilesArchive", "document_blob")
                            End If
                        End If
                    End If
                    Try
                        ' The progress form is hidden before anything is launched, so it does not
                        ' sit over the opened application or the check-out prompt.
                        HideFormProgress()

                        ' The wrapper is given the full path, the current folder id and the record
                        ' id. Its ShellAndWait is used wherever the code opens a file and waits
                        ' for it.
                        oProcessWaitForExit = New clsProcessWaitForExit(_DownloadDirectory & strFileName)
                        oProcessWaitForExit.FolderID = _SelectedNodePKID
                        oProcessWaitForExit.PKID = intPKID
                        oProcessWaitForExit.FileName = _DownloadDirectory & strFileName

                        Dim strExtension As String
                        strExtension = Path.GetExtension(_DownloadDirectory & strFileName)

                        ' Or evaluates all three tests. Files whose extension
                        ' isProcessStartOnlyFile accepts, and any file opened from either search
                        ' grid, skip all check-out handling.
                        If isProcessStartOnlyFile(strExtension) Or oGrid.Name = "GridSearchFiles" Or oGrid.Name = "GridSearchEmail" Then
                            ' Using only disposes the Process component after Start returns. The
                            ' launched application keeps running after that.
                            Using oProcessEM As New Process
                                oProcessEM.EnableRaisingEvents = True
                                AddHandler oProcessEM.Exited, AddressOf ProcessExited
                                oProcessEM.StartInfo.FileName = _DownloadDirectory & strFileName
                                oProcessEM.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                                oProcessEM.Start()
                            End Using
                        Else


                            Try
                                ' Only current files go through the edition checks. Archived files
                                ' fall to the plain open at the end.
                                If Not OpenFromArchive Then
                                    ' A VistaDB database that is also flagged _ProVersion meets
                                    ' both tests below and calls ShellAndWait twice.
                                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                                        oProcessWaitForExit.ShellAndWait()
                                    End If
                                    If _ProVersion Then
                                        oProcessWaitForExit.ShellAndWait()
                                    End If

                                    ' The check-out rules apply only to SQL Server with
                                    ' _EnterpriseVersion set.
                                    If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion Then

                                        ' Despite its name, isCheckedOut holds canCheckInOut from
                                        ' the current user's access row for this file.
                                        ' FileCheckedOutbyUser holds added_by.
                                        Dim isCheckedOut As String = oVistaDBText.DBLookUp("canCheckInOut", "BinaryFileInfo_Access", "binaryfileinfo_id=" & intPKID & " And UserID = " & _UserID, "")
                                        Dim FileCheckedOutbyUser As String = oVistaDBText.DBLookUp("added_by", "BinaryFileInfo", "id=" & intPKID, "")

                                        Dim checkedOut As String = oVistaDBText.DBLookUp("isCheckedOut", "BinaryFileInfo", "id=" & intPKID, "")
                                        Dim FileAddedByUser As String = oVistaDBText.DBLookup("added_by", "BinaryFileInfo", "id=" & intPKID, "")

                                        Dim isCheckedOut2 As String = oVistaDBText.DBLookup("isCheckedOut", "BinaryFileInfo", "id=" & intPKID, "")
                                        Dim CheckedOutByID As String = oVistaDBText.DBLookup("CheckedOutByID", "BinaryFileInfo", "id=" & intPKID, "")
                                        Dim canDelete As String = oVistaDBText.DBLookUp("canDelete", "BinaryFileInfo_Access", "binaryfileinfo_id=" & intPKID & " And UserID = " & _UserID, "")
                                        Dim canCheckInOut As String = oVistaDBText.DBLookUp("canCheckInOut", "BinaryFileInfo_Access", "binaryfileinfo_id=" & intPKID & " And UserID = " & _UserID, "")

                                        ' An empty lookup result, as when no matching row exists,
                                        ' is turned into "0" or "False". This lets the text
                                        ' comparisons below treat it as no permission and not
                                        ' checked out.
                                        If CheckedOutByID = "" Then
                                            CheckedOutByID = "0"
                                        End If

                                        If isCheckedOut2 = "" Then isCheckedOut2 = "False"
                                        If canDelete = "" Then canDelete = "False"
                                        If canCheckInOut = "" Then canCheckInOut = "False"
                                        If isCheckedOut = "" Then isCheckedOut = "False"
                                        If isCheckedOut2 = "" Then isCheckedOut2 = "False"

                                        ' Example: the current user is 5, added_by is 7 and
                                        ' canCheckInOut is "False". The file then opens without
                                        ' waiting and nothing is written to the record.
                                        If isCheckedOut = "False" And FileCheckedOutbyUser <> _UserID Then
                                            Using ofileProcess As New Process
                                                ofileProcess.EnableRaisingEvents = True
                                                AddHandler ofileProcess.Exited, AddressOf ProcessExited
                                                ofileProcess.StartInfo = ShellStartInfo(_DownloadDirectory & strFileName)
                                                ofileProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                                                ofileProcess.Start()
                                            End Using

                                        ElseIf isCheckedOut2 = "True" Then
                                            ' A file already marked checked out is opened with a
                                            ' plain start, whoever holds it, and the record is
                                            ' left as it is.
                                            Using ofileProcess As New Process
                                                ofileProcess.EnableRaisingEvents = True
                                                AddHandler ofileProcess.Exited, AddressOf ProcessExited
                                                ofileProcess.StartInfo = ShellStartInfo(_DownloadDirectory & strFileName)
                                                ofileProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                                                ofileProcess.Start()
                                            End Using

                                        ElseIf FileCheckedOutbyUser = _UserID And isCheckedOut2 = "False" Then
                                            ' When the current user is the uploader and the file
                                            ' is not checked out, it opens through ShellAndWait
                                            ' without any prompt or update.
                                            oProcessWaitForExit.ShellAndWait()
                                        ElseIf FileCheckedOutbyUser <> _UserID And isCheckedOut2 = "False" And isCheckedOut = "False" Then
                                            Using ofileProcess As New Process
                                                ofileProcess.EnableRaisingEvents = True
                                                AddHandler ofileProcess.Exited, AddressOf ProcessExited
                                                ofileProcess.StartInfo = ShellStartInfo(_DownloadDirectory & strFileName)
                                                ofileProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                                                ofileProcess.Start()
                                            End Using
                                        ElseIf FileCheckedOutbyUser <> _UserID And isCheckedOut2 = "False" And isCheckedOut = "True" Then

                                            ' Reached when another user uploaded the file, it is
                                            ' not checked out, and the current user's access row
                                            ' grants canCheckInOut. For example, added_by 7, user
                                            ' 5, isCheckedOut "False" and canCheckInOut "True"
                                            ' brings up this Yes/No prompt.
                                            Dim response = MsgBox("You have Check Out Permissions on one or more selected files, do you want to perform a Check Out?" & vbCrLf & "Click No if you just want to view this file.", MsgBoxStyle.YesNo, "Check Out This File?")
                                            If response = MsgBoxResult.Yes Then
                                                ' The record is marked before ShellAndWait, so it
                                                ' shows as checked out while open. Replace doubles
                                                ' every ' in the name to keep the SQL literal
                                                ' intact, and Now is written in ISO form.
                                                Dim _CheckOutSQL As String = "Update BinaryFileInfo Set isCheckedOut = 1, CheckedOutByID = " & _UserID & ", DateCheckedOut = '" & SQLDateText(Now) & "', CheckedOutBy = '" & Replace(_UserName, "'", "''") & "' where id = " & intPKID
                                                ' The update runs on the same text accessor used for
                                                ' the lookups, so it targets whichever SQL Server
                                                ' connection _cnSQLServer names.
                                                oVistaDBText.ExecuteNonQuery(_CheckOutSQL)
                                                oProcessWaitForExit.ShellAndWait()
                                            Else
                                                ' Answering No opens the file with a plain start and
                                                ' leaves the record unchanged.
                                                Using ofileProcess As New Process
                                                    ofileProcess.EnableRaisingEvents = True
                                                    AddHandler ofileProcess.Exited, AddressOf ProcessExited
                                                    ofileProcess.StartInfo = ShellStartInfo(_DownloadDirectory & strFileName)
                                                    ofileProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                                                    ofileProcess.Start()
                                                End Using
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Archived files always open with a plain start and never
                                    ' touch check-out state.
                                    Using ofileProcess As New Process
                                        ofileProcess.EnableRaisingEvents = True
                                        AddHandler ofileProcess.Exited, AddressOf ProcessExited
                                        ofileProcess.StartInfo = ShellStartInfo(_DownloadDirectory & strFileName)
                                        ofileProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                                        ofileProcess.Start()
                                    End Using
                                End If
                            Catch ex As Exception
                                ' This catch covers only the launch of the current row's file. The
                                ' error is shown and the For loop carries on with the next
                                ' selected row.
                                HandledExceptionManager.EmailError = False
                                HandledExceptionManager.ShowDialog("OpenFileOnDoubleClick()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
                            End Try

                        End If
                    Catch ex As Exception
                        ' Catches failures in building the wait wrapper or in the plain-start path
                        ' for this row. As above, the loop continues afterwards.
                        HandledExceptionManager.EmailError = False
                        HandledExceptionManager.ShowDialog("OpenFileOnDoubleClick()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
                    End Try
                End If
            Next


        Catch ex As Exception
            ' The progress form is hidden here too, because the failure may have happened while it
            ' was still showing during a lookup or download.
            HideFormProgress()
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("OpenFileOnDoubleClick()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)

        End Try

        ' A second collection runs after all rows, whether the loop ended normally or through the
        ' outer catch.
        System.GC.Collect()

    End Sub

    ''' <summary>
    ''' Each menu handler below only passes its own grid. OpenFileOnDoubleClick catches its own
    ''' errors, so these outer catches see only what escapes it.
    ''' </summary>
    Private Sub GridFiles_OpenSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridFiles_OpenSelected.Click
        If _traceIt Then Tracer(Nothing)
        Try

            OpenFileOnDoubleClick(GridFiles)

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("OpenSelectedFilesToolStripMenuItem_Click()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Private Sub GridAllFiles_OpenSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridAllFiles_OpenSelected.Click
        If _traceIt Then Tracer(Nothing)
        Try

            OpenFileOnDoubleClick(GridAllFiles)

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("OpenSelectedFilesToolStripMenuItem_Click()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Private Sub GridSearch_OpenSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridSearch_OpenSelected.Click
        If _traceIt Then Tracer(Nothing)
        Try

            ' The search-files grid is one of the two names that force the plain start path, so
            ' files opened here never prompt for check-out.
            OpenFileOnDoubleClick(GridSearchFiles)

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("OpenSelectedFilesToolStripMenuItem_Click()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Private Sub GridTagged_OpenSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridTagged_OpenSelected.Click
        If _traceIt Then Tracer(Nothing)
        Try

            OpenFileOnDoubleClick(GridTaggedFiles)

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("OpenSelectedFilesToolStripMenuItem_Click()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub

    ''' <summary>
    ''' Passes True, so the archive table is used for the lookups and downloads. Unlike the other
    ''' handlers it has no trace call and no catch of its own.
    ''' </summary>
    Private Sub GridArchived_OpenSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridArchived_OpenSelected.Click
        OpenFileOnDoubleClick(GridArchive, True)
    End Sub

    ''' <summary>
    ''' Double-clicking the tagged grid opens its selected rows exactly as its Open Selected menu
    ''' item does.
    ''' </summary>
    Private Sub gridTagged_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridTaggedFiles.DoubleClick
        OpenFileOnDoubleClick(GridTaggedFiles)
    End Sub

#End Region

End Class
