' Supports the main form's document views: it reads file sizes, styles tree nodes as they are
' added, and fills the file details panel and the archive grid from stored procedures. When a node
' is added, the handler recurses through the node and its children, setting check boxes or radio
' buttons from each node's bound data row, and then reloads tags for the active tab.
' LoadBinaryFileInfo and LoadArchiveGrid pick a VistaDB or SQL Server helper from _SQLEdition and
' send integer parameters taken from the selection state. Most failures are caught silently; the
' rest show a dialog without sending email.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows.Forms.ListViewItem
Imports System.IO.Path
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Image24Control
Imports Images72Control
Imports System.Reflection
Imports System.Data.OleDb
Imports System.ComponentModel
Imports VistaDB
Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "



#End Region
    ''' <summary>
    ''' Returns the length in bytes of the file at MyFilePath. If FileInfo fails, a dialog is shown
    ''' and 0 is returned, so a missing file and an empty file both give 0.
    ''' </summary>
    Friend Shared Function GetFileSize(ByVal MyFilePath As String) As Long
        If _traceIt = True Then
            Tracer(MethodInfo.GetCurrentMethod)
        End If
        Dim fl As Long = 0
        Try
            Dim xInfo As New System.IO.FileInfo(MyFilePath)
            fl = xInfo.Length
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GetFileSize()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Button1)
        End Try
        Return fl
    End Function

#Region " NODE STUFFS "
   
    ''' <summary>
    ''' Runs after a node joins the tree: it records the node as _SelectedNode and reloads the tag
    ''' list for whichever of the Files or Email tabs is active. Any exception is swallowed.
    ''' </summary>
    Private Sub NlTreeView1_NodeAdded(ByVal sender As System.Object, ByVal e As Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewEventArgs) Handles NlTreeView1.NodeAdded
        If _traceIt = True Then
            Tracer(MethodInfo.GetCurrentMethod)
        End If
        Try
            _SelectedNode = e.Node
            If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then
                Me.LoadTagsForDocument(Me.GridFiles)
            ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.Email Then
                Me.LoadTagsForEmail(Me.GridEmail)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Runs before a node is added and styles the whole incoming subtree. The cancel argument is
    ''' never set, so the node is always added.
    ''' </summary>
    Private Sub NlTreeView1_NodeAdding(ByVal sender As System.Object, ByVal e As Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewCancelEventArgs) Handles NlTreeView1.NodeAdding
        If _traceIt = True Then
            Tracer(MethodInfo.GetCurrentMethod)
        End If
        Try
            UpdateAddingNode(e.Node)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Walks the subtree depth first, styling each parent before its children. Errors inside
    ''' PerformCustomActionsOnSingleNode are caught there, so one bad node does not stop the walk.
    ''' An exception in this loop ends the walk over the remaining children of that node.
    ''' </summary>
    Private Sub UpdateAddingNode(ByVal MyNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode)
        If _traceIt = True Then
            Tracer(MethodInfo.GetCurrentMethod)
        End If
        Try
            ' ----- do custom stuff on the added node and its children
            PerformCustomActionsOnSingleNode(MyNode)
            '-----
            For Each node As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode In MyNode.Nodes
                UpdateAddingNode(node)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Configures one node's check control from the DataRowView bound to it. The row needs id,
    ''' isCheckBox, isRadioButton and isChecked columns. If DataItem is not a DataRowView, or a
    ''' column is missing, the exception is caught before any property is set, and the node is left
    ''' unchanged.
    ''' </summary>
    Private Sub PerformCustomActionsOnSingleNode(ByVal MyNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode)
        If _traceIt = True Then
            Tracer(MethodInfo.GetCurrentMethod)
        End If
        Try
            Try

                Dim drvNode As DataRowView = TryCast(MyNode.DataItem, DataRowView)
                ' CInt fails on a DBNull id, which also aborts the styling of this node.
                Dim id As Integer = CInt(drvNode("id"))
                ' Flags are compared as text: a Boolean True becomes "True", and DBNull becomes
                ' "".
                Dim isCheckBox As String = drvNode("isCheckBox").ToString
                Dim isRadioButton As String = drvNode("isRadioButton").ToString
                Dim isChecked As String = drvNode("isChecked").ToString

                ' ---- show the checkboxes and radio buttons always
                MyNode.ShowCheck = True

                'note: Both checkbox and radio button CANNOT== True
                If isCheckBox = "True" Then
                    ' Either branch leaves the node as a CheckBox. Only the radio button test
                    ' below can change the type.
                    MyNode.CheckType = Draterio.Windows.Forms.v1.NavigationLib.NLTreeNodeCheckTypes.CheckBox
                Else
                    MyNode.CheckType = Draterio.Windows.Forms.v1.NavigationLib.NLTreeNodeCheckTypes.CheckBox
                End If

                If isRadioButton = "True" Then
                    MyNode.CheckType = Draterio.Windows.Forms.v1.NavigationLib.NLTreeNodeCheckTypes.RadioButton
                End If
                ' The check is hidden only when both flags are null or empty. For example,
                ' isCheckBox "False" with isRadioButton "" still shows a check box.
                If isCheckBox = "" And isRadioButton = "" Then
                    MyNode.ShowCheck = False
                End If

                ' ---- preload the check value
                If isChecked = "True" Then
                    ' Pre-checked nodes also get a red check border and a dark sea green fore
                    ' color.
                    MyNode.Checked = True
                    MyNode.CheckStyle.BorderSolidColor = Color.Red
                    MyNode.CheckStyle.ForeColor = Color.DarkSeaGreen
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Blanks the file detail fields. txtFileAge, txtOwner and rtbWhatsChanged are left as they
    ''' are.
    ''' </summary>
    Private Sub ClearBinaryFileInfo()
        If _traceIt = True Then
            Tracer(MethodInfo.GetCurrentMethod)
        End If
        Try
            txtTitle.Text = ""
            txtDescription.Text = ""
            txtFileName.Text = ""
            txtDateUploaded.Text = ""
            txtFileSize.Text = ""
            txtDateUploaded.Text = ""
            txtVersion.Text = ""
            txtFileDate.Text = ""
            lnkURL.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills GridArchive with the archived versions of the first selected file within the selected
    ''' category. It does nothing unless version control is on and a category is selected.
    ''' </summary>
    Friend Sub LoadArchiveGrid()

        Try
            If _UseVersionControl = False Then
                Exit Sub
            End If
            ' Tracing happens only after the version control check, so a disabled call leaves no
            ' trace.
            If _traceIt = True Then
                Tracer(MethodInfo.GetCurrentMethod)
            End If

            If _SelectedNodePKID = 0 Then

                Exit Sub
            End If
            ' _UseVersionControl is always True here, so the archive tab (index 2 of ElTab2) is
            ' made visible.
            If _UseVersionControl = True Then
                ElTab2.TabPages(2).Visible = True
            Else
                ElTab2.TabPages(2).Visible = False
            End If
            Try

                ' The grid is loaded only while the Files tab is active.
                Dim tabPage As enumTabPages = CType(ElTab1.SelectedTabPageIndex, enumTabPages)

                If tabPage <> enumTabPages.Files Then
                    Exit Sub
                End If
                If tabPage = enumTabPages.Files And ElTab2.SelectedTabPageIndex <> 1 Then
                    ' ---- not file instance tab
                End If
            Catch
            End Try
            ' ---- Load Grid
            Application.DoEvents()
            Try
                ' cm and cp are declared as Object, so their members are bound at run time. The
                ' VistaDB helper uses _gCN, and the SQL Server helper uses _cnSQLServer.
                Dim cm As Object = Nothing
                Dim cp As Object = Nothing
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    cm = New VistaDBStoredProcs
                    cm.ConnectionString = _gCN
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        cp = New VistaDBStoredProcs.VistadbParams
                    Else
                        cp = New SqlDbParams
                    End If
                Else
                    cm = New SQLStoredProcedures
                    cm.ConnectionString = _cnSQLServer
                    cp = New SqlDbParams
                End If

                Try
                    Dim FileID As Integer
                    Try
                        ' Reading the first selected id tests whether any file is selected. With
                        ' an empty list the method exits and the grid keeps its old contents.
                        FileID = _SelectedPKIDS.Item(0)
                    Catch ex As Exception
                        Exit Sub
                    End Try

                    ' A fresh parameter object is made for each parameter, because the previous
                    ' one has already been added to cm.
                    cm.StoredProcedureName = "sp_s_BinaryFileArchiveToCategories"
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            cp = New VistaDBStoredProcs.VistadbParams
                        Else
                            cp = New SqlDbParams
                        End If
                    Else
                        cp = New SqlDbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            ' VistaDB parameters take a DbType, while SQL Server parameters take a
                            ' SqlDbType. Both are 32-bit integers.
                            cp.ColumnDataType = DbType.Int32
                        Else
                            cp.ColumnDataType = SqlDbType.Int
                        End If

                    Else
                        cp.ColumnDataType = SqlDbType.Int
                    End If
                    cp.Direction = ParameterDirection.Input
                    cp.ParamName = "@CategoryID"
                    cp.SourceColumn = "CategoryID"
                    cp.ColumnDataValue = _SelectedNodePKID

#Region " dont keep instance grid in synch "
                    cm.Add(cp)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            cp = New VistaDBStoredProcs.VistadbParams
                        Else
                            cp = New SqlDbParams
                        End If
                    Else
                        cp = New SqlDbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            cp.ColumnDataType = DbType.Int32
                        Else
                            cp.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        cp.ColumnDataType = SqlDbType.Int
                    End If
                    cp.Direction = ParameterDirection.Input
                    cp.ParamName = "@binary_file_id"
                    cp.SourceColumn = "binary_file_id"
                    ' The second parameter passes the first selected file id, so the result is
                    ' limited to that file's archive rows in the category.
                    cp.ColumnDataValue = _SelectedPKIDS.Item(0)

                    cm.Add(cp)

                    Dim dt As DataTable

                    ' GetDataTable runs the procedure with both parameters.
                    dt = cm.GetDataTable

#End Region
                    Try
                        ' The old binding and columns are cleared before rebinding, so an exit on
                        ' Nothing below leaves the grid empty.
                        GridArchive.DataSource = Nothing
                        GridArchive.Columns.Clear()
                    Catch ex As Exception

                    End Try
                    GridArchive.Dock = DockStyle.Fill
                    Try
                        Dim IsFlagged As Boolean = False
                        If dt Is Nothing Then

                            Exit Sub
                        End If
                        ' The layout below needs at least ten result columns. With fewer, indexing
                        ' Columns(9) throws, the inner catch swallows it, and the grid stays bound
                        ' but unstyled.
                        GridArchive.DataSource = dt
                        ' Column 0 holds the id and column 9 is not shown. Both stay hidden.
                        ' Headers are assigned by position, so the procedure's column order must
                        ' match.
                        GridArchive.Columns(0).Visible = False
                        GridArchive.Columns(9).Visible = False
                        Dim rowCount As Integer = dt.Rows.Count
                        GridArchive.SuspendLayout()
                        With GridArchive
                            .RowHeadersVisible = False

                            .RowsDefaultCellStyle.BackColor = Color.White
                            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightBlue
                            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            .MultiSelect = True
                            .AllowUserToAddRows = False
                            .AllowUserToDeleteRows = False
                            .VirtualMode = False
                        End With
                        Dim UseCheckboxColumn As Boolean = False
                        Dim iRC As Integer
                        iRC = 0

                        GridArchive.Columns(0).HeaderText = "id"
                        GridArchive.Columns(0).Visible = False

                        GridArchive.Columns(1).HeaderText = "Title"
                        GridArchive.Columns(1).Width = 100

                        GridArchive.Columns(2).HeaderText = "Description"

                        GridArchive.Columns(3).HeaderText = "File Name"


                        GridArchive.Columns(4).HeaderText = "File Ext"
                        GridArchive.Columns(5).HeaderText = "Date Uploaded"
                        GridArchive.Columns(6).HeaderText = "File Size"

                        GridArchive.Columns(7).HeaderText = "Ver."
                        GridArchive.Columns(8).HeaderText = "What's Changed"
                        ' Freezing the Title column keeps it in view while the user scrolls
                        ' horizontally.
                        GridArchive.Columns(1).Frozen = True
                        GridArchive.Columns(9).Visible = False
                        GridArchive.ResumeLayout()
                        GridArchive.Refresh()
                        Me.Refresh()
                        ' DoEvents lets the form repaint after the rebind before control returns.
                        Application.DoEvents()

                    Catch ex As Exception
                    End Try
                Catch ex As Exception
                    HandledExceptionManager.EmailError = False
                    HandledExceptionManager.ShowDialog("LoadArchiveGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Button1)
                End Try
            Catch ex As Exception
                HandledExceptionManager.EmailError = False
                HandledExceptionManager.ShowDialog("LoadArchiveGrid()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Button1)
            End Try
        Catch ex As Exception

        End Try
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Shows the details of the file selected in GridFiles. It reads one record by id and then
    ''' refreshes the owner and tag panels.
    ''' </summary>
    Friend Sub LoadBinaryFileInfo()
        If _traceIt = True Then
            Tracer(MethodInfo.GetCurrentMethod)
        End If
        Try
            ' This flag stays raised while the fields are being filled. Every exit path below
            ' lowers it again, including the early return and the catch.
            _bLoadingBinaryInfo = True

            Me.btnSaveFileDetails.SuspendLayout()
            Me.btnSaveFileDetails.Enabled = False
            Me.btnSaveFileDetails.Enabled = False

            ' Exits early when no row is selected, including when the grid has no rows at all.
            If GridFiles.SelectedRows.Count = 0 Then

                ' no row selected
                _bLoadingBinaryInfo = False
                Me.btnSaveFileDetails.ResumeLayout()
                If GridFiles.RowCount = 0 Then
                    Exit Sub
                End If
                Exit Sub

            End If

            ' Cell 0 of the first selected row holds the file id that is passed as @id.
            Dim SelectedFileIDInGrid As Integer = GridFiles.SelectedRows.Item(0).Cells(0).Value

            Dim cm As Object = Nothing
            Dim cp As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                cm = New VistaDBStoredProcs
                cm.ConnectionString = _gCN
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    cp = New VistaDBStoredProcs.VistadbParams
                Else
                    cp = New SqlDbParams
                End If
            Else
                cm = New SQLStoredProcedures
                cm.ConnectionString = _cnSQLServer
                cp = New SqlDbParams
            End If

            Dim FileDetailsDS As Data.DataSet

            Dim dh As New DateHandler

            cm.StoredProcedureName = "sp_s_GetBinaryFileDetails"
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    cp.ColumnDataType = DbType.Int32
                Else
                    cp.ColumnDataType = SqlDbType.Int
                End If

            Else
                cp.ColumnDataType = SqlDbType.Int
            End If
            cp.Direction = ParameterDirection.Input
            cp.ParamName = "@id"
            cp.SourceColumn = "id"
            cp.ColumnDataValue = SelectedFileIDInGrid
            cm.Add(cp)

            ' The helper's ExecuteNonQuery returns the DataSet whose first table holds the file
            ' record.
            FileDetailsDS = cm.ExecuteNonQuery

            ' Each row overwrites the same controls, so if several rows come back, the last one
            ' wins.
            For Each r As Data.DataRow In FileDetailsDS.Tables(0).Rows

                txtTitle.Text = r.Item("Title").ToString
                ' The Tag keeps a copy of the loaded text next to the editable text.
                txtTitle.Tag = r.Item("Title").ToString
                txtDescription.Text = r.Item("Description").ToString
                txtDescription.Tag = r.Item("Description").ToString
                ' Name and extension are joined directly. If the extension is stored with its dot,
                ' "report" and ".pdf" give "report.pdf".
                txtFileName.Text = r.Item("File_Name").ToString & r.Item("File_Ext").ToString
                txtDateUploaded.Text = r.Item("Date_Uploaded").ToString
                ' A DBNull file_size cannot be converted to Long. The outer catch then lowers the
                ' flag and shows a dialog, leaving the remaining fields unfilled.
                txtFileSize.Text = ConvertSize(CType(r.Item("file_size"), Long))

                txtDateUploaded.Text = r.Item("Date_Uploaded").ToString
                txtVersion.Text = r.Item("version").ToString
                txtFileDate.Text = r.Item("FileCreationDateTime").ToString
                ' When the creation date is empty, txtFileAge keeps whatever value it had before.
                If r.Item("FileCreationDateTime").ToString.Length > 0 Then
                    txtFileAge.Text = dh.calculateAge(CType(r.Item("FileCreationDateTime"), Date))

                End If

                ' The link is shown only when a URL is stored, and it is hidden and blanked
                ' otherwise.
                If r.Item("URL").ToString.Length > 0 Then
                    lnkURL.Text = r.Item("URL").ToString
                    lnkURL.Visible = True
                Else
                    lnkURL.Text = ""
                    lnkURL.Visible = False
                End If
                rtbWhatsChanged.Tag = r.Item("WhatsChanged").ToString
                rtbWhatsChanged.Text = r.Item("WhatsChanged").ToString
                ' Loading the text resets the save button, so it starts disabled.
                btnSaveWhatsNew.Enabled = False
                Application.DoEvents()
                Me.Refresh()
            Next
            Me.btnSaveFileDetails.Enabled = False
            Me.btnSaveFileDetails.ResumeLayout()

            If _EnterpriseVersion = True Then
                ' The owner is looked up only in the enterprise build.
                txtOwner.Text = GetOwnerNameForFile(SelectedFileIDInGrid)
            End If
            ' Tags follow the active tab, in the same way as in the NodeAdded handler.
            If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then
                LoadTagsForDocument(GridFiles)
            ElseIf ElTab1.SelectedTabPageIndex = enumTabPages.Email Then
                LoadTagsForEmail(GridEmail)
            End If
            Me.Refresh()

            _bLoadingBinaryInfo = False

        Catch ex As Exception
            ' Layout is resumed on failure as well, which balances the SuspendLayout call above.
            _bLoadingBinaryInfo = False
            Me.btnSaveFileDetails.ResumeLayout()
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("LoadBinaryFileInfo()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Button1)
        End Try

    End Sub

End Class
