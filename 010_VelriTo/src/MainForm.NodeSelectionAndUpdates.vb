' Drives the main form's category tree, its tab pages, the check for newer program versions and
' the save button for file details. When a tree node is selected, the category's added_by value is
' read from the database, the tree context menu items are enabled, and they are then narrowed by
' the current user's Category_Access row if another user added the category. After that, the
' node's key, text, parent and descendant count are stored in shared form fields, the grids are
' reloaded and the Files and Email tabs are retitled with their row counts. Both update routines
' download a version string from sVersion and compare it with _gVersion as invariant-culture
' decimals.
Imports System.IO
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports System.Net
Imports System.Drawing
Imports Draterio.Windows.Forms.v1.EntryLib
Imports System.Windows.Forms
Imports System.Globalization

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Private, Public Properties, accessors and variables..."


    ''' <summary>
    ''' Works in two phases: first the context menu permissions, then the selection fields and grid
    ''' reload. Any failure in the permission phase is swallowed, so the menu items keep whatever
    ''' state the last successful pass gave them.
    ''' </summary>
    Private Sub NlTreeView1_NodeSelectionChanged(ByVal sender As Object, ByVal e As Draterio.Windows.Forms.v1.NavigationLib.NLTreeViewEventArgs) Handles NlTreeView1.NodeSelectionChanged
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        ' A node whose key is 0 skips the permission phase and goes straight to the selection
        ' phase.
        If e.Node.Key <> 0 Then
            Try
                If _bUseSQLServer = True Then
                    ' myImportTransaction is declared as Object, so ConnectionString, DBLookup and
                    ' GetDataSet are bound late, at run time; both database classes must expose
                    ' members with these names.
                    Dim myImportTransaction As Object = Nothing
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        myImportTransaction = New VistaDBSQLText
                        myImportTransaction.ConnectionString = _gCN
                    Else
                        myImportTransaction = New SQLServer
                        myImportTransaction.ConnectionString = _cnSQLServer
                    End If
                    ' Reads added_by for this category. An empty result leaves all five items
                    ' below enabled, because the permission check only runs when a value is
                    ' returned.
                    Dim CategoryCanRead As String = myImportTransaction.DBLookup("added_by", "categories", "id=" & CInt(e.Node.Key), "")
                    ' All five items are enabled first and only narrowed when the category was
                    ' added by a user other than _UserID.
                    Me.DeleteNodeToolStripMenuItem.Enabled = True
                    Me.ChangeToTopLevelNodeToolStripMenuItem.Enabled = True
                    Me.AddSubNodeToolStripMenuItem.Enabled = True
                    Me.SetNodeImageToolStripMenuItem.Enabled = True
                    Me.ImportNewVersionsForThisFolderToolStripMenuItem.Enabled = True
                    If CategoryCanRead.Length > 0 Then
                        If CInt(CategoryCanRead) <> _UserID Then
                            'Did another user put this entry out there. Let's see what our permissions are on it...
                            Dim ds As DataSet = myImportTransaction.GetDataSet("Select * From Category_Access Where categoryid=" & CInt(e.Node.Key) & " AND userid=" & _UserID)
                            Dim bCanRead As Boolean = False
                            Dim bCanEdit As Boolean = False
                            Dim bCanDelete As Boolean = False
                            Dim bCanCreateSubFolders As Boolean = False
                            Dim bCanCreateFiles As Boolean = False
                            ' If several access rows match, the last row's flags win. If there are
                            ' no rows, every flag stays False and all four governed items are
                            ' disabled.
                            For Each dr As DataRow In ds.Tables(0).Rows
                                bCanRead = CBool(dr.Item("canRead"))
                                bCanEdit = CBool(dr.Item("canEdit"))
                                bCanDelete = CBool(dr.Item("canDelete"))
                                bCanCreateSubFolders = CBool(dr.Item("canAddSubFolders"))
                                bCanCreateFiles = CBool(dr.Item("canAddFiles"))
                            Next
                            If bCanCreateFiles Then
                                Me.ImportNewVersionsForThisFolderToolStripMenuItem.Enabled = True
                            Else
                                Me.ImportNewVersionsForThisFolderToolStripMenuItem.Enabled = False
                            End If
                            If bCanDelete Then
                                Me.DeleteNodeToolStripMenuItem.Enabled = True
                            Else
                                Me.DeleteNodeToolStripMenuItem.Enabled = False
                            End If

                            ' Edit permission also controls whether the separator is visible.
                            If bCanEdit = True Then
                                Me.ChangeToTopLevelNodeToolStripMenuItem.Enabled = True
                                Me.ToolStripSeparator1.Visible = True
                            Else
                                Me.ChangeToTopLevelNodeToolStripMenuItem.Enabled = False
                                Me.ToolStripSeparator1.Visible = False
                            End If

                            If bCanCreateSubFolders Then
                                Me.AddSubNodeToolStripMenuItem.Enabled = True
                            Else
                                Me.AddSubNodeToolStripMenuItem.Enabled = False
                            End If
                        End If
                    End If

                    ' Administrators get the delete, top-level and image items back whatever the
                    ' access row says. The sub-node and import items are not restored by this
                    ' override.
                    If bIsAdministrator = True Then
                        Me.DeleteNodeToolStripMenuItem.Enabled = True
                        Me.ChangeToTopLevelNodeToolStripMenuItem.Enabled = True
                        Me.SetNodeImageToolStripMenuItem.Enabled = True
                    End If

                    ' Lets pending window messages run, such as repainting the menu, before the
                    ' slower grid reload that follows.
                    Application.DoEvents()

                End If
            Catch ex As Exception
            End Try
        End If

        ' While the category explorer is loading, only the menu state is updated. The selection
        ' fields and grids are left unchanged.
        If _bLoadingCategoryExplorer = True Then Exit Sub
        Try
            Try
                If e.Node.Key = Nothing And e.Node.Key <> 0 Then
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                ' Selecting the node that is already current returns before the grids reload.
                ' NodeClick also writes _SelectedNodePKID, so the order in which the tree raises
                ' the two events decides whether this guard stops the reload.
                If _SelectedNodePKID = e.Node.Key Then Exit Sub
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                ' A top-level node leaves _SelectedNodeParentID at its previous value. An error
                ' while reading the parent stores the node's own key instead.
                If Not e.Node.ParentNode Is Nothing Then
                    _SelectedNodeParentID = e.Node.ParentNode.Key
                End If
            Catch ex As Exception
                _SelectedNodeParentID = e.Node.Key
            End Try
            Me.myNode = e.Node
            _SelectedNodePKID = e.Node.Key
            _SelectedNodeText = e.Node.Text

            Me.Text = _gApplicationName & " (Version: " & _gVersion & ")"

            _SelectedNode = e.Node
            ' Stores only the number of descendant keys under the node, not the keys themselves.
            _RecursiveKeys = e.Node.Nodes.RecursiveKeys.Count

            SetCategoryImage()
            Me.SetSignImageOnSelected()
        Catch ex As Exception
        End Try
        ' Tab titles are reset to zero before LoadAllGrids and then rewritten from each grid's
        ' RowCount. For example, 12 file rows give "Files (12)". If the rewrite throws, the "(0)"
        ' titles remain.
        ElTab1.SuspendLayout()
        ElTab1.TabPages(0).Text = "Files (0)"
        ElTab1.TabPages(1).Text = "Email (0)"
        LoadAllGrids()
        Try
            ElTab1.TabPages(0).Text = "Files (" & GridFiles.RowCount.ToString & ")"
            ElTab1.TabPages(1).Text = "Email (" & GridEmail.RowCount.ToString & ")"
            ElTab1.Refresh()
        Catch ex As Exception

        End Try

        ElTab1.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The tree rebuild after a deletion is put off until the pointer re-enters the tree. The flag
    ''' is then cleared, so each deletion causes a single rebuild.
    ''' </summary>
    Private Sub NlTreeView1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NlTreeView1.MouseEnter
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        If _bNodeWasDeleted = True Then
            PopulateTreeView(0)
            _bNodeWasDeleted = False
        End If
    End Sub

    ''' <summary>
    ''' The node's current text is kept in its Tag. Its key is stored both as the drag source and as
    ''' the selected key.
    ''' </summary>
    Private Sub NlTreeView1_NodeClick(ByVal sender As Object, ByVal e As NLTreeViewMouseEventArgs) Handles NlTreeView1.NodeClick
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try
            e.Node.Tag = e.Node.Text
            _intNodeDraggingPKID = e.Node.Key
            _SelectedNodePKID = e.Node.Key
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ElTab1_SelectedTabPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElTab1.SelectedTabPageChanged
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        ' On the Files tab, the second page of ElTab2 is made visible. The archive grid is loaded
        ' only if version control is on and that page is already selected.
        If ElTab1.SelectedTabPageIndex = enumTabPages.Files Then
            Try
                ElTab2.TabPages(1).Visible = True
            Catch ex As Exception
            End Try
            If _UseVersionControl = True And ElTab2.SelectedTabPageIndex = 1 Then
                LoadArchiveGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Page index 1 of ElTab2 is the version control page. Its archive grid loads only when
    ''' _UseVersionControl is set, and errors are shown in the handled-exception dialog.
    ''' </summary>
    Private Sub ElTab2_SelectedTabPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElTab2.SelectedTabPageChanged
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try
            If ElTab2.SelectedTabPageIndex = 1 Then ' Version control
                If _UseVersionControl = True Then
                    LoadArchiveGrid()
                End If
            End If
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("ElTab2_SelectedTabPageChanged()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Dim dCurrentVersion As Decimal
        Dim dWebsiteversion As Decimal

        Try
            ' Get the version number on the web site...
            Dim req As HttpWebRequest = CType(WebRequest.Create(sVersion), HttpWebRequest)
            ' Get response
            Dim resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            ' Get response stream
            Dim respStream As Stream = resp.GetResponseStream()
            ' Load response stream into reader
            Dim sr As StreamReader = New StreamReader(respStream, System.Text.Encoding.ASCII)
            ' The whole response body is read as ASCII and stored unchanged in _websiteversion.
            ' Decimal.Parse accepts leading and trailing white space, so a body such as "2.5"
            ' followed by a newline still parses as 2.5.
            Dim sResponse As String = sr.ReadToEnd()
            sr.Close()
            resp.Close()
            _websiteversion = sResponse
            ' If parsing fails, the message is shown and the decimal that failed keeps its default
            ' of 0, which is then used in the comparison below.
            Try
                Dim sTemp As String = _websiteversion.ToString(CultureInfo.InvariantCulture)
                dWebsiteversion = Decimal.Parse(sTemp, CultureInfo.InvariantCulture)

                Dim sTemp2 As String = _gVersion.ToString(CultureInfo.InvariantCulture)
                dCurrentVersion = Decimal.Parse(sTemp2, CultureInfo.InvariantCulture)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Dim bTempVersion As Boolean = False
            Try
                ' The two parsed values are compared through their string forms. Any difference
                ' between them sets the flag that shows the newer-version alert and dialog.
                If dCurrentVersion.ToString <> dWebsiteversion.ToString Then
                    bTempVersion = True
                End If
            Catch ex As Exception
                MsgBox("Error when attempting to convert string to double in culture: " & vbNewLine & ex.Message)
            End Try

            If bTempVersion = True Then
                Dim sMsg As String = "A newer version than the one you currently have is available."
                ' Alert item 1 is used both for this message and for the up-to-date message, with
                ' its image and text swapped each time.
                NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(74)
                NlAlert1.Items(1).DescriptionText = sMsg
                NlAlert1.Show(NlAlert1.Items(1))
                ' The Updates dialog is shown modally, and its Message is set before ShowDialog so
                ' the dialog can display it.
                Dim F As New Updates
                F.Message = sMsg
                F.ShowDialog()
            Else
                ' This branch is reached only when both values print the same. The up-to-date
                ' alert is then shown, as long as the Double conversions of the two strings agree.
                If CDbl(_gVersion) >= CDbl(_websiteversion) Then
                    NlAlert1.Items(1).TitleText = "Your version of VelriTo 2012 is up to date."
                    Dim sTemp As String = "Your version is the most recent version."
                    NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(0)
                    NlAlert1.Items(1).DescriptionText = sTemp
                    NlAlert1.Show(NlAlert1.Items(1))
                End If
            End If
        Catch ex As HttpListenerException
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("CheckForUpdatesToolStripMenuItem_Click()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the menu command, this routine alerts only when the site version is strictly greater.
    ''' For example, "2.4" against "2.5" shows the alert, while equal or lower versions show
    ''' nothing. A download or parse failure goes to the handled-exception dialog.
    ''' </summary>
    Private Sub ShowUpdateNotification()
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        Try
            ' Get the version number on the web site...
            Dim req As HttpWebRequest = CType(WebRequest.Create(sVersion), HttpWebRequest)
            ' Get response
            Dim resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            ' Get response stream
            Dim respStream As Stream = resp.GetResponseStream()
            ' Load response stream into reader
            Dim sr As StreamReader = New StreamReader(respStream, System.Text.Encoding.ASCII)
            Dim sResponse As String = sr.ReadToEnd()
            sr.Close()
            resp.Close()
            _websiteversion = sResponse
            ' Both strings are parsed with the invariant culture, so "." is always the decimal
            ' separator whatever the user's locale.
            If Decimal.Parse(_gVersion, CultureInfo.InvariantCulture) < Decimal.Parse(_websiteversion, CultureInfo.InvariantCulture) Then
                NlAlert1.Items(1).TitleText = "A newer version of VelriTo 2011 is available."
                Dim sTemp As String = "Your version is : " & _gVersion & vbNewLine & _
                    "Available version is: " & _websiteversion & vbNewLine & _
                    "Click on Help -> Check for updates to download the latest version."
                NlAlert1.Items(1).ForegroundImage.Image = ImageListBig.Images(74)
                NlAlert1.Items(1).DescriptionText = sTemp
                NlAlert1.Show(NlAlert1.Items(1))
            End If
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("ShowUpdateNotification()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The save button is enabled only when the title or the description differs from its Tag and
    ''' the title is not empty. For example, a changed description with a blank title leaves the
    ''' button disabled. Changes made while _bLoadingBinaryInfo is set are ignored.
    ''' </summary>
    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        If _bLoadingBinaryInfo = True Then Exit Sub
        Me.btnSaveFileDetails.Enabled = False
        ' Each Tag is compared with the current text, so each Tag must hold the text that was
        ' loaded into its box for this test to detect an edit.
        If (txtTitle.Tag <> txtTitle.Text Or txtDescription.Text <> txtDescription.Tag) And txtTitle.Text <> "" Then
            Me.btnSaveFileDetails.Enabled = True
        Else
            Me.btnSaveFileDetails.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule as txtTitle_TextChanged, so an edit in either box updates the button in
    ''' the same way.
    ''' </summary>
    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        If _traceIt = True Then
            Tracer(Nothing)
        End If

        If _bLoadingBinaryInfo = True Then Exit Sub
        Me.btnSaveFileDetails.Enabled = False
        If (txtTitle.Tag <> txtTitle.Text Or txtDescription.Text <> txtDescription.Tag) And txtTitle.Text <> "" Then
            Me.btnSaveFileDetails.Enabled = True
        Else
            Me.btnSaveFileDetails.Enabled = False
        End If
    End Sub

End Class
