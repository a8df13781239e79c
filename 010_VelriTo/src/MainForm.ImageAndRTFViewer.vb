' Pulls a stored file out of the database as bytes, writes it to the temp folder under its stored
' name, and starts the external DocumentViewer.exe with that path. Both methods first build text
' and binary helpers for VistaDB or SQL Server, chosen by _SQLEdition. They then work out a record
' id and choose where to read from by the grid's Name: the file grids read BinaryFileInfo, and any
' other grid is read as an email attachment from BinaryEmailInfo. LoadImageToViewer also checks
' the stored file size first and can send large files elsewhere. LoadRTFToViewer has no size check
' and shows errors in a message box.
Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows.Forms


Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Draterio.Windows.Forms.v1.EntryLib


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls on the helpers are late-bound through Object variables, so the method depends on
    ''' Option Strict Off. The size check must run before any BLOB is read into memory.
    ''' </summary>
    Private Sub LoadImageToViewer(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If _traceIt = True Then Tracer()
        Try
            Dim sFileName As String = ""
            Dim oSQLText As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQLText = New VistaDBSQLText
                oSQLText.ConnectionString = _gCN
            Else
                oSQLText = New SQLServer
                oSQLText.ConnectionString = _cnSQLServer
            End If

            Dim byteArray() As Byte = Nothing
            Dim VistaDBbinary As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                VistaDBbinary = New VistaDBBinary(16384)
                VistaDBbinary.ConnectionString = _gCN
            Else
                ' oSQLServerBinary is a class-level field rather than a local, so each call
                ' replaces the instance that any other code in the form is using.
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            Dim iPKID As Int32 = 0
            ' If the grid has no selected row, SelectedRows(0) throws and the error is ignored,
            ' which leaves iPKID at 0 so the next line can fall back to _GridPKID.
            Try
                iPKID = oGrid.SelectedRows(0).Cells(0).Value
            Catch ex As Exception
            End Try
            If iPKID = 0 Then iPKID = _GridPKID

            Dim lFileSize As Int64 = 0
            ' The size comes back as text. If it is not numeric, the size guard below is skipped
            ' and the file is loaded whatever its size.
            Dim sFileSize As String = oSQLText.DBLookUp("file_size", "BinaryFileInfo", "id = " & iPKID, "")
            If IsNumeric(sFileSize) Then
                lFileSize = sFileSize     'get the length of the binary BLOB in bytes
                ' 41943040 is 40 × 1,048,576, so a file of 41,943,041 bytes or more is never read
                ' into memory here.
                If lFileSize > 41943040 Then 'Incase file is too big to read into memory leave 40MB
                    Dim Ans As Boolean = MsgBox("The size of this file is greater than 40MB " & sFileSize & " and is too big to extract and display within the Document Viewer." & vbCrLf & "Would you like to Extract the Selected File and view it in the your preferred PDF Viewer?'.", MsgBoxStyle.YesNo, "Very Large PDF") = MsgBoxResult.Yes
                    If Ans = True Then
                        ' ElModalBox1 is closed whichever answer is given. After that, Exit Sub
                        ' still runs the Finally block, so HideFormProgress is called as well.
                        ExtractSelectedFileAndOpen()
                        ElModalBox1.Close()
                    Else
                        ElModalBox1.Close()
                    End If 'If Ans = True Then
                    Exit Sub
                End If 'If lFileSize > 41943040 Then
            End If 'If IsNumeric(sFileSize) Then

            ' Only the GridFiles branch uses iPKID and its _GridPKID fallback. The other file
            ' grids read the id straight from that named grid's first selected row, not from
            ' oGrid.
            If oGrid.Name = "GridFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveBLOBFromDBasByte(iPKID, byteArray)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDBasByte(iPKID, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & iPKID, "")
            ElseIf oGrid.Name = "GridSearchFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, byteArray)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridSearchFiles.SelectedRows(0).Cells(0).Value, "")
            ElseIf oGrid.Name = "GridAllFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, byteArray)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridAllFiles.SelectedRows(0).Cells(0).Value, "")
            ElseIf oGrid.Name = "GridTaggedFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveBLOBFromDBasByte(GridTaggedFiles.SelectedRows(0).Cells(0).Value, byteArray)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDBasByte(GridTaggedFiles.SelectedRows(0).Cells(0).Value, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridTaggedFiles.SelectedRows(0).Cells(0).Value, "")
            Else
                ' Any grid name not matched above is treated as an email attachment, keyed by
                ' _SelectedEmailAttachmentPKID instead of the grid selection.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, byteArray)
                Else
                    oSQLServerBinary.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & _SelectedEmailAttachmentPKID, "")

            End If

            ' Path.GetFileName drops any folder parts stored with the name, so the file always
            ' lands directly in _tempPath. Because the two are joined by plain concatenation,
            ' _tempPath must already end with a separator.
            Dim sTempFilePath As String = _tempPath & Path.GetFileName(sFileName)

            'Write bytearray to DiskFile
            Dim bytData() As Byte = byteArray
            ' FileMode.Create overwrites an earlier temp file with the same name, so viewing the
            ' same document twice reuses one path.
            Using oFileStream As New FileStream(sTempFilePath, FileMode.Create)
                oFileStream.Write(bytData, 0, bytData.Length)
            End Using
            ' The viewer is started and not waited on. The temp file is left on disk for the
            ' viewer to open.
            System.Diagnostics.Process.Start(Application.StartupPath & "\" & "DocumentViewer.exe", sTempFilePath)
        Catch ex As Exception
        Finally
            ' Any exception above is swallowed without a message. In every case the progress
            ' display is hidden, including on the large-file exit.
            HideFormProgress()
        End Try
    End Sub


    ''' <summary>
    ''' Follows the same id, lookup and temp-file steps as LoadImageToViewer but with no size check.
    ''' GridTaggedFiles has no branch here, so it is handled by the email-attachment branch.
    ''' </summary>
    Private Sub LoadRTFToViewer(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If _traceIt = True Then Tracer()
        Try
            Dim VistaDBbinary As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                VistaDBbinary = New VistaDBBinary(16384)
                VistaDBbinary.ConnectionString = _gCN
            Else
                ' This also replaces the shared oSQLServerBinary field.
                oSQLServerBinary = New SQLServerDBBinary
                oSQLServerBinary.ConnectionString = _cnSQLServer
            End If

            Dim oSQLText As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oSQLText = New VistaDBSQLText
                oSQLText.ConnectionString = _gCN
            Else
                oSQLText = New SQLServer
                oSQLText.ConnectionString = _cnSQLServer
            End If

            Dim byteArray() As Byte = Nothing
            Dim sFileName As String = ""

            Dim iPKID As Int32 = 0
            Try
                iPKID = oGrid.SelectedRows(0).Cells(0).Value
            Catch ex As Exception
            End Try

            ' A missing selection leaves iPKID at 0, and then the form-level _GridPKID is used in
            ' its place.
            If iPKID = 0 Then iPKID = _GridPKID

            If oGrid.Name = "GridFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveBLOBFromDBasByte(iPKID, byteArray)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDBasByte(iPKID, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & iPKID, "")
            ElseIf oGrid.Name = "GridSearchFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, byteArray)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridSearchFiles.SelectedRows(0).Cells(0).Value, "")
            ElseIf oGrid.Name = "GridAllFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, byteArray)
                Else
                    oSQLServerBinary.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridAllFiles.SelectedRows(0).Cells(0).Value, "")
            Else
                ' This branch reads the attachment named by _SelectedEmailAttachmentPKID, whatever
                ' row is selected in oGrid.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    VistaDBbinary.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, byteArray)
                Else
                    oSQLServerBinary.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, byteArray)
                End If
                sFileName = oSQLText.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & _SelectedEmailAttachmentPKID, "")
            End If

            ' The file is written straight into _tempPath under its stored name, replacing any
            ' file already there.
            Dim sTempFilePath As String = _tempPath & Path.GetFileName(sFileName)

            'Write bytearray to DiskFile
            Dim bytData() As Byte = byteArray
            Using oFileStream As New FileStream(sTempFilePath, FileMode.Create)
                oFileStream.Write(bytData, 0, bytData.Length)
            End Using
            System.Diagnostics.Process.Start(Application.StartupPath & "\" & "DocumentViewer.exe", sTempFilePath)

        Catch ex As Exception
            ' Unlike LoadImageToViewer, a failure in the lookup, the write or the launch is shown
            ' to the user.
            MsgBox(ex.Message)
        Finally
            ' Closing ElModalBox1 here means the box is dismissed whether the viewer started or an
            ' error occurred.
            ElModalBox1.Close()
        End Try
    End Sub

End Class
