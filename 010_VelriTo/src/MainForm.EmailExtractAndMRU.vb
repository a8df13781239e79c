' Exports stored emails selected in the form's grids to a folder, and keeps a ten-slot list of
' recently opened database paths in application settings, shown in a nine-item context menu. Each
' grid's menu handler passes its grid to one extraction routine, which picks VistaDB or SQL Server
' helpers from _SQLEdition. Each recent-database menu handler sets _gCN and the saved
' ConnectionString, opens the file through OpenDBFromMRU, then calls SortMRUList. SortMRUList
' closes gaps, moves the current path to slot 1 and rewrites the menu text. Handlers that find the
' file missing drop that slot and call SortMRUList only to redraw.
Option Explicit On
Option Strict Off

Imports Draterio.Windows.Forms.v1
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports Draterio.Windows.Forms.v1.Common
Imports System.IO
Imports System.Drawing.Imaging
Imports ExceptionHandlerLibrary
Imports Windows7.DesktopIntegration 'Required for the JumpList to work.

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Writes the stored email of every selected row in oGrid to a folder the user picks, one file
    ''' per row.
    ''' </summary>
    Private Sub ExtractSelectedEmail(ByVal oGrid As LLRichDataGridView)
        If _traceIt Then Tracer(Nothing)
        Try
            ' The helpers are late-bound under Option Strict Off, so DBLookup and the retrieval
            ' calls are resolved at runtime against whichever class is created. VistaDB reads its
            ' connection from _gCN and SQL Server from _cnSQLServer.
            Dim sp As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sp = New VistaDBSQLText
                sp.ConnectionString = _gCN
            Else
                sp = New SQLServer
                sp.ConnectionString = _cnSQLServer
            End If

            ' The BLOB helper is chosen by the same _SQLEdition test, so it always targets the
            ' same engine as the lookup helper.
            Dim sqlDBBLOB As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                sqlDBBLOB = New VistaDBBinary(16384)
                sqlDBBLOB.ConnectionString = _gCN
            Else
                sqlDBBLOB = New SQLServerDBBinary
                sqlDBBLOB.ConnectionString = _cnSQLServer
            End If

            ' The dialog result is not read. A cancelled new dialog leaves SelectedPath empty,
            ' which the next check treats as "do nothing". The chosen folder is kept in the form
            ' field _DownloadDirectory after the call.
            Dim fbd As New System.Windows.Forms.FolderBrowserDialog
            fbd.ShowDialog()
            _DownloadDirectory = fbd.SelectedPath
            If _DownloadDirectory = "" Then Exit Sub
            ' Cell index 1 of each selected row holds the BinaryEmailInfo id. The file name is
            ' built in SQL from File_Name + File_Ext, e.g. "report" and ".msg" give
            ' folder\report.msg.
            For i As Integer = 0 To oGrid.SelectedRows.Count - 1
                Dim strFilename As String = sp.DBLookup("File_Name + File_Ext", "BinaryEmailInfo", "id=" & oGrid.SelectedRows(i).Cells(1).Value, "")
                If _DownloadDirectory.Length > 0 And _SQLEdition = SQLDatabaseType.VistaDB Then
                    ' VistaDB has an email-specific retrieval taking only id and path, while SQL
                    ' Server is given the key column, table and BLOB column by name.
                    sqlDBBLOB.RetrieveEmailBLOBFromDB(oGrid.SelectedRows(i).Cells(1).Value, _DownloadDirectory & "\" & strFilename)
                ElseIf _DownloadDirectory.Length > 0 Then
                    sqlDBBLOB.RetrieveBLOBFromDB(oGrid.SelectedRows(i).Cells(1).Value, _DownloadDirectory & "\" & strFilename, "id", "BinaryEmailInfo", "document_blob")
                End If
            Next

        Catch ex As Exception
            ' The loop is inside the Try, so the first failing row stops every row after it. The
            ' error goes to the shared exception dialog with EmailError cleared first.
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog( _
            "ExtractSelectedFiles()", _
            "txtHowUserAffected.Text", _
            "txtWhatUserCanDo.Text", _
            ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each grid's "extract selected" menu item routes to ExtractSelectedEmail with its own grid.
    ''' </summary>
    Private Sub GridEmailExtractSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportSelectedToolStripMenuItem.Click
        ExtractSelectedEmail(GridEmail)
    End Sub
    Private Sub AllEmailExtractSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AllEmailExtractSelected.Click
        ExtractSelectedEmail(GridAllEmail)
    End Sub
    Private Sub GridEmailSearchExtractSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEmailSearchExtractSelected.Click
        ExtractSelectedEmail(GridSearchEmail)
    End Sub
    Private Sub GridTaggedEmailExtractSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridTaggedEmailExtractSelected.Click
        ExtractSelectedEmail(GridTaggedEmails)
    End Sub
    ''' <summary>
    ''' Closes empty gaps in MRU1–MRU10, moves _gCN to slot 1 unless it is the sample database, then
    ''' copies slots 1–9 into the menu. Any exception is swallowed, which can leave settings or menu
    ''' text half updated.
    ''' </summary>
    Friend Sub SortMRUList()
        Try
            ' Each slot from 1 to 9 is checked once, in order. An empty slot pulls every later
            ' slot up by one and saves. E.g. A,"",C,D… becomes A,C,D…. A slot that receives an
            ' empty value from a shift is not checked again.
            If My.Settings.MRU1.ToString = "" Then
                My.Settings.MRU1 = My.Settings.MRU2
                My.Settings.MRU2 = My.Settings.MRU3
                My.Settings.MRU3 = My.Settings.MRU4
                My.Settings.MRU4 = My.Settings.MRU5
                My.Settings.MRU5 = My.Settings.MRU6
                My.Settings.MRU6 = My.Settings.MRU7
                My.Settings.MRU7 = My.Settings.MRU8
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            If My.Settings.MRU2.ToString = "" Then
                My.Settings.MRU2 = My.Settings.MRU3
                My.Settings.MRU3 = My.Settings.MRU4
                My.Settings.MRU4 = My.Settings.MRU5
                My.Settings.MRU5 = My.Settings.MRU6
                My.Settings.MRU6 = My.Settings.MRU7
                My.Settings.MRU7 = My.Settings.MRU8
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            If My.Settings.MRU3.ToString = "" Then
                My.Settings.MRU3 = My.Settings.MRU4
                My.Settings.MRU4 = My.Settings.MRU5
                My.Settings.MRU5 = My.Settings.MRU6
                My.Settings.MRU6 = My.Settings.MRU7
                My.Settings.MRU7 = My.Settings.MRU8
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            If My.Settings.MRU4.ToString = "" Then
                My.Settings.MRU4 = My.Settings.MRU5
                My.Settings.MRU5 = My.Settings.MRU6
                My.Settings.MRU6 = My.Settings.MRU7
                My.Settings.MRU7 = My.Settings.MRU8
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            If My.Settings.MRU5.ToString = "" Then
                My.Settings.MRU5 = My.Settings.MRU6
                My.Settings.MRU6 = My.Settings.MRU7
                My.Settings.MRU7 = My.Settings.MRU8
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            If My.Settings.MRU6.ToString = "" Then
                My.Settings.MRU6 = My.Settings.MRU7
                My.Settings.MRU7 = My.Settings.MRU8
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            If My.Settings.MRU7.ToString = "" Then
                My.Settings.MRU7 = My.Settings.MRU8
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            If My.Settings.MRU8.ToString = "" Then
                My.Settings.MRU8 = My.Settings.MRU9
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.Save()
            End If
            ' Only this step clears MRU10 after shifting. The earlier steps leave the MRU10 value
            ' in place.
            If My.Settings.MRU9.ToString = "" Then
                My.Settings.MRU9 = My.Settings.MRU10
                My.Settings.MRU10 = ""
                My.Settings.Save()
            End If
            If My.Settings.MRU10.ToString = "" Then
                My.Settings.MRU10 = ""
                My.Settings.Save()
            End If
            ' arrMRU is rebuilt from scratch as a ten-entry snapshot of the settings, in slot
            ' order.
            arrMRU = Nothing
            arrMRU = New ArrayList
            ' The sample database path is never recorded. arrMRU then stays empty, and the next
            ' block repeats the test, so its fixed indexes are never read on an empty list.
            If _gCN <> "c:\MyDocumentsDatabases\MySampleDocuments.vdb4" Then
                arrMRU.Add(My.Settings.MRU1.ToString)
                arrMRU.Add(My.Settings.MRU2.ToString)
                arrMRU.Add(My.Settings.MRU3.ToString)
                arrMRU.Add(My.Settings.MRU4.ToString)
                arrMRU.Add(My.Settings.MRU5.ToString)
                arrMRU.Add(My.Settings.MRU6.ToString)
                arrMRU.Add(My.Settings.MRU7.ToString)
                arrMRU.Add(My.Settings.MRU8.ToString)
                arrMRU.Add(My.Settings.MRU9.ToString)
                arrMRU.Add(My.Settings.MRU10.ToString)

                ' Removing an existing entry and appending "" keeps the list at exactly ten
                ' entries for the index reads below. At index 0 the path is already first, and
                ' MRU1 equals _gCN, so nothing moves.
                If arrMRU.Contains(_gCN) Then
                    Dim idx As Integer = arrMRU.IndexOf(_gCN)
                    If idx > 0 Then
                        arrMRU.RemoveAt(idx)
                        arrMRU.Add("")
                    End If
                End If
            End If
            If _gCN <> "c:\MyDocumentsDatabases\MySampleDocuments.vdb4" Then
                ' E.g. slots A…J and a new path X give X,A,B,…,I, so J is dropped. Opening D
                ' instead gives arrMRU A,B,C,E,…,J,"", so the slots become D,A,B,C,E,…,J and
                ' nothing is lost.
                If (_gCN <> My.Settings.MRU1) Then
                    My.Settings.MRU1 = _gCN
                    My.Settings.MRU10 = arrMRU.Item(8).ToString
                    My.Settings.MRU9 = arrMRU.Item(7).ToString
                    My.Settings.MRU8 = arrMRU.Item(6).ToString
                    My.Settings.MRU7 = arrMRU.Item(5).ToString
                    My.Settings.MRU6 = arrMRU.Item(4).ToString
                    My.Settings.MRU5 = arrMRU.Item(3).ToString
                    My.Settings.MRU4 = arrMRU.Item(2).ToString
                    My.Settings.MRU3 = arrMRU.Item(1).ToString
                    My.Settings.MRU2 = arrMRU.Item(0).ToString
                    My.Settings.Save()
                End If
            End If
            ' ContextMenuStrip_OpenDB holds nine items, mapped in order to MRU1 through MRU9. MRU10
            ' is kept in the settings only.
            Me.ContextMenuStrip_OpenDB.Items.Item(0).Text = My.Settings.MRU1
            Me.ContextMenuStrip_OpenDB.Items.Item(1).Text = My.Settings.MRU2
            Me.ContextMenuStrip_OpenDB.Items.Item(2).Text = My.Settings.MRU3
            Me.ContextMenuStrip_OpenDB.Items.Item(3).Text = My.Settings.MRU4
            Me.ContextMenuStrip_OpenDB.Items.Item(4).Text = My.Settings.MRU5
            Me.ContextMenuStrip_OpenDB.Items.Item(5).Text = My.Settings.MRU6
            Me.ContextMenuStrip_OpenDB.Items.Item(6).Text = My.Settings.MRU7
            Me.ContextMenuStrip_OpenDB.Items.Item(7).Text = My.Settings.MRU8
            Me.ContextMenuStrip_OpenDB.Items.Item(8).Text = My.Settings.MRU9
            IIf(My.Settings.MRU1 = "", Me.ContextMenuStrip_OpenDB.Items.Item(0).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(0).Enabled)
            IIf(My.Settings.MRU2 = "", Me.ContextMenuStrip_OpenDB.Items.Item(1).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(1).Enabled)
            IIf(My.Settings.MRU3 = "", Me.ContextMenuStrip_OpenDB.Items.Item(2).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(2).Enabled)
            IIf(My.Settings.MRU4 = "", Me.ContextMenuStrip_OpenDB.Items.Item(3).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(3).Enabled)
            IIf(My.Settings.MRU5 = "", Me.ContextMenuStrip_OpenDB.Items.Item(4).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(4).Enabled)
            IIf(My.Settings.MRU6 = "", Me.ContextMenuStrip_OpenDB.Items.Item(5).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(5).Enabled)
            IIf(My.Settings.MRU7 = "", Me.ContextMenuStrip_OpenDB.Items.Item(6).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(6).Enabled)
            IIf(My.Settings.MRU8 = "", Me.ContextMenuStrip_OpenDB.Items.Item(7).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(7).Enabled)
            IIf(My.Settings.MRU9 = "", Me.ContextMenuStrip_OpenDB.Items.Item(8).Enabled, Not Me.ContextMenuStrip_OpenDB.Items.Item(8).Enabled)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens the database at _gCN if the file exists. LoadTagsListBox runs only after LoadDatabase.
    ''' Otherwise it shows the not-found form inside ElModalBox1.
    ''' </summary>
    Private Sub OpenDBFromMRU()
        If File.Exists(_gCN) Then
            LoadDatabase()
            LoadTagsListBox()
        Else
            'Display message - sorry this database is no longer there.
            fDatabaseNotFound = New DatabaseNotFound
            fDatabaseNotFound.ImageList16 = ImageListMenu
            ' A WinForms form must not be top-level to be placed inside another control.
            fDatabaseNotFound.TopLevel = False
            ElModalBox1.Show(Me, fDatabaseNotFound)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other slots, slot 1 has no existence check here. The path is saved as
    ''' ConnectionString before OpenDBFromMRU, so a missing file is still stored as the connection.
    ''' OpenDBFromMRU then shows the not-found form.
    ''' </summary>
    Private Sub MRUItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MRUItem1.Click
        If MRUItem1.Text.Length = 0 Then
            Exit Sub
        End If
        _gCN = Me.MRUItem1.Text
        My.Settings.ConnectionString = _gCN
        My.Settings.Save()
        OpenDBFromMRU()
        SortMRUList()
    End Sub
    ''' <summary>
    ''' An empty menu text means an unused slot and is ignored.
    ''' </summary>
    Private Sub MRUItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MRUItem2.Click
        If MRUItem2.Text.Length = 0 Then
            Exit Sub
        End If
        ' For a missing file, slots 3–10 move up into 2–9 and are saved. SortMRUList is then
        ' called only to rewrite the menu, since _gCN is unchanged.
        If Not File.Exists(Me.MRUItem2.Text) Then
            MsgBox("Unable to locate database at this location." & vbCrLf & "You may have moved this database to a different location since the last time it was opened." & vbCrLf & "This menu item will be removed", MsgBoxStyle.Information, "Database Not Found")
            My.Settings.MRU2 = My.Settings.MRU3
            My.Settings.MRU3 = My.Settings.MRU4
            My.Settings.MRU4 = My.Settings.MRU5
            My.Settings.MRU5 = My.Settings.MRU6
            My.Settings.MRU6 = My.Settings.MRU7
            My.Settings.MRU7 = My.Settings.MRU8
            My.Settings.MRU8 = My.Settings.MRU9
            My.Settings.MRU9 = My.Settings.MRU10
            My.Settings.Save()
            SortMRUList()
            Exit Sub
        End If
        ' Saving ConnectionString before opening makes the choice persist. SortMRUList then moves
        ' this path to slot 1, e.g. A,B,C becomes B,A,C after clicking B.
        _gCN = Me.MRUItem2.Text
        My.Settings.ConnectionString = _gCN
        My.Settings.Save()
        OpenDBFromMRU()
        SortMRUList()
    End Sub
    ''' <summary>
    ''' Same sequence as slot 2, with the missing-file shift starting at slot 3.
    ''' </summary>
    Private Sub MRUItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MRUItem3.Click
        If MRUItem3.Text.Length = 0 Then
            Exit Sub
        End If
        If Not File.Exists(Me.MRUItem3.Text) Then
            MsgBox("Unable to locate database at this location." & vbCrLf & "You may have moved this database to a different location since the last time it was opened." & vbCrLf & "This menu item will be removed", MsgBoxStyle.Information, "Database Not Found")
            My.Settings.MRU3 = My.Settings.MRU4
            My.Settings.MRU4 = My.Settings.MRU5
            My.Settings.MRU5 = My.Settings.MRU6
            My.Settings.MRU6 = My.Settings.MRU7
            My.Settings.MRU7 = My.Settings.MRU8
            My.Settings.MRU8 = My.Settings.MRU9
            My.Settings.MRU9 = My.Settings.MRU10
            My.Settings.Save()
            SortMRUList()
            Exit Sub
        End If
        _gCN = Me.MRUItem3.Text
        My.Settings.ConnectionString = _gCN
        My.Settings.Save()
        OpenDBFromMRU()
        SortMRUList()
    End Sub
    ''' <summary>
    ''' One handler serves slots 4–9. It works out the slot from the clicked item's position, so the
    ''' menu order must keep matching MRU1–MRU9.
    ''' </summary>
    Private Sub MRUItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MRUItem4.Click, MRUItem5.Click, MRUItem6.Click, MRUItem7.Click, MRUItem8.Click, MRUItem9.Click
        If _traceIt Then Tracer(Nothing)
        Dim oItem As ToolStripItem = CType(sender, ToolStripItem)
        ' Item N of the menu shows slot N (MRUItem4 is the fourth item).
        Dim nSlot As Integer = ContextMenuStrip_OpenDB.Items.IndexOf(oItem) + 1
        If oItem.Text.Length = 0 Then
            Exit Sub
        End If
        ' Same removal as item 2, starting at slot N.
        If Not File.Exists(oItem.Text) Then
            MsgBox("Unable to locate database at this location." & vbCrLf & "You may have moved this database to a different location since the last time it was opened." & vbCrLf & "This menu item will be removed", MsgBoxStyle.Information, "Database Not Found")
            ' E.g. slot 5 copies MRU6 into MRU5 and so on up to MRU10 into MRU9. The setting names
            ' are built at runtime, so they must match the MRU1–MRU10 settings exactly; the
            ' compiler does not check them.
            For n As Integer = nSlot To 9
                My.Settings("MRU" & n) = My.Settings("MRU" & (n + 1))
            Next
            My.Settings.Save()
            SortMRUList()
            Exit Sub
        End If
        ' Same open-then-reorder sequence as the fixed slot handlers.
        _gCN = oItem.Text
        My.Settings.ConnectionString = _gCN
        My.Settings.Save()
        OpenDBFromMRU()
        SortMRUList()
    End Sub
End Class
