' Chooses how to show the file in a grid's selected row by reading the extension in that row's
' fifth cell (index 4). The button handler passes the form's current grid into LoadDocumentViewer.
' That method sets a flag for each extension group and then calls one loader: image, text, web
' page, RTF or PDF. The extension is uppercased before each comparison, so ".jpg" and ".JPG" match
' alike. An extension outside every group loads nothing.
Imports System.Drawing.Drawing2D
Imports SYSALIN.Controls.Grid


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Always works on _SelectedGrid, so that field must point at the grid whose selection the user
    ''' wants opened.
    ''' </summary>
    Private Sub btnDocumentViewer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocumentViewer.Click
        If _traceIt Then Tracer(Nothing)
        LoadDocumentViewer(_SelectedGrid)
    End Sub

    Private Sub LoadDocumentViewer(ByVal oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)
        If _traceIt Then Tracer(Nothing)
        ' If the grid has no selected row, SelectedRows(0) throws, and the Catch below ends the
        ' method with no viewer loaded.
        Try
            Dim _email As Boolean
            Dim _imageFile As Boolean = False
            Dim _officeFile As Boolean
            Dim _txtFile As Boolean
            Dim _webFile As Boolean

            ' Each test reads only the first selected row, so with several rows selected only that
            ' one is shown.
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".JPG" Then _imageFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".JPEG" Then _imageFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".PNG" Then _imageFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".GIF" Then _imageFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".BMP" Then _imageFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".TIF" Then _imageFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".TIFF" Then _imageFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".CUR" Then _imageFile = True

            _txtFile = False
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".TXT" Then _txtFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".WER" Then _txtFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".VB" Then _txtFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".SLN" Then _txtFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".RESX" Then _txtFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".XML" Then _txtFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".VBPROJ" Then _txtFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".CS" Then _txtFile = True

            _officeFile = False
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".DOC" Then _officeFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".DOCX" Then _officeFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".XLS" Then _officeFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".XLSX" Then _officeFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".PPT" Then _officeFile = True

            _webFile = False
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".MHT" Then _webFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".HTM" Then _webFile = True
            If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".HTML" Then _webFile = True

            _email = False
            ' In both branches .EML and .MSG set the text flag, so mail files open in the text
            ' viewer whichever grid is passed.
            If oGrid.Name = "GridAllFiles" Then
                If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".EML" Then _txtFile = True
                If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".MSG" Then _txtFile = True
            Else
                If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".EML" Then _txtFile = True
                If UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".MSG" Then _txtFile = True
            End If

            ' The flag groups share no extension, so at most one flag is True and the order of
            ' checks picks nothing by priority. RTF and PDF are tested directly because they have
            ' no flag.
            If _imageFile = True Then
                LoadImageToViewer(oGrid)
            ElseIf _txtFile = True Then
                LoadTXTToViewer(oGrid)
            ElseIf _webFile = True Then
                ' The web loader gets a single string: cell 3's value with the extension appended
                ' and no separator added. For example, "page" and ".htm" give "page.htm".
                LoadWebPageToViewer(oGrid.SelectedRows(0).Cells(3).Value & oGrid.SelectedRows(0).Cells(4).Value, oGrid)
            ElseIf UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".RTF" Then
                LoadRTFToViewer(oGrid)
            ElseIf UCase(oGrid.SelectedRows(0).Cells(4).Value) = ".PDF" Then
                LoadPDFToViewer(oGrid)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
