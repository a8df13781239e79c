' Shows details and permissions for e-mail rows in the main form's grids, and swaps toolbar icons
' and tooltip text as the mouse moves. When a row is entered in an e-mail grid, the handler stores
' the row's id in shared selection state (_SelectedRow, _GridPKID, slot 0 of _SelectedPKIDS). It
' then sets the delete menu items from ownership and access lookups, fills the detail text boxes
' through LoadBinaryEmailFileInfo, and loads the row's tags. Mouse move and leave handlers switch
' each button between two neighbouring images of an image list. Hover handlers put the resting
' image and help text into the button's rich tooltip. The remaining handlers supply an attachment
' icon for grid cells and pass double clicks on file and e-mail grids to shared open routines,
' ignoring header rows.
Imports System.Windows.Forms.TreeNode
Imports NDde.Client
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports Bytescout.Document
Imports Infralution.Licensing
Imports VelriTo.modCommon
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports System.Xml.XPath
Imports vb = Microsoft.VisualBasic

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region "Private Variables"
#End Region

#Region "EMail Functions"

    ''' <summary>
    ''' Runs when the current row of GridEmail changes. The selection state is set first because the
    ''' permission lookups use _GridPKID. LoadBinaryEmailFileInfo reads the grid's selected rows,
    ''' which the Selected assignment makes include the entered row. Any exception ends the handler
    ''' with no message and keeps whatever state was already set.
    ''' </summary>
    Private Sub gridEmail_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridEmail.RowEnter

        Dim oRow As DataRowView
        Dim sCanDeleteFile As String
        Dim sOwnerID As String

        If _traceIt Then Tracer(Nothing)

        ' The save button starts disabled for each newly entered row.
        btnSaveFileDetails.Enabled = False
        Try
            _SelectedRow = e.RowIndex
            oRow = GridEmail.Rows(_SelectedRow).DataBoundItem
            GridEmail.Rows(_SelectedRow).Selected = True
            ' The bound item is used as a DataRowView, and its id column is the key passed to
            ' every lookup and load below.
            _GridPKID = oRow.Item("id")
            If _SelectedPKIDS Is Nothing Then
                _SelectedPKIDS = New ArrayList
            End If
            ' Slot 0 of _SelectedPKIDS holds the current row id. Assigning Item(0) on an empty
            ' list throws, so the catch adds the first element, which is then overwritten with the
            ' real id. A fresh list ends with one entry equal to _GridPKID; an existing list keeps
            ' its other entries and only slot 0 changes.
            Try
                _SelectedPKIDS.Item(0) = 0
            Catch ex As Exception
                _SelectedPKIDS.Add(0)
            End Try
            _SelectedPKIDS.Item(0) = _GridPKID
            ' Permission checks run only on the server edition; on VistaDB the four delete items
            ' keep their current enabled state.
            If Not _SQLEdition = SQLDatabaseType.VistaDB Then
                Dim oDB
                oDB = Nothing
                oDB = New SQLServer
                With oDB
                    .ConnectionString = _cnSQLServer
                    ' sOwnerID is the user who added the e-mail, and sCanDeleteFile is the
                    ' canDelete value of this user's access row, compared below as the text
                    ' "True".
                    sOwnerID = .DBLookup("added_by", "BinaryEmailInfo", "id=" & _GridPKID, "")
                    sCanDeleteFile = .DBLookup("canDelete", "BinaryEmailInfo_Access", "BinaryEmailInfo_id=" & _GridPKID & " AND UserID = " & _UserID, "")
                    ' If the owner lookup is not numeric, for example empty when no row matches,
                    ' the delete items are left as they were. The owner always gets all four items
                    ' enabled; another user gets them only when the access row says True. Example:
                    ' owner 5, _UserID 7, canDelete "False" disables all four.
                    If IsNumeric(sOwnerID) Then
                        If Not CInt(sOwnerID) = _UserID Then
                            If sCanDeleteFile = "True" Then
                                GridEmailDeleteSelectedFiles.Enabled = True
                                AllEmailDeleteSelectedFiles.Enabled = True
                                FoundEmailDeleteSelectedItems.Enabled = True
                                gridTaggedEmailDeleteSelectedEmails.Enabled = True
                            Else
                                GridEmailDeleteSelectedFiles.Enabled = False
                                AllEmailDeleteSelectedFiles.Enabled = False
                                FoundEmailDeleteSelectedItems.Enabled = False
                                gridTaggedEmailDeleteSelectedEmails.Enabled = False
                            End If
                        Else
                            GridEmailDeleteSelectedFiles.Enabled = True
                            AllEmailDeleteSelectedFiles.Enabled = True
                            FoundEmailDeleteSelectedItems.Enabled = True
                            gridTaggedEmailDeleteSelectedEmails.Enabled = True
                        End If
                    End If
                End With
            End If
            ' The viewer toggle and the detail panel are updated only while the Email tab is
            ' selected, but tags load whichever tab is shown.
            If ElTab1.SelectedTabPageIndex = enumTabPages.Email Then
                ToggleDocumentViewerEnabled(".msg")
            End If
            If ElTab1.SelectedTabPageIndex = enumTabPages.Email Then
                LoadBinaryEmailFileInfo(GridEmail)
            End If
            LoadTagsForEmail(GridEmail)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fills the detail boxes from the BinaryEmailInfo row whose id is in cell 1 of the first
    ''' selected row of oGrid; both e-mail row-enter handlers call it. Subject and description go
    ''' into both Text and Tag, so Tag keeps the loaded value next to the editable text.
    ''' </summary>
    Friend Sub LoadBinaryEmailFileInfo(ByVal oGrid As LLRichDataGridView)

        Dim _sSQLStatement As String
        Dim ds As DataSet

        Dim row As DataRow
        Dim nFileID As Integer
        Dim oDB As Object

        If _traceIt Then Tracer(Nothing)

        Try
            ' _bLoadingBinaryInfo is True while the detail fields are being filled and is reset to
            ' False when loading ends, stops early or fails.
            _bLoadingBinaryInfo = True
            ' Layout is suspended while the fields change and resumed on each exit path: the early
            ' exit, the normal end and the catch.
            btnSaveFileDetails.SuspendLayout()
            btnSaveFileDetails.Enabled = False
            ClearBinaryFileInfo()
            btnSaveFileDetails.Enabled = False
            ' The early exit happens only when the grid has no rows at all. If rows exist but none
            ' is selected, Item(0) below throws, and the catch ends the load with the fields left
            ' cleared.
            If oGrid.SelectedRows.Count() = 0 Then
                If oGrid.RowCount = 0 Then
                    btnSaveFileDetails.ResumeLayout()
                    _bLoadingBinaryInfo = False
                    Exit Sub
                End If
            End If
            oDB = Nothing
            ' The provider is chosen by edition: VistaDB uses _gCN, otherwise SQLServer uses
            ' _cnSQLServer. Both are used late-bound through Object with the same GetDataSet call.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oDB = New VistaDBSQLText
                oDB.ConnectionString = _gCN
            Else
                oDB = New SQLServer
                oDB.ConnectionString = _cnSQLServer
            End If
            _sSQLStatement = ""
            ' Here the id is read from cell 1, while the GridAllFiles double click reads its file
            ' id from cell 0.
            nFileID = oGrid.SelectedRows.Item(0).Cells(1).Value
            _sSQLStatement = "Select Subject, Description, File_Name, File_Ext, Date_Uploaded, file_size, " & _
            "ReceivedOrSentDate FROM BinaryEmailInfo WHERE id = " & nFileID.ToString
            ds = oDB.GetDataSet(_sSQLStatement)
            ' When no row matches, the boxes stay as ClearBinaryFileInfo left them. When several
            ' rows matched, the last one's values would remain.
            For Each row In ds.Tables(0).Rows()
                Me.txtTitle.Text = row.Item("Subject").ToString()
                Me.txtTitle.Tag = row.Item("Subject").ToString()
                Me.txtDescription.Text = row.Item("Description").ToString()
                Me.txtDescription.Tag = row.Item("Description").ToString()
                ' Name and extension are joined, so "report" and ".msg" show as "report.msg".
                ' Version is fixed at "0" for e-mail, and the raw size is formatted by
                ' ConvertSize.
                Me.txtFileName.Text = row.Item("File_Name").ToString() & row.Item("File_Ext").ToString()
                Me.txtDateUploaded.Text = row.Item("Date_Uploaded").ToString()
                Me.txtFileSize.Text = ConvertSize(row.Item("file_size"))
                Me.txtVersion.Text = "0"
                Me.txtFileDate.Text = row.Item("ReceivedOrSentDate").ToString()
                ' Refresh repaints the form inside the loop so the new values show at once.
                Me.Refresh()

            Next row
            ' The save button ends disabled after a load, so it stays off until other code enables
            ' it.
            btnSaveFileDetails.Enabled = False
            btnSaveFileDetails.ResumeLayout()
            _bLoadingBinaryInfo = False
        Catch ex As Exception
            btnSaveFileDetails.ResumeLayout()
            _bLoadingBinaryInfo = False
        End Try

    End Sub


#End Region

#Region "MouseMove Events - For Changing Icons on Buttons"


    ''' <summary>
    ''' Each move handler shows the odd-indexed hover image, and the matching leave handler restores
    ''' the even index just below it. The 24-pixel list uses pairs 0/1, 2/3, 4/5, 6/7 and 8/9; the
    ''' 16-pixel list uses 0/1, 2/3, 6/7 and 10/11. MouseMove fires repeatedly, so the same image is
    ''' assigned again while the pointer moves.
    ''' </summary>
    Private Sub btnOpenDatabase_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpenDatabase.MouseMove
        Me.btnOpenDatabase.ForegroundImageStyle.Image = Me.MenuImageList24.Images(1)
    End Sub

    Private Sub btnOpenDatabase_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenDatabase.MouseLeave
        Me.btnOpenDatabase.ForegroundImageStyle.Image = Me.MenuImageList24.Images(0)
    End Sub

    ''' <summary>
    ''' This button and the backup, encrypt and options buttons take their images from the 16-pixel
    ''' list instead of the 24-pixel one.
    ''' </summary>
    Private Sub btnCreateNewDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCreateNewDB.MouseMove
        Me.btnCreateNewDB.ForegroundImageStyle.Image = Me.MenuImageList16.Images(1)
    End Sub

    Private Sub btnCreateNewDB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateNewDB.MouseLeave
        Me.btnCreateNewDB.ForegroundImageStyle.Image = Me.MenuImageList16.Images(0)
    End Sub

    Private Sub btnBackupDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnBackupDB.MouseMove
        Me.btnBackupDB.ForegroundImageStyle.Image = Me.MenuImageList16.Images(3)
    End Sub

    Private Sub btnBackupDB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackupDB.MouseLeave
        Me.btnBackupDB.ForegroundImageStyle.Image = Me.MenuImageList16.Images(2)
    End Sub

    Private Sub btnEncryptDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEncryptDB.MouseMove
        Me.btnEncryptDB.ForegroundImageStyle.Image = Me.MenuImageList16.Images(7)
    End Sub

    Private Sub btnEncryptDB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEncryptDB.MouseLeave
        Me.btnEncryptDB.ForegroundImageStyle.Image = Me.MenuImageList16.Images(6)
    End Sub


    Private Sub btnOptions_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOptions.MouseMove
        Me.btnOptions.ForegroundImageStyle.Image = Me.MenuImageList16.Images(11)
    End Sub

    Private Sub btnOptions_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptions.MouseLeave
        Me.btnOptions.ForegroundImageStyle.Image = Me.MenuImageList16.Images(10)
    End Sub


    Private Sub btnScan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnScan.MouseMove
        Me.btnScan.ForegroundImageStyle.Image = Me.MenuImageList24.Images(3)
    End Sub

    Private Sub btnScan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScan.MouseLeave
        Me.btnScan.ForegroundImageStyle.Image = Me.MenuImageList24.Images(2)
    End Sub


    Private Sub btnDocumentViewer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDocumentViewer.MouseMove
        Me.btnDocumentViewer.ForegroundImageStyle.Image = Me.MenuImageList24.Images(5)
    End Sub

    Private Sub btnDocumentViewer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocumentViewer.MouseLeave
        Me.btnDocumentViewer.ForegroundImageStyle.Image = Me.MenuImageList24.Images(4)
    End Sub


    Private Sub btnSearch_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSearch.MouseMove
        Me.btnSearch.ForegroundImageStyle.Image = Me.MenuImageList24.Images(7)
    End Sub

    Private Sub btnSearch_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.MouseLeave
        Me.btnSearch.ForegroundImageStyle.Image = Me.MenuImageList24.Images(6)
    End Sub


    Private Sub ElButton1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ElButton1.MouseMove
        Me.ElButton1.ForegroundImageStyle.Image = Me.MenuImageList24.Images(9)
    End Sub

    Private Sub ElButton1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElButton1.MouseLeave
        Me.ElButton1.ForegroundImageStyle.Image = Me.MenuImageList24.Images(8)
    End Sub

#End Region

#Region "MouseHover - Set Icons for tooltip, UpdateForm Text for ToolTip"

    ''' <summary>
    ''' Returns the rich tooltip item that KRichToolTip1 keeps for the given button. Hover handlers
    ''' call it once for the image and again for the text, changing the same item each time.
    ''' </summary>
    Private Function GetRichToolTipItem(ByVal MyButton As Draterio.Windows.Forms.v1.EntryLib.ELButton) As Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Return Me.KRichToolTip1.GetRichToolTip(MyButton)
    End Function

    ''' <summary>
    ''' Hover handlers put the resting, even-indexed image in the tooltip, the same image MouseLeave
    ''' restores on the button.
    ''' </summary>
    Private Sub btnOpenDatabase_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenDatabase.MouseHover
        Me.GetRichToolTipItem(Me.btnOpenDatabase).MiddleImage.Image = Me.MenuImageList24.Images(0)
        Me.GetRichToolTipItem(Me.btnOpenDatabase).MiddleText = "Locate and open an existing database."
    End Sub

    Private Sub btnCreateNewDB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateNewDB.MouseHover
        Me.GetRichToolTipItem(Me.btnCreateNewDB).MiddleImage.Image = Me.MenuImageList16.Images(0)
        Me.GetRichToolTipItem(Me.btnCreateNewDB).MiddleText = "Create a new (blank) document database."

    End Sub

    Private Sub btnBackupDB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackupDB.MouseHover
        Me.GetRichToolTipItem(Me.btnBackupDB).MiddleImage.Image = Me.MenuImageList16.Images(2)
        Me.GetRichToolTipItem(Me.btnBackupDB).MiddleText = "Backup, Copy or Restore your document database"

    End Sub

    ''' <summary>
    ''' Both page-capture buttons share image 12 of the 16-pixel list, which has no hover pair in
    ''' this file.
    ''' </summary>
    Private Sub btnIEToMHT_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIEToMHT.MouseHover
        Me.GetRichToolTipItem(Me.btnIEToMHT).MiddleImage.Image = Me.MenuImageList16.Images(12)
        Me.GetRichToolTipItem(Me.btnIEToMHT).MiddleText = "Capture one or more web pages from Internet Explorer."
    End Sub

    Private Sub btnFirefoxToMHT_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirefoxToMHT.MouseHover
        Me.GetRichToolTipItem(Me.btnFirefoxToMHT).MiddleImage.Image = Me.MenuImageList16.Images(12)
        Me.GetRichToolTipItem(Me.btnFirefoxToMHT).MiddleText = "Capture currently selected webpage from Firefox."
    End Sub

    Private Sub btnEncryptDB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEncryptDB.MouseHover
        Me.GetRichToolTipItem(Me.btnEncryptDB).MiddleImage.Image = Me.MenuImageList16.Images(6)
        Me.GetRichToolTipItem(Me.btnEncryptDB).MiddleText = "Encrypt your document database with 256 bit encryption."

    End Sub

    ''' <summary>
    ''' The text is built at hover time from _UseVersionControl, so it shows the current setting;
    ''' False gives "Currently, version control is turned Off".
    ''' </summary>
    Private Sub btnOptions_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptions.MouseHover
        Me.GetRichToolTipItem(Me.btnOptions).MiddleImage.Image = Me.MenuImageList16.Images(10)
        Dim s As String
        s = "Off"
        If _UseVersionControl = True Then s = "On"
        Me.GetRichToolTipItem(Me.btnOptions).MiddleText = "Turn version control on or off." & vbCrLf & "Currently, version control is turned " & s

    End Sub

    Private Sub btnScan_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScan.MouseHover
        Me.GetRichToolTipItem(Me.btnScan).MiddleImage.Image = Me.MenuImageList24.Images(2)
        Me.GetRichToolTipItem(Me.btnScan).MiddleText = "Scan a document on your scanner."

    End Sub

    Private Sub btnDocumentViewer_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDocumentViewer.MouseHover
        Me.GetRichToolTipItem(Me.btnDocumentViewer).MiddleImage.Image = Me.MenuImageList24.Images(4)
        Me.GetRichToolTipItem(Me.btnDocumentViewer).MiddleText = "Open one or more document viewers."

    End Sub

    Private Sub btnSearch_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.MouseHover
        Me.GetRichToolTipItem(Me.btnSearch).MiddleImage.Image = Me.MenuImageList24.Images(6)
        Me.GetRichToolTipItem(Me.btnSearch).MiddleText = "Search your document database."

    End Sub

    Private Sub ElButton1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElButton1.MouseHover
        Me.GetRichToolTipItem(Me.ElButton1).MiddleImage.Image = Me.MenuImageList24.Images(8)
        ' _gApplicationName is read each time the pointer hovers, so the tooltip follows its
        ' current value.
        Me.GetRichToolTipItem(Me.ElButton1).MiddleText = "Get help for " & _gApplicationName

    End Sub

    ''' <summary>
    ''' The help page is opened through ShellStartInfo passed to Process.Start, the same route the
    ''' link label uses for its text.
    ''' </summary>
    Private Sub OnlineHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineHelpToolStripMenuItem.Click
        Process.Start(ShellStartInfo("http://www.help-portal.example/DocumentationHelp.asp"))
    End Sub

    ''' <summary>
    ''' Changing the ElTab4 page calls the tag list's checked-items handler with new empty
    ''' EventArgs, so whatever that handler computes is redone for the newly shown page.
    ''' </summary>
    Private Sub ElTab4_SelectedTabPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElTab4.SelectedTabPageChanged
        Dim e1 As New System.EventArgs
        lbTagList_CheckedItemsChanged(sender, e1)
    End Sub

    ''' <summary>
    ''' Column 0 is filled on demand with an icon chosen from cell 2 of the same row. For header
    ''' rows or other columns _show stays "" and the transparent image is returned. AndAlso stops
    ''' CBool from running on "". Example: "True" gives Clip; "False" or "" gives transparent16.
    ''' </summary>
    Private Sub gridTaggedEmails_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles GridTaggedEmails.CellValueNeeded
        Dim _show As String = ""
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 0 Then
            'do nothing
        Else ' retrieve the image
            _show = Convert.ToString(Me.GridTaggedEmails.Rows(e.RowIndex).Cells(2).Value)
        End If

        Select Case _show <> "" AndAlso CBool(_show)
            Case True
                e.Value = My.Resources.Clip
            Case Else
                e.Value = My.Resources.transparent16
        End Select

    End Sub

    ''' <summary>
    ''' The link label's own text is the target handed to ShellStartInfo and started as a process.
    ''' </summary>
    Private Sub lnkURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkURL.LinkClicked
        Process.Start(ShellStartInfo(lnkURL.Text))
    End Sub


    ''' <summary>
    ''' Same icon rule as GridTaggedEmails, reading cell 2 of GridAllEmail.
    ''' </summary>
    Private Sub gridAllEmail_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles GridAllEmail.CellValueNeeded
        Dim _show As String = ""
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 0 Then
            'do nothing
        Else ' retrieve the image
            _show = Convert.ToString(Me.GridAllEmail.Rows(e.RowIndex).Cells(2).Value)
        End If

        Select Case _show <> "" AndAlso CBool(_show)
            Case True
                e.Value = My.Resources.Clip
            Case Else
                e.Value = My.Resources.transparent16
        End Select

    End Sub

    ''' <summary>
    ''' Mirrors gridEmail_RowEnter for GridAllEmail but has no permission checks and does not create
    ''' _SelectedPKIDS. If that list is Nothing or empty, the slot 0 assignment throws and is
    ''' ignored, and loading continues.
    ''' </summary>
    Private Sub gridAllEmail_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridAllEmail.RowEnter

        Dim oRow As DataRowView
        If _traceIt Then Tracer(Nothing)
        btnSaveFileDetails.Enabled = False
        Try
            _SelectedRow = e.RowIndex
            oRow = GridAllEmail.Rows(_SelectedRow).DataBoundItem
            GridAllEmail.Rows(_SelectedRow).Selected = True
            _GridPKID = oRow.Item("id")
            Try
                _SelectedPKIDS.Item(0) = _GridPKID
            Catch ex As Exception
            End Try
            ' The viewer toggle and detail load are tied to the AllEmail tab instead of the Email
            ' tab.
            If ElTab1.SelectedTabPageIndex = enumTabPages.AllEmail Then
                ToggleDocumentViewerEnabled(".msg")
            End If
            If ElTab1.SelectedTabPageIndex = enumTabPages.AllEmail Then
                LoadBinaryEmailFileInfo(GridAllEmail)
            End If
            LoadTagsForEmail(GridAllEmail)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Same icon rule for the search results grid, reading cell 2 of GridSearchEmail.
    ''' </summary>
    Private Sub GridEmailSearch_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles GridSearchEmail.CellValueNeeded
        Dim _show As String = ""
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 0 Then
            'do nothing
        Else ' retrieve the image
            _show = Convert.ToString(Me.GridSearchEmail.Rows(e.RowIndex).Cells(2).Value)
        End If

        Select Case _show <> "" AndAlso CBool(_show)
            Case True
                e.Value = My.Resources.Clip
            Case Else
                e.Value = My.Resources.transparent16
        End Select

    End Sub
    ''' <summary>
    ''' Shows a new VersionInfo form modally; the call returns only when that dialog closes.
    ''' </summary>
    Private Sub VersionInformationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VersionInformationToolStripMenuItem.Click
        Dim f As New VersionInfo
        f.ShowDialog()

    End Sub

    ''' <summary>
    ''' Each double-click handler ignores RowIndex -1, the column header row. When ElTab2 is on page
    ''' 1 it switches to page 0, and DoEvents lets the switch be processed before the file is
    ''' opened.
    ''' </summary>
    Private Sub GridFiles_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridFiles.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        If ElTab2.SelectedTabPageIndex = 1 Then
            ElTab2.SelectedTabPageIndex = 0
            System.Windows.Forms.Application.DoEvents()
        End If
        System.Windows.Forms.Application.DoEvents()
        Me.GridFiles.SuspendLayout()
        OpenFileOnDoubleClick(Me.GridFiles, False)
        Me.GridFiles.ResumeLayout()
    End Sub
    ''' <summary>
    ''' E-mail grids open the row through OpenEMailOnDoubleClick instead of the file routine.
    ''' </summary>
    Private Sub gridEmail_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridEmail.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        OpenEMailOnDoubleClick(Me.GridEmail)
    End Sub
    ''' <summary>
    ''' Before opening, the category tree moves to the file's category. Cell 0 holds the file id,
    ''' and its CategoryID comes from BinaryFilesToCategories. FindNodeByKey is tried first, and the
    ''' fallback scans only top-level nodes. If neither finds the node, oNode is Nothing, both Try
    ''' blocks catch the resulting error, and the file still opens.
    ''' </summary>
    Private Sub gridAllFiles_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridAllFiles.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        Dim oNode As NLTreeNode

        Dim nFileID As Integer

        Dim oDB As Object

        oNode = New NLTreeNode
        nFileID = GridAllFiles.SelectedRows(0).Cells(0).Value
        Me.NlTreeView1.CollapseAll()
        oDB = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oDB = New VistaDBSQLText
            oDB.ConnectionString = _gCN
        Else
            oDB = New SQLServer
            oDB.ConnectionString = _cnSQLServer
        End If


        Dim nCat As Integer = 0
        nCat = oDB.DBLookup("CategoryID", "BinaryFilesToCategories", "binary_file_id=" & nFileID, "")

        oNode = Me.NlTreeView1.FindNodeByKey(nCat)
        If oNode Is Nothing Then
            Dim oFound As NLTreeNode = Nothing
            For Each oNode In Me.NlTreeView1.Nodes()
                If oNode.Key = nCat Then
                    oFound = oNode
                    Exit For
                End If
            Next oNode
            oNode = oFound
        End If

        Try
            ' The parent is expanded in its own Try, so a top-level node without a parent is still
            ' expanded and selected below.
            oNode.ParentNode.Expand()
        Catch ex As Exception
        End Try
        Try
            oNode.Expand()
            Me.NlTreeView1.SelectedNode = oNode
        Catch ex As Exception

        End Try
        ' The file opens after the tree selection has changed, whether or not a category node was
        ' found.
        OpenFileOnDoubleClick(GridAllFiles, False)
    End Sub
    Private Sub gridAllEmail_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridAllEmail.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        OpenEMailOnDoubleClick(Me.GridAllEmail)
    End Sub
    Private Sub GridSearch_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridSearchFiles.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        OpenFileOnDoubleClick(GridSearchFiles, False)
    End Sub
    Private Sub GridEmailSearch_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridSearchEmail.CellMouseDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        OpenEMailOnDoubleClick(GridSearchEmail)
    End Sub
#End Region


End Class
