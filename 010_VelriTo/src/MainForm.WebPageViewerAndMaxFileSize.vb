' Lets the main form open a stored file in an external viewer, edit and save the file-size and
' parse-failure settings, and run the compact, purge, clone and restore database dialogs. Each
' database action picks a VistaDB or SQL Server helper by _SQLEdition, gives it the matching
' connection string, and calls its members late-bound through Object. The settings handlers keep
' form fields in step with their controls and write them into the DatabaseInfo row whose id is 1.
' The maintenance dialogs are hosted as non-top-level forms inside ElModalBox1, and their events
' close the box and clear the form reference.
Imports Microsoft.Win32
Imports System
Imports System.Drawing
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Image Viewer"
    
    ''' <summary>
    ''' Fetches the selected file's bytes and stored name, writes them to the temp folder, and
    ''' starts DocumentViewer.exe. A web address is passed through as given, and any other address
    ''' is replaced by the temp file path.
    ''' </summary>
    Private Sub LoadWebPageToViewer(ByVal address As String, ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        'Begin
        If _traceIt = True Then
            Tracer()
        End If

        Try
            Dim sHTML As String = ""
            Dim sFilePath As String = ""
            Dim oBinary As Object = Nothing
            ' The binary helper reads the BLOB and the text helper looks up the filename, so each
            ' needs a connection for the same database edition.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oBinary = New VistaDBBinary(16384)
                oBinary.ConnectionString = _gCN
            Else
                oBinary = New SQLServerDBBinary
                oBinary.ConnectionString = _cnSQLServer
            End If
            Dim bytBlob() As Byte = Nothing
            Dim sFilename As String = ""
            Dim DB As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                DB = New VistaDBSQLText
                DB.ConnectionString = _gCN
            Else
                DB = New SQLServer
                DB.ConnectionString = _cnSQLServer
            End If
            Dim id As Int32 = 0
            ' An empty selection or a non-numeric first cell throws here; the exception is
            ' swallowed and id stays 0.
            Try
                id = CInt(oGrid.SelectedRows(0).Cells(0).Value)
            Catch ex As Exception

            End Try

            ' When no id can be read from the selection, the last known grid key is used instead.
            If id = 0 Then id = _GridPKID

            ' Only GridFiles uses id. The other named grids read the key straight from their own
            ' first selected row, and any other grid is treated as an e-mail attachment with its
            ' own table.
            If oGrid.Name = "GridFiles" Then
                oBinary.RetrieveBLOBFromDBasByte(id, bytBlob)
                ' The first argument is an expression that joins the stored name and extension
                ' into a single filename.
                sFilename = DB.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & id, "")
            ElseIf oGrid.Name = "GridSearchFiles" Then
                oBinary.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, bytBlob)
                sFilename = DB.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridSearchFiles.SelectedRows(0).Cells(0).Value, "")
            ElseIf oGrid.Name = "GridAllFiles" Then
                oBinary.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, bytBlob)
                sFilename = DB.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridAllFiles.SelectedRows(0).Cells(0).Value, "")
            ElseIf oGrid.Name = "GridTaggedFiles" Then
                oBinary.RetrieveBLOBFromDBasByte(GridTaggedFiles.SelectedRows(0).Cells(0).Value, bytBlob)
                sFilename = DB.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridTaggedFiles.SelectedRows(0).Cells(0).Value, "")
            Else
                ' Attachments come from the e-mail BLOB call and BinaryEmailInfo, keyed by
                ' _SelectedEmailAttachmentPKID and not by any grid row.
                oBinary.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, bytBlob)
                sFilename = DB.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & _SelectedEmailAttachmentPKID, "")
            End If
            Dim oStreamReader As StreamReader = Nothing
            ' GetFileName drops any folder part of the stored name, and _tempPath is joined with
            ' no separator, so it must end in one. For example, "C:\Temp\" and "docs\a.htm" give
            ' "C:\Temp\a.htm".
            sFilePath = _tempPath & Path.GetFileName(sFilename)
            Dim bytes As Byte() = bytBlob
            ' Create a FileStream object to write a stream to a file.
            Using fileStream As FileStream = New FileStream(sFilePath, FileMode.Create)
                ' Write the contents of the bytes array to the fileStream file.
                fileStream.Write(bytes, 0, bytes.Length)
                ' SetLength grows the buffer to the byte count, so GetBuffer below has room for
                ' the whole read while Position stays at 0.
                Dim memStream As New MemoryStream
                memStream.SetLength(bytes.Length)

                ' The stream sits at its end after the write, so it is rewound before the bytes
                ' are read back.
                fileStream.Seek(0, SeekOrigin.Begin)
                fileStream.Read(memStream.GetBuffer(), 0, bytes.Length)
                memStream.Flush()
                ' The file is closed here so the StreamReader below can open the same path. The
                ' later Dispose from Using has nothing left to release.
                fileStream.Close()

                ' Writes a second copy of the bytes next to the temp file, with ".bak" appended to
                ' its full name.
                SaveMemoryStream(memStream, sFilePath & ".bak")
                memStream.Close()
                oStreamReader = New StreamReader(sFilePath)
                sHTML = oStreamReader.ReadToEnd
                oStreamReader.Close()
            End Using

            If String.IsNullOrEmpty(sFilePath) Then
                Exit Sub
            End If
            ' A blank page request stops before the viewer is started, though the temp files are
            ' already written.
            If address.Equals("about:blank") Then
                Exit Sub
            End If
            If Not address.StartsWith("http://") And Not address.StartsWith("https://") Then
                address = sFilePath
            End If


            ' Lets pending window messages run before the external process starts.
            Application.DoEvents()
        Catch Ue As UriFormatException
            ' Only a bad URI ends the method quietly; any other exception reaches the caller.
            Exit Sub
        End Try

        ' Sits outside the Try, so it runs only after the block finishes without leaving early.
        Process.Start(Application.StartupPath & "\DocumentViewer.exe", address)
    End Sub
#End Region

    ''' <summary>
    ''' Moving the slider updates the field at once, but the database changes only when one of the
    ''' save buttons runs.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        txtMaxFileSize.Text = TrackBar1.Value
        _MaxFileSize = TrackBar1.Value
    End Sub

    ''' <summary>
    ''' "W" is the code the save handlers write to MaxFileSizeSetting.
    ''' </summary>
    Private Sub rbWarnMaxFileSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbWarnMaxFileSize.Click
        _PreventOrWarnOnMaxFileSize = "W"
        lblMaxSizeMessage.Text = "If the file exceeds the indicated size you will be asked whether or not the file should be allowed to be imported."
    End Sub

    ''' <summary>
    ''' "P" is the other code stored in MaxFileSizeSetting.
    ''' </summary>
    Private Sub rbPreventMaxFileSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPreventMaxFileSize.Click
        _PreventOrWarnOnMaxFileSize = "P"
        lblMaxSizeMessage.Text = "If the file exceeds the indicated size, the file will not be imported and you will not be notified that the file was skipped."
    End Sub

    ''' <summary>
    ''' The settings page is made visible before it is selected. The Save &amp; Exit handlers hide
    ''' it again.
    ''' </summary>
    Private Sub SetMaximumFileSizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMaximumFileSizeToolStripMenuItem.Click
        ElTabPage6.Visible = True
        ElTab1.SelectedTabPageIndex = enumTabPages.Settings
    End Sub

    ''' <summary>
    ''' Handles two buttons. It saves all four settings, hides the settings page and returns to the
    ''' Files tab.
    ''' </summary>
    Private Sub btnSaveExitMaxFileSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExitMaxFileSize.Click, btnSaveExitParseFailure.Click
        Dim DB As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            DB = New VistaDBSQLText
            DB.ConnectionString = _gCN
        Else
            DB = New SQLServer
            DB.ConnectionString = _cnSQLServer
        End If
        ' Boolean.ToString yields "True" or "False", which is mapped to the 1 or 0 stored in
        ' WarnOnParseFailure.
        Dim warnDB As String = chkWarnOnParsingFailure.Checked.ToString
        Dim nWarn As String = "1"
        If warnDB = "False" Then nWarn = "0"
        ' MaxFileSize comes from the field, but MaxPDFSize comes from the text box. Val reads
        ' leading digits, so "25 MB" becomes 25 and non-numeric text becomes 0. Str then adds a
        ' leading space for positive numbers, giving " 25".
        Dim sSQL As String = "Update DatabaseInfo SET MaxFileSize = " & _MaxFileSize & ", MaxFileSizeSetting = '" & _PreventOrWarnOnMaxFileSize _
            & "', WarnOnParseFailure = " & nWarn & ", MaxPDFSize=" & Str(Val(txtMaxPDFSize.Text)) & " Where id = 1"
        DB.ExecuteNonQuery(sSQL)
        ElTabPage6.Visible = False
        ElTab1.SelectedTabPageIndex = enumTabPages.Files
    End Sub

    ''' <summary>
    ''' Writes the same update as the Save &amp; Exit handler but leaves the settings page open.
    ''' </summary>
    Private Sub btnSaveMaxFileSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveMaxFileSize.Click, btnSaveParseFailure.Click
        Dim DB As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            DB = New VistaDBSQLText
            DB.ConnectionString = _gCN
        Else
            DB = New SQLServer
            DB.ConnectionString = _cnSQLServer
        End If
        Dim warnDB As String = chkWarnOnParsingFailure.Checked.ToString
        Dim nWarn As String = "1"
        If warnDB = "False" Then nWarn = "0"
        Dim sSQL As String = "Update DatabaseInfo SET MaxFileSize = " & _MaxFileSize & ", MaxFileSizeSetting = '" & _PreventOrWarnOnMaxFileSize _
            & "', WarnOnParseFailure = " & nWarn & ", MaxPDFSize=" & Str(Val(txtMaxPDFSize.Text)) & " Where id = 1"
        DB.ExecuteNonQuery(sSQL)
    End Sub


    ''' <summary>
    ''' Switches tabs without saving and without hiding the settings page, so field values changed
    ''' by the controls stay in memory.
    ''' </summary>
    Private Sub btnCloseMaxFileSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseMaxFileSize.Click, btnCloseParseFailure.Click
        ElTab1.SelectedTabPageIndex = enumTabPages.Files
    End Sub

    ''' <summary>
    ''' Only the field is updated; the database copy changes on save.
    ''' </summary>
    Private Sub chkWarnOnParsingFailure_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWarnOnParsingFailure.CheckedChanged
        _WarnOnParseFailure = chkWarnOnParsingFailure.Checked
    End Sub

    ''' <summary>
    ''' Does the same as the Save &amp; Exit handler: writes the update, hides the settings page and
    ''' shows the Files tab.
    ''' </summary>
    Private Sub ElButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton4.Click
        Dim DB As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            DB = New VistaDBSQLText
            DB.ConnectionString = _gCN
        Else
            DB = New SQLServer
            DB.ConnectionString = _cnSQLServer
        End If
        Dim warnDB As String = chkWarnOnParsingFailure.Checked.ToString
        Dim nWarn As String = "1"
        If warnDB = "False" Then nWarn = "0"
        Dim sSQL As String = "Update DatabaseInfo SET MaxFileSize = " & _MaxFileSize & ", MaxFileSizeSetting = '" & _PreventOrWarnOnMaxFileSize _
            & "', WarnOnParseFailure = " & nWarn & ", MaxPDFSize=" & Str(Val(txtMaxPDFSize.Text)) & " Where id = 1"
        DB.ExecuteNonQuery(sSQL)
        ElTabPage6.Visible = False
        ElTab1.SelectedTabPageIndex = enumTabPages.Files
    End Sub

    ''' <summary>
    ''' Writes the same update and keeps the current tab.
    ''' </summary>
    Private Sub ElButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton3.Click
        Dim DB As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            DB = New VistaDBSQLText
            DB.ConnectionString = _gCN
        Else
            DB = New SQLServer
            DB.ConnectionString = _cnSQLServer
        End If
        Dim warnDB As String = chkWarnOnParsingFailure.Checked.ToString
        Dim nWarn As String = "1"
        If warnDB = "False" Then nWarn = "0"
        Dim sSQL As String = "Update DatabaseInfo SET MaxFileSize = " & _MaxFileSize & ", MaxFileSizeSetting = '" & _PreventOrWarnOnMaxFileSize _
            & "', WarnOnParseFailure = " & nWarn & ", MaxPDFSize=" & Str(Val(txtMaxPDFSize.Text)) & " Where id = 1"
        DB.ExecuteNonQuery(sSQL)
    End Sub

    ''' <summary>
    ''' The text box set here is the value the save handlers parse into MaxPDFSize.
    ''' </summary>
    Private Sub TrackBarPDFSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarPDFSize.ValueChanged
        txtMaxPDFSize.Text = TrackBarPDFSize.Value
        _MaxPDFFileSize = TrackBarPDFSize.Value
    End Sub

    ''' <summary>
    ''' The setting is the inverse of the box, so a checked box turns PDF parsing off. No Save call
    ''' is made in this handler.
    ''' </summary>
    Private Sub chkParsePDFs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkParsePDFs.Click
        If chkParsePDFs.Checked Then
            My.Settings.PDFParsingOn = False
        Else
            My.Settings.PDFParsingOn = True
        End If

    End Sub

    ''' <summary>
    ''' Saves the connection string to settings before opening the compact dialog. Any form already
    ''' in the modal box is closed first so the box can host the new one.
    ''' </summary>
    Private Sub CompactDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompactDatabaseToolStripMenuItem.Click
        If _traceIt = True Then Tracer()
        Try
            My.Settings.ConnectionString = _gCN
            My.Settings.Save()
            fForm2 = New Form2
            fForm2.ConnectionString = _gCN
            fForm2.CompactType = "Compacted"
            fForm2.TopLevel = False
            If ElModalBox1.IsShowing Then
                ElModalBox1.Close()
            End If
            _SelectedNodePKID = 1
            ElModalBox1.Show(Me, fForm2)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as the compact handler, passing the purge-and-compact mode string
    ''' instead.
    ''' </summary>
    Private Sub PurgeDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PurgeDatabaseToolStripMenuItem.Click
        If _traceIt = True Then Tracer()

        If _traceIt = True Then Tracer()
        Try
            My.Settings.ConnectionString = _gCN
            My.Settings.Save()
            fForm2 = New Form2
            fForm2.ConnectionString = _gCN
            fForm2.CompactType = "Purged & Compacted"
            fForm2.TopLevel = False
            If ElModalBox1.IsShowing Then
                ElModalBox1.Close()
            End If
            ElModalBox1.Show(Me, fForm2)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the dialog's close event and the cancelled purge path. It refreshes the size label
    ''' from the file named by _gCN.
    ''' </summary>
    Private Sub fForm2_CloseClicked() Handles fForm2.CloseClicked
        If _traceIt Then Tracer(Nothing)
        If ElModalBox1.IsShowing Then ElModalBox1.Close()
        fForm2 = Nothing
        _dbCompacting = False
        lblDBSize.Text = ConvertSize(GetFileSize(_gCN)) & " | "
    End Sub

    ''' <summary>
    ''' Alert item 1 is reused for each notice, with its text replaced and a 3000 ms auto close. The
    ''' database is then reloaded.
    ''' </summary>
    Private Sub fForm2_DatabaseOptimized() Handles fForm2.DatabaseOptimized
        If _traceIt Then Tracer(Nothing)
        NlAlert1.Items(1).AutoCloseInterval = 3000
        NlAlert1.Items(1).TitleText = "Database Optimized"
        NlAlert1.Items(1).DescriptionText = "The current document database has been compacted."
        NlAlert1.Show(NlAlert1.Items(1))
        LoadDatabase()
    End Sub

    ''' <summary>
    ''' sp_DeleteAllData (made by UpgradeDB) empties the documents, archive, e-mails, folders and
    ''' tags and puts back the root folder; PurgeDB then packs the file.
    ''' </summary>
    Private Sub fForm2_PurgeClicked() Handles fForm2.PurgeClicked
        If _traceIt Then Tracer(Nothing)
        ' Any answer other than Yes closes the dialog through the normal close path and deletes
        ' nothing.
        If MsgBox("All documents, e-mails, folders and tags will be deleted from this database." & vbNewLine & vbNewLine & "Are you certain you want to purge this Database?", MsgBoxStyle.YesNo, "") <> MsgBoxResult.Yes Then
            fForm2_CloseClicked()
            Exit Sub
        End If
        Dim oSP As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSP = New VistaDBStoredProcs
            oSP.ConnectionString = _gCN
        Else
            oSP = New SQLStoredProcedures
            oSP.ConnectionString = _cnSQLServer
        End If
        ' The data is emptied before PurgeDB is called, so the file is packed after the rows are
        ' gone.
        oSP.StoredProcedureName = "sp_DeleteAllData"
        oSP.ExecuteNonQuery()
        fForm2.PurgeDB()
    End Sub

    ''' <summary>
    ''' Dismisses any notice shown in alert item 1 when the pointer leaves this menu item.
    ''' </summary>
    Private Sub ChooseBackupLocationToolStripMenuItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseBackupLocationToolStripMenuItem.MouseLeave
        NlAlert1.Close(NlAlert1.Items(1))
    End Sub

    ''' <summary>
    ''' Unlike the compact handlers, this does not close content already in the modal box before
    ''' showing the clone dialog.
    ''' </summary>
    Private Sub CopyDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyDatabaseToolStripMenuItem.Click
        fCloneDB = New CloneDB
        fCloneDB.TopLevel = False
        ElModalBox1.Show(Me, fCloneDB)
    End Sub

    Private Sub fCloneDB_DatabaseCreated() Handles fCloneDB.DatabaseCreated
        NlAlert1.Items(1).AutoCloseInterval = 3000
        NlAlert1.Items(1).AnimationType = 1
        NlAlert1.Items(1).TitleText = "Database Cloned"
        NlAlert1.Items(1).DescriptionText = "The current documenet database has been cloned successfully."
        ' Image index 49 of ImageListBig is the icon used for clone and restore notices.
        NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(49)
        NlAlert1.Show(NlAlert1.Items(1))
        fCloneDB_CloseClicked()
    End Sub

    ''' <summary>
    ''' The reference is cleared only when the box was showing; otherwise the form is kept.
    ''' </summary>
    Private Sub fCloneDB_CloseClicked() Handles fCloneDB.CloseClicked
        If ElModalBox1.IsShowing Then
            ElModalBox1.Close()
            fCloneDB = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The dialog is created each time but is shown only when the modal box is free.
    ''' </summary>
    Private Sub RestoreDatabaseFromBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreDatabaseFromBackupToolStripMenuItem.Click
        fRestoreFromBackup = New RestoreFromBackup
        fRestoreFromBackup.TopLevel = False
        fRestoreFromBackup.BackupFolder = My.Settings.VistaDBBackupLocation
        If Not ElModalBox1.IsShowing Then
            ElModalBox1.Show(Me, fRestoreFromBackup)
        End If
    End Sub

    Private Sub fRestoreFromBackup_RestoreClicked() Handles fRestoreFromBackup.RestoreClicked
        ' An empty selection does nothing and leaves the dialog open.
        If fRestoreFromBackup.PreviousDB.Length = 0 Then
            Exit Sub
        End If
        ' The progress form is created once and then reused. It is shown only when the modal box
        ' is not already hosting another form.
        If fProgressStatus Is Nothing Then fProgressStatus = New ProgressStatus
        HideFormProgress()
        If Not ElModalBox1.IsShowing Then
            fProgressStatus.TopLevel = False
            fProgressStatus.ProgressMinorValue = 0
            fProgressStatus.HeaderText = "Document Database Restore In Progress..."
            fProgressStatus.FooterText = "..."
            fProgressStatus.CurrentActionText = "Please wait while your document database is restored"
            ElModalBox1.Show(Me, fProgressStatus)
        End If
        ' _gCN is used as the database file path here. The check has to run before the copy
        ' below, since a file cannot be copied onto itself.
        If String.Equals(fRestoreFromBackup.PreviousDB, _gCN, StringComparison.OrdinalIgnoreCase) Then
            MsgBox("You cannot restore the existing database from itself." & vbCrLf & "Select an earlier backuped up file instead.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Action denied")
            fRestoreFromBackup_CloseClicked()
            Exit Sub
        End If
        ' File.Copy overwrites the current file, which is left in place if the copy fails.
        Try
            File.Copy(fRestoreFromBackup.PreviousDB, _gCN, True)
        Catch ex As Exception
            MsgBox(ex.Message)
            fRestoreFromBackup_CloseClicked()
            Exit Sub
        End Try
        ' Reloads the form's data from the file that was just copied over.
        LoadDatabase()

        NlAlert1.Items(1).AutoCloseInterval = 3000
        NlAlert1.Items(1).AnimationType = 1
        NlAlert1.Items(1).TitleText = "Database Restored"
        NlAlert1.Items(1).DescriptionText = "The current documenet database has been restored to an earlier state."
        NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(49)
        NlAlert1.Show(NlAlert1.Items(1))
        fRestoreFromBackup_CloseClicked()
    End Sub

    ''' <summary>
    ''' Resets the shared progress form, closes the box and disposes the restore dialog. Nothing
    ''' happens if the box is not showing.
    ''' </summary>
    Private Sub fRestoreFromBackup_CloseClicked() Handles fRestoreFromBackup.CloseClicked
        If ElModalBox1.IsShowing Then
            fProgressStatus.ProgressMinorValue = 0
            ElModalBox1.Close()
            fRestoreFromBackup.Close()
            fRestoreFromBackup = Nothing
        End If
    End Sub

End Class
