' Opens a stored file or email attachment in an external viewer. It picks a database engine from
' _SQLEdition, reads the item's bytes and its name (File_Name + File_Ext) by ID, and writes the
' bytes under _tempPath. It then starts DocumentViewer.exe from the application folder on that
' copy. The ID source depends on which grid called in: the calling grid's Name picks the branch.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Draterio.Windows.Forms.v1.ListLib

Partial Public Class MainForm
  Inherits System.Windows.Forms.Form

#Region " Class Level"

#End Region


#Region " Public "


#Region "-Menu Batches"

  ''' <summary>
  ''' Only oGrid.Name is read; each branch takes the selected row from the matching form field, not
  ''' from oGrid itself.
  ''' </summary>
  Private Sub LoadPDFToViewer(ByVal oGrid As LLRichDataGridView)
    If _traceIt Then Tracer(Nothing)

    Try

      ' Declared as Object so its methods bind late, which Option Strict Off allows; it is set
      ' only on the VistaDB path, while SQL Server uses the class-level oSQLServerBinary.
      Dim lErr As Object = Nothing
      If _SQLEdition = SQLDatabaseType.VistaDB Then
        lErr = New VistaDBBinary(16384)
        lErr.ConnectionString = _gCN
      Else
        oSQLServerBinary = New SQLServerDBBinary
        oSQLServerBinary.ConnectionString = _cnSQLServer

      End If

      Dim imageData As Byte() = Nothing
      Dim sFileName As String = ""
      ' Both text classes are called through the same late-bound DBLookup, so the branches below
      ' need no engine-specific lookup code.
      Dim oText As Object = Nothing
      If _SQLEdition = SQLDatabaseType.VistaDB Then
        oText = New VistaDBSQLText
        oText.ConnectionString = _gCN
      Else
        oText = New SQLServer
        oText.ConnectionString = _cnSQLServer
      End If

      Dim id As Integer = 0
      ' An empty or missing _SelectedPKIDS throws here; the error is swallowed so id stays 0 and
      ' falls back to _GridPKID.
      Try
        id = _SelectedPKIDS(0)
      Catch ex As Exception

      End Try

      If id = 0 Then
        id = _GridPKID
      End If

      ' The computed id is used only for GridFiles; the other file grids read the first cell of
      ' their first selected row, and every other grid uses _SelectedEmailAttachmentPKID with the
      ' email tables.
      If oGrid.Name = "GridFiles" Then
        If _SQLEdition = SQLDatabaseType.VistaDB Then
          lErr.RetrieveBLOBFromDBasByte(id, imageData)
        Else
          oSQLServerBinary.RetrieveBLOBFromDBasByte(id, imageData)
        End If
        ' The lookup joins name and extension in SQL, e.g. "Report" + ".pdf" gives "Report.pdf".
        sFileName = oText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & id, "")
      ElseIf oGrid.Name = "GridSearchFiles" Then
        If _SQLEdition = SQLDatabaseType.VistaDB Then
          lErr.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, imageData)
        Else
          oSQLServerBinary.RetrieveBLOBFromDBasByte(GridSearchFiles.SelectedRows(0).Cells(0).Value, imageData)
        End If
        sFileName = oText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridSearchFiles.SelectedRows(0).Cells(0).Value, "")
      ElseIf oGrid.Name = "GridAllFiles" Then
        If _SQLEdition = SQLDatabaseType.VistaDB Then
          lErr.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, imageData)
        Else
          oSQLServerBinary.RetrieveBLOBFromDBasByte(GridAllFiles.SelectedRows(0).Cells(0).Value, imageData)
        End If
        sFileName = oText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridAllFiles.SelectedRows(0).Cells(0).Value, "")

      ElseIf oGrid.Name = "GridTaggedFiles" Then
        If _SQLEdition = SQLDatabaseType.VistaDB Then
          lErr.RetrieveBLOBFromDBasByte(GridTaggedFiles.SelectedRows(0).Cells(0).Value, imageData)
        Else
          oSQLServerBinary.RetrieveBLOBFromDBasByte(GridTaggedFiles.SelectedRows(0).Cells(0).Value, imageData)
        End If
        sFileName = oText.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & GridTaggedFiles.SelectedRows(0).Cells(0).Value, "")

      ElseIf oGrid.Name = "GridTaggedEmails" Then
        If _SQLEdition = SQLDatabaseType.VistaDB Then
          lErr.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, imageData)
        Else
          oSQLServerBinary.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, imageData)
        End If
        sFileName = oText.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & _SelectedEmailAttachmentPKID, "")
      Else
        If _SQLEdition = SQLDatabaseType.VistaDB Then
          lErr.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, imageData)
        Else
          oSQLServerBinary.RetrieveEmailBLOBFromDBasByte(_SelectedEmailAttachmentPKID, imageData)
        End If
        sFileName = oText.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & _SelectedEmailAttachmentPKID, "")
      End If

      ' GetFileName drops any folder part and spaces become underscores, e.g. "My Report.pdf"
      ' becomes "My_Report.pdf"; _tempPath is joined directly, so it must end with a separator.
      sFileName = Replace(Path.GetFileName(sFileName), " ", "_")
      Dim sFullPath As String = _tempPath & sFileName

      Dim lBytes As Byte() = imageData
      ' FileMode.Create overwrites an earlier temp copy with the same name.
      Using outStream As New FileStream(sFullPath, FileMode.Create)
        outStream.Write(lBytes, 0, lBytes.Length)
      End Using

      ' Lets pending window messages run before the viewer process starts.
      Application.DoEvents()

      ' The path is passed unquoted as the argument string, so the underscored name keeps the
      ' file-name part free of spaces.
      Process.Start(Application.StartupPath & "\DocumentViewer.exe", sFullPath)

      Refresh()
    Catch ex As Exception
      ' Any failure, from lookup through launch, is shown only as its message text.
      MessageBox.Show(ex.Message)

    End Try

    ' This sits outside the Try, so the progress form is hidden even when a step above failed.
    HideFormProgress()

  End Sub

#End Region


#End Region

End Class
