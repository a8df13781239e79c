' Fetches a stored file's bytes and name from the database and writes them into the temp folder.
' Which record is read depends on which grid made the call, or on the email attachment selection.
' The text content is then wrapped as an HTML-encoded page and opened in an external viewer
' program. The edition flag picks VistaDB or SQL Server helper objects, which share the form's
' connection strings. IsInsideTempFolder checks the path built from the stored name before
' anything is written or deleted, errors appear in a message box, and the modal box is always
' closed.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " View Document Functions "

    Private Sub LoadTXTToViewer(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If _traceIt Then Tracer(Nothing)
        'Reload the Index from the DB, if the Index is already loaded.
        Dim sMime As String = ""

        Try
            ' Declared as Object so either helper type can be driven through the same late-bound
            ' calls below; the edition branches differ only in constructor and connection string.
            Dim oDBBin As Object = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oDBBin = New VistaDBBinary(16384)
                oDBBin.ConnectionString = _gCN
            Else
                oDBBin = New SQLServerDBBinary
                oDBBin.ConnectionString = _cnSQLServer
            End If

            Dim imageBytes() As Byte = Nothing
            Dim sFileName As String = ""
            Dim oDBText As Object = Nothing

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oDBText = New VistaDBSQLText
                oDBText.ConnectionString = _gCN
            Else
                oDBText = New SQLServer
                oDBText.ConnectionString = _cnSQLServer
            End If

            Dim PK_ID As Integer = 0

            ' Any exception here, such as no selected row or a non-numeric cell, leaves PK_ID at
            ' 0, which the next check replaces with _GridPKID.
            Try 'If we got here from grid_CellDoubleClick, then we use the PK_ID.
                PK_ID = CInt(oGrid.SelectedRows(0).Cells(0).Value)
            Catch ex As Exception 'Otherwise, we use the Variable.

            End Try

            If PK_ID = 0 Then
                PK_ID = _GridPKID
            End If

            ' Only "GridFiles" uses the resolved PK_ID; the search, all and tagged grids read the
            ' key from their own first selected row, and any other grid name loads an email
            ' attachment from BinaryEmailInfo by _SelectedEmailAttachmentPKID.
            If oGrid.Name = "GridFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oDBBin.RetrieveBLOBFromDBasByte(PK_ID, imageBytes)
                Else
                    oDBBin.RetrieveBLOBFromDBasByte(PK_ID, imageBytes)
                End If
                ' Name and extension columns are concatenated, so "report" and ".txt" give
                ' "report.txt", which becomes the temp file name.
                sFileName = oDBText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & PK_ID, "")
            ElseIf oGrid.Name = "GridSearchFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oDBBin.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, imageBytes)
                Else
                    oDBBin.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, imageBytes)
                End If
                sFileName = oDBText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridSearchFiles.SelectedRows(0).Cells(0).Value, "")
            ElseIf oGrid.Name = "GridAllFiles" Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oDBBin.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, imageBytes)
                Else
                    oDBBin.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, imageBytes)
                End If
                sFileName = oDBText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridAllFiles.SelectedRows(0).Cells(0).Value, "")
            ElseIf oGrid.Name = "GridTaggedFiles" Then
                oDBBin.RetrieveBLOBFromDBasByte(GridTaggedFiles.SelectedRows(0).Cells(0).Value, imageBytes)
                sFileName = oDBText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridTaggedFiles.SelectedRows(0).Cells(0).Value, "")
            Else 'Then we load it from the Attachments tab and use the global _SelectedEmailAttachmentPKID variable.
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oDBBin.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, imageBytes)
                Else
                    oDBBin.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, imageBytes)
                End If
                sFileName = oDBText.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & _SelectedEmailAttachmentPKID, "")
            End If


            Dim sInfo As String = ""

            Dim rInfo As System.IO.StreamReader = Nothing


            ' Because the name comes from stored data, the combined path is checked; a name like
            ' "..\x.txt" resolves outside _tempPath and raises the IOException, shown by the outer
            ' Catch.
            Dim sTempName As String = _tempPath & sFileName

            If Not IsInsideTempFolder(sTempName) Then
                Throw New IOException("Invalid file name: " & sFileName)
            End If

            If System.IO.File.Exists(sTempName) Then
                System.IO.File.Delete(sTempName)
            End If

            Dim arrBytFileBytes() As Byte = imageBytes

            ' Writes the raw bytes, then saves a memory stream of the same length beside the file
            ' under a ".bak" suffix through SaveMemoryStream.
            Using fStream As New System.IO.FileStream(sTempName, IO.FileMode.Create)
                fStream.Write(arrBytFileBytes, 0, arrBytFileBytes.Length)
                Dim m_memStream = New MemoryStream()
                m_memStream.SetLength(arrBytFileBytes.Length)
                fStream.Read(m_memStream.GetBuffer(), 0, arrBytFileBytes.Length)
                m_memStream.Flush()
                fStream.Close()

                SaveMemoryStream(m_memStream, _tempPath & sFileName & ".bak")

                m_memStream.Close()

                ' The whole file is read as text and HTML-encoded so markup characters show
                ' literally, e.g. "a<b" becomes "a&lt;b" inside the table cell.
                rInfo = New IO.StreamReader(sTempName)
                sInfo = rInfo.ReadToEnd()
                sMime = "<html><body><table><tr><td>" & vbNewLine
                sMime &= System.Net.WebUtility.HtmlEncode(sInfo.ToString) & vbNewLine
                sMime &= "</td></tr></table></body></html>" & vbNewLine
                rInfo.Close()

                If Not rInfo Is Nothing Then
                    rInfo = Nothing
                End If

                'Change the extension to '*.html'.
                System.IO.File.Copy(sTempName, Path.ChangeExtension(sTempName, ".html"), True)

                ' After the copy to the .html name, the original is removed and sTempName switches
                ' to the .html path, whose content is then overwritten with the generated page.
                If System.IO.File.Exists(sTempName) Then
                    System.IO.File.Delete(sTempName)
                End If
                sTempName = Path.ChangeExtension(sTempName, ".html")

                Dim fStream2 As IO.StreamWriter = New IO.StreamWriter(sTempName)
                fStream2.Write(sMime)

                fStream2.Close()
                If Not fStream2 Is Nothing Then
                    fStream2 = Nothing
                End If
                ' Lets pending UI messages run before the viewer is launched.
                Windows.Forms.Application.DoEvents()
            End Using

            Try
                ' The path is quoted so names with spaces reach DocumentViewer.exe as one
                ' argument; a UriFormatException ends the method quietly, while other failures
                ' reach the outer handler.
                Diagnostics.Process.Start(Application.StartupPath & "\DocumentViewer.exe", """" & sTempName & """")
            Catch ex As System.UriFormatException
                'just swallow the error
                Exit Sub
            End Try

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Runs on success, on error and on the early Exit Sub alike.
            ElModalBox1.Close()
        End Try

    End Sub

    ''' <summary>
    ''' True only when sPath resolves strictly below the temp folder, compared case-insensitively.
    ''' With _tempPath "C:\Temp\", sBase is "C:\Temp\"; "C:\Temp\a.txt" passes, "C:\Temp\..\a.txt"
    ''' resolves to "C:\a.txt" and fails, and the folder itself fails the length test.
    ''' </summary>
    Private Function IsInsideTempFolder(ByVal sPath As String) As Boolean
        Dim sBase As String = Path.GetDirectoryName(Path.GetFullPath(_tempPath & "_"))
        If Not sBase.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            sBase &= Path.DirectorySeparatorChar
        End If
        Dim sFull As String = Path.GetFullPath(sPath)
        Return sFull.Length > sBase.Length AndAlso sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
    End Function

#End Region

End Class
