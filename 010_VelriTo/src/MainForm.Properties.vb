Imports VelriTo.modCommon
Imports System.Web.HttpUtility
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports System.Data.SqlClient

Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.Common
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.NavigationLib


Imports VistaDB
Imports Image24Control
Imports Images72Control
Imports Infralution.Licensing

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Events"

    ''' <summary>
    ''' Method to set context menu to the grid for the uses email(s) that are selected
    ''' </summary>
    ''' 
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' 
    Private Sub gridTaggedEmails_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridTaggedEmails.MouseDown
        If _traceIt Then Tracer(Nothing)
        Dim hti As DataGridView.HitTestInfo = GridTaggedEmails.HitTest(e.X, e.Y)
        Try
            ' A right click on the header or on empty space (row index -1) removes the menu so
            ' nothing pops up; a right click on a row attaches it; other buttons leave the
            ' current setting.
            If e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex = -1 Then
                GridTaggedEmails.ContextMenuStrip = Nothing
            ElseIf e.Button = Windows.Forms.MouseButtons.Right And hti.RowIndex >= 0 Then
                GridTaggedEmails.ContextMenuStrip = Me.ContextMenuStrip_GridTaggedEmails
            End If
        Catch ex As Exception
            ExceptionHandlerLibrary.HandledExceptionManager.EmailError = False
            ExceptionHandlerLibrary.HandledExceptionManager.ShowDialog("gridTaggedEmails_MouseDown()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning, ExceptionHandlerLibrary.HandledExceptionManager.UserErrorDefaultButton.[Default])
        End Try
    End Sub

    ''' <summary>
    ''' Method to close Tagged grid
    ''' </summary>
    ''' 
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' 
    Private Sub ElButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton2.Click
        ' The tagged page is hidden and the first tab selected, so the view does not stay on a
        ' page that is no longer visible.
        ElTabPage6.Visible = False
        ElTab1.SelectedTabPageIndex = enumTabPages.Files
    End Sub

    ''' <summary>
    ''' Method to initialize the form Folder Property
    ''' </summary>
    ''' 
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' 
    Private Sub PropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem.Click
        LoadFolderProperties()
    End Sub

    ''' <summary>
    ''' Method to initialize and pass node settings for Folder Property
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub LoadFolderProperties()
        ' A missing selected node throws here and is caught, so both no selection and a node
        ' without a key leave without opening the dialog.
        Try
            If NlTreeView1.SelectedNode.Key = Nothing Then
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            fFolderProperties = New FolderProperties
            ' The dialog is hosted inside ElModalBox1, and Windows Forms will not place a form
            ' inside another control while TopLevel is True.
            fFolderProperties.TopLevel = False

            Dim oNode As New NLTreeNode
            oNode = NlTreeView1.SelectedNode

            'pass node settings
            fFolderProperties.TreeViewNode = oNode

            fFolderProperties.FolderID = NlTreeView1.SelectedNode.Key
            fFolderProperties.FolderTitle = NlTreeView1.SelectedNode.Text
            ' The node's image index is handed over as the key, and the dialog's value is read
            ' back when the image selection changes.
            fFolderProperties.FolderImageKeyID = NlTreeView1.SelectedNode.ImageIndex
            fFolderProperties.FolderImageList = Images721.ImageList_72

            'open form
            ElModalBox1.Show(Me, fFolderProperties)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Method to update the treeview then datachanged
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFolderProperties_DataChanged() Handles fFolderProperties.DataChanged
        ' The edited folder's ID is passed here, whereas an ownership change rebuilds the tree
        ' with 0.
        PopulateTreeView(fFolderProperties.FolderID)
    End Sub

    ''' <summary>
    ''' Method to change the treeview icon
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFolderProperties_NodeImageSelectionChanged() Handles fFolderProperties.NodeImageSelectionChanged
        ' The label, the tree background and the node all take the new image before DoRefresh
        ' repaints the tree once.
        ElLabel3.Text = NlTreeView1.SelectedNode.Text
        ' The folder's image index is used against ImageListBig as well as the 72 image list
        ' passed to the dialog, so both lists must keep the same order and length; an index
        ' past the end of ImageListBig throws here.
        ElLabel3.ForegroundImageStyle.Image = ImageListBig.Images(fFolderProperties.FolderImageKeyID)
        NlTreeView1.ContainerStyle.BackgroundImageStyle.Image = ImageListBig.Images(fFolderProperties.FolderImageKeyID)
        NlTreeView1.SelectedNode.ImageIndex = fFolderProperties.FolderImageKeyID
        NlTreeView1.DoRefresh()
    End Sub

    ''' <summary>
    ''' Method to spawn folder change function. if it happens the context menus change based on ownership
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFolderProperties_NodeOwnershipChanged() Handles fFolderProperties.NodeOwnershipChanged
        'enable context menu if the owner changes
        If fFolderProperties.FolderOwnerID = _UserID Or bIsAdministrator = True Then
            ' These items are only ever enabled here, never disabled, so a user who is neither
            ' owner nor administrator keeps whatever state the menu already had.
            DeleteNodeToolStripMenuItem.Enabled = True
            ChangeToTopLevelNodeToolStripMenuItem.Enabled = True
            SetNodeImageToolStripMenuItem.Enabled = True
        End If

        'Refresh the TreeView with all nodes
        PopulateTreeView(0)
    End Sub

    ''' <summary>
    ''' Method to close folder property form
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFolderProperties_CloseClicked() Handles fFolderProperties.CloseClicked
        ' The box is closed before the reference is dropped, and DoEvents lets pending window
        ' messages run before control returns.
        ElModalBox1.Close()
        fFolderProperties = Nothing
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Method to close file properties form
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFileProperties_CloseClicked() Handles fFileProperties.CloseClicked
        ElModalBox1.Close()
        fFileProperties = Nothing
    End Sub

    ''' <summary>
    ''' Method to close file properties and change ownership
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFileProperties_OwnershipChanged() Handles fFileProperties.OwnershipChanged
        ' The box is closed before the reload so the dialog is not left on screen while every
        ' grid is rebuilt.
        ElModalBox1.Close()
        fFileProperties = Nothing

        'we changed the ownership, thus make sure this file shows up in appropriate grid correctly
        LoadAllGrids()
    End Sub

    ''' <summary>
    ''' Method to close the file properties
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFileProperties_DataChanged() Handles fFileProperties.DataChanged
        ElModalBox1.Close()
        fFileProperties = Nothing

        'refresh all grids
        LoadAllGrids()
    End Sub

    ''' <summary>
    ''' Method to close the ownership change form
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFileOwnershipChange_CloseClicked() Handles fFileOwnershipChange.CloseClicked
        ElModalBox1.Close()
        ' Assigning Nothing to a WithEvents field unhooks its Handles methods, so the closed
        ' dialog can raise no further events here; assigning a new instance hooks them again.
        fFileOwnershipChange = Nothing
    End Sub

    ''' <summary>
    ''' Method to refresh grids when ownership changes
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fFileOwnershipChange_OwnershipChanged() Handles fFileOwnershipChange.OwnershipChanged
        ' The box is closed before the reload so the dialog is not left on screen while every
        ' grid is rebuilt.
        ElModalBox1.Close()
        fFileOwnershipChange = Nothing

        'we changed the ownership, thus make sure this file shows up in appropriate grid correctly
        LoadAllGrids()
    End Sub

    ''' <summary>
    ''' Method to change fiel ownership
    ''' </summary>
    ''' 
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' 
    Private Sub ChangeOwnershipToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChangeOwnershipToolStripMenuItem.Click
        ' With no selected row nothing opens; the dialog receives the grid itself rather than
        ' a copy of its rows.
        If GridFiles.SelectedRows.Count > 0 Then
            fFileOwnershipChange = New FileOwnershipChange
            fFileOwnershipChange.TopLevel = False

            'pass control
            fFileOwnershipChange.oGrid = GridFiles

            'open form
            ElModalBox1.Show(Me, fFileOwnershipChange)
        End If
    End Sub

    ''' <summary>
    ''' Method to close email properties form
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fEmailProperties_CloseClicked() Handles fEmailProperties.CloseClicked
        ElModalBox1.Close()
        fEmailProperties = Nothing
    End Sub

    ''' <summary>
    ''' Method to close email property and change ownership to set email owner
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fEmailProperties_OwnershipChanged() Handles fEmailProperties.OwnershipChanged
        ' The box is closed before the reload so the dialog is not left on screen while every
        ' grid is rebuilt.
        ElModalBox1.Close()
        fEmailProperties = Nothing

        'we changed the ownership, thus make sure this file shows up in appropriate grid correctly
        LoadAllGrids()
    End Sub

    ''' <summary>
    ''' Method to close form for changes, and refresh the grids
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub fEmailProperties_DataChanged() Handles fEmailProperties.DataChanged
        ElModalBox1.Close()
        fEmailProperties = Nothing

        'refresh all grids
        LoadAllGrids()
    End Sub

    ''' <summary>
    ''' Method to initialize the form Email Property
    ''' </summary>
    ''' 
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' 
    Private Sub EmailPropertiesAccessToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailPropertiesAccessToolStripMenuItem.Click, EmailPropertiesAccessToolStripMenuItem1.Click, EmailPropertiesAccessToolStripMenuItem2.Click, EmailPropertiesAccessToolStripMenuItem3.Click
        ' The values come from the detail text boxes, so the dialog shows whatever the detail
        ' pane held at the moment of the click.
        fEmailProperties = New EmailProperties
        fEmailProperties.TopLevel = False


        'pass control
        If sender Is EmailPropertiesAccessToolStripMenuItem1 Then
            fEmailProperties.oGrid = GridAllEmail
        ElseIf sender Is EmailPropertiesAccessToolStripMenuItem2 Then
            fEmailProperties.oGrid = GridSearchEmail
        ElseIf sender Is EmailPropertiesAccessToolStripMenuItem3 Then
            fEmailProperties.oGrid = GridTaggedEmails
        Else
            fEmailProperties.oGrid = GridEmail
        End If

        'pass email data
        fEmailProperties.Title = txtTitle.Text
        fEmailProperties.Desription = txtDescription.Text
        fEmailProperties.FileName = txtFileName.Text
        fEmailProperties.FileSize = txtFileSize.Text
        fEmailProperties.DateUploaded = txtDateUploaded.Text
        fEmailProperties.FileDate = txtFileDate.Text
        fEmailProperties.Version = txtVersion.Text

        'open form
        ElModalBox1.Show(Me, fEmailProperties)
    End Sub

    ''' <summary>
    ''' Method to clear all grids. tightly bound to LoadAllGrids()
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub ClearAllGrids()
        ' Rows.Clear throws on a data-bound DataGridView, so the data source has to be dropped
        ' first in each pair below.
        GridFiles.DataSource = Nothing
        GridFiles.Rows.Clear()

        GridEmail.DataSource = Nothing
        GridEmail.Rows.Clear()

        GridAllFiles.DataSource = Nothing
        GridAllFiles.Rows.Clear()

        GridAllEmail.DataSource = Nothing
        GridAllEmail.Rows.Clear()

        GridSearchFiles.DataSource = Nothing
        GridSearchFiles.Rows.Clear()

        GridSearchEmail.DataSource = Nothing
        GridSearchEmail.Rows.Clear()

        GridTaggedFiles.DataSource = Nothing
        GridTaggedFiles.Rows.Clear()

        GridTaggedEmails.DataSource = Nothing
        GridTaggedEmails.Rows.Clear()

        GridArchive.DataSource = Nothing
        GridArchive.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Method to refresh the data and the appropriate grids
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub LoadAllGrids()
        ' Clearing comes first so that a grid whose load fails below is left empty rather than
        ' showing rows from before the change.
        ClearAllGrids()
        ClearBinaryFileInfo()

        ' Each load has its own Try so that one failing grid does not stop the others; every
        ' failure shows its own message box.
        Try
            LoadEmailGrid()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try
            LoadGridAllFiles()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try
            LoadEmailAllGrid()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try
            LoadGrid()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Try
            ' The archive grid is reloaded only while the second page of ElTab2 is shown; on
            ' any other page it stays empty after the clear, and errors here are dropped
            ' silently.
            If ElTab2.SelectedTabPageIndex = 1 Then
                LoadArchiveGrid()
            End If
        Catch ex As Exception
            'no specific error handling needed
        End Try

        ' The form is repainted after all grids are rebuilt; tree refresh errors below are
        ' ignored so they cannot interrupt the reload.
        Me.Refresh()

        Try
            Me.NlTreeView1.DoRefresh()
            NlTreeView1.Refresh()
        Catch ex As Exception
            'no specific error handling needed
        End Try

    End Sub

#End Region

End Class
