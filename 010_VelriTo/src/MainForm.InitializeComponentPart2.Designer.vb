Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim RichToolTipItem38 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem()
        '
        'EmailPropertiesAccessToolStripMenuItem
        '
        Me.EmailPropertiesAccessToolStripMenuItem.Name = "EmailPropertiesAccessToolStripMenuItem"
        Me.EmailPropertiesAccessToolStripMenuItem.Size = New System.Drawing.Size(226, 24)
        Me.EmailPropertiesAccessToolStripMenuItem.Text = "&Properties"
        '
        'AllFilesContextMenuStrip
        '
        Me.AllFilesContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridAllFiles_OpenSelected, Me.GridAllFiles_ExportSelected, Me.ToolStripSeparator7, Me.GridAllFiles_SelectAll, Me.ToolStripSeparator24, Me.GridAllFiles_DeleteSelected, Me.ToolStripSeparator27, Me.GridAllFiles_ImportNewVersion, Me.ToolStripSeparator28, Me.GridAllFiles_CheckOutSelected, Me.GridAllFiles_UnDoCheckout, Me.ToolStripSeparator29, Me.GridAllFiles_Properties})
        Me.AllFilesContextMenuStrip.Name = "GridContextMenuStrip"
        Me.AllFilesContextMenuStrip.Size = New System.Drawing.Size(227, 226)
        '
        'GridAllFiles_OpenSelected
        '
        Me.GridAllFiles_OpenSelected.Image = CType(resources.GetObject("GridAllFiles_OpenSelected.Image"), System.Drawing.Image)
        Me.GridAllFiles_OpenSelected.Name = "GridAllFiles_OpenSelected"
        Me.GridAllFiles_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_OpenSelected.Text = "&Open Selected File(s)"
        '
        'GridAllFiles_ExportSelected
        '
        Me.GridAllFiles_ExportSelected.Image = CType(resources.GetObject("GridAllFiles_ExportSelected.Image"), System.Drawing.Image)
        Me.GridAllFiles_ExportSelected.Name = "GridAllFiles_ExportSelected"
        Me.GridAllFiles_ExportSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_ExportSelected.Text = "E&xport Selected File(s)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(223, 6)
        '
        'GridAllFiles_SelectAll
        '
        Me.GridAllFiles_SelectAll.Name = "GridAllFiles_SelectAll"
        Me.GridAllFiles_SelectAll.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_SelectAll.Text = "Select &All"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(223, 6)
        '
        'GridAllFiles_DeleteSelected
        '
        Me.GridAllFiles_DeleteSelected.Image = CType(resources.GetObject("GridAllFiles_DeleteSelected.Image"), System.Drawing.Image)
        Me.GridAllFiles_DeleteSelected.Name = "GridAllFiles_DeleteSelected"
        Me.GridAllFiles_DeleteSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_DeleteSelected.Text = "Delete Selected File(s)"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(223, 6)
        '
        'GridAllFiles_ImportNewVersion
        '
        Me.GridAllFiles_ImportNewVersion.Name = "GridAllFiles_ImportNewVersion"
        Me.GridAllFiles_ImportNewVersion.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_ImportNewVersion.Text = "&Import New Version"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(223, 6)
        '
        'GridAllFiles_CheckOutSelected
        '
        Me.GridAllFiles_CheckOutSelected.Name = "GridAllFiles_CheckOutSelected"
        Me.GridAllFiles_CheckOutSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_CheckOutSelected.Text = "Check Out File(s)"
        '
        'GridAllFiles_UnDoCheckout
        '
        Me.GridAllFiles_UnDoCheckout.Name = "GridAllFiles_UnDoCheckout"
        Me.GridAllFiles_UnDoCheckout.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_UnDoCheckout.Text = "&Un-Do Check Out"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(223, 6)
        '
        'GridAllFiles_Properties
        '
        Me.GridAllFiles_Properties.Name = "GridAllFiles_Properties"
        Me.GridAllFiles_Properties.Size = New System.Drawing.Size(226, 24)
        Me.GridAllFiles_Properties.Text = "&Properties"
        '
        'AllEmailContextMenuStrip
        '
        Me.AllEmailContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridAllEmail_OpenSelected, Me.AllEmailExtractSelected, Me.ToolStripSeparator16, Me.ToolStripMenuItem19, Me.ToolStripSeparator17, Me.AllEmailDeleteSelectedFiles, Me.ToolStripSeparator39, Me.EmailPropertiesAccessToolStripMenuItem1})
        Me.AllEmailContextMenuStrip.Name = "GridContextMenuStrip"
        Me.AllEmailContextMenuStrip.Size = New System.Drawing.Size(227, 142)
        '
        'GridAllEmail_OpenSelected
        '
        Me.GridAllEmail_OpenSelected.Image = CType(resources.GetObject("GridAllEmail_OpenSelected.Image"), System.Drawing.Image)
        Me.GridAllEmail_OpenSelected.Name = "GridAllEmail_OpenSelected"
        Me.GridAllEmail_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridAllEmail_OpenSelected.Text = "&Open Selected File(s)"
        '
        'AllEmailExtractSelected
        '
        Me.AllEmailExtractSelected.Image = CType(resources.GetObject("AllEmailExtractSelected.Image"), System.Drawing.Image)
        Me.AllEmailExtractSelected.Name = "AllEmailExtractSelected"
        Me.AllEmailExtractSelected.Size = New System.Drawing.Size(226, 24)
        Me.AllEmailExtractSelected.Text = "E&xport Selected"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(223, 6)
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Image = CType(resources.GetObject("ToolStripMenuItem19.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(226, 24)
        Me.ToolStripMenuItem19.Text = "Select &All"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(223, 6)
        '
        'AllEmailDeleteSelectedFiles
        '
        Me.AllEmailDeleteSelectedFiles.Image = CType(resources.GetObject("AllEmailDeleteSelectedFiles.Image"), System.Drawing.Image)
        Me.AllEmailDeleteSelectedFiles.Name = "AllEmailDeleteSelectedFiles"
        Me.AllEmailDeleteSelectedFiles.Size = New System.Drawing.Size(226, 24)
        Me.AllEmailDeleteSelectedFiles.Text = "Delete Selected File(s)"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(223, 6)
        '
        'EmailPropertiesAccessToolStripMenuItem1
        '
        Me.EmailPropertiesAccessToolStripMenuItem1.Name = "EmailPropertiesAccessToolStripMenuItem1"
        Me.EmailPropertiesAccessToolStripMenuItem1.Size = New System.Drawing.Size(226, 24)
        Me.EmailPropertiesAccessToolStripMenuItem1.Text = "&Properties"
        '
        'ContextMenuStrip_SearchGrid
        '
        Me.ContextMenuStrip_SearchGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridSearch_OpenSelected, Me.GridSearch_ExportSelected, Me.ToolStripSeparator5, Me.GridSearch_SelectAll, Me.ToolStripSeparator30, Me.GridSearch_DeleteSelected, Me.ToolStripSeparator31, Me.GridSearch_ImportNewVersion, Me.ToolStripSeparator32, Me.GridSearch_CheckOutSelected, Me.GridSearch_UndoCheckOut, Me.ToolStripSeparator33, Me.GridSearch_Properties})
        Me.ContextMenuStrip_SearchGrid.Name = "GridContextMenuStrip"
        Me.ContextMenuStrip_SearchGrid.Size = New System.Drawing.Size(227, 226)
        '
        'GridSearch_OpenSelected
        '
        Me.GridSearch_OpenSelected.Image = CType(resources.GetObject("GridSearch_OpenSelected.Image"), System.Drawing.Image)
        Me.GridSearch_OpenSelected.Name = "GridSearch_OpenSelected"
        Me.GridSearch_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_OpenSelected.Text = "&Open Selected File(s)"
        '
        'GridSearch_ExportSelected
        '
        Me.GridSearch_ExportSelected.Image = CType(resources.GetObject("GridSearch_ExportSelected.Image"), System.Drawing.Image)
        Me.GridSearch_ExportSelected.Name = "GridSearch_ExportSelected"
        Me.GridSearch_ExportSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_ExportSelected.Text = "E&xport Selected File(s)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(223, 6)
        '
        'GridSearch_SelectAll
        '
        Me.GridSearch_SelectAll.Name = "GridSearch_SelectAll"
        Me.GridSearch_SelectAll.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_SelectAll.Text = "Select &All"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(223, 6)
        '
        'GridSearch_DeleteSelected
        '
        Me.GridSearch_DeleteSelected.Image = CType(resources.GetObject("GridSearch_DeleteSelected.Image"), System.Drawing.Image)
        Me.GridSearch_DeleteSelected.Name = "GridSearch_DeleteSelected"
        Me.GridSearch_DeleteSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_DeleteSelected.Text = "Delete Selected File(s)"
        Me.GridSearch_DeleteSelected.Visible = False
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(223, 6)
        '
        'GridSearch_ImportNewVersion
        '
        Me.GridSearch_ImportNewVersion.Name = "GridSearch_ImportNewVersion"
        Me.GridSearch_ImportNewVersion.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_ImportNewVersion.Text = "&Import New Version"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(223, 6)
        '
        'GridSearch_CheckOutSelected
        '
        Me.GridSearch_CheckOutSelected.Name = "GridSearch_CheckOutSelected"
        Me.GridSearch_CheckOutSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_CheckOutSelected.Text = "Check Out File(s)"
        '
        'GridSearch_UndoCheckOut
        '
        Me.GridSearch_UndoCheckOut.Name = "GridSearch_UndoCheckOut"
        Me.GridSearch_UndoCheckOut.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_UndoCheckOut.Text = "&Un-Do Check Out"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(223, 6)
        '
        'GridSearch_Properties
        '
        Me.GridSearch_Properties.Name = "GridSearch_Properties"
        Me.GridSearch_Properties.Size = New System.Drawing.Size(226, 24)
        Me.GridSearch_Properties.Text = "&Properties"
        '
        'FoundEmailContextMenuStrip
        '
        Me.FoundEmailContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridEmailSearch_OpenSelected, Me.GridEmailSearchExtractSelected, Me.ToolStripSeparator18, Me.ToolStripMenuItem23, Me.ToolStripSeparator19, Me.FoundEmailDeleteSelectedItems, Me.ToolStripSeparator40, Me.EmailPropertiesAccessToolStripMenuItem2})
        Me.FoundEmailContextMenuStrip.Name = "GridContextMenuStrip"
        Me.FoundEmailContextMenuStrip.Size = New System.Drawing.Size(227, 142)
        '
        'GridEmailSearch_OpenSelected
        '
        Me.GridEmailSearch_OpenSelected.Image = CType(resources.GetObject("GridEmailSearch_OpenSelected.Image"), System.Drawing.Image)
        Me.GridEmailSearch_OpenSelected.Name = "GridEmailSearch_OpenSelected"
        Me.GridEmailSearch_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridEmailSearch_OpenSelected.Text = "&Open Selected File(s)"
        '
        'GridEmailSearchExtractSelected
        '
        Me.GridEmailSearchExtractSelected.Image = CType(resources.GetObject("GridEmailSearchExtractSelected.Image"), System.Drawing.Image)
        Me.GridEmailSearchExtractSelected.Name = "GridEmailSearchExtractSelected"
        Me.GridEmailSearchExtractSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridEmailSearchExtractSelected.Text = "E&xport Selected"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(223, 6)
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Image = CType(resources.GetObject("ToolStripMenuItem23.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(226, 24)
        Me.ToolStripMenuItem23.Text = "Select &All"
        Me.ToolStripMenuItem23.Visible = False
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(223, 6)
        '
        'FoundEmailDeleteSelectedItems
        '
        Me.FoundEmailDeleteSelectedItems.Image = CType(resources.GetObject("FoundEmailDeleteSelectedItems.Image"), System.Drawing.Image)
        Me.FoundEmailDeleteSelectedItems.Name = "FoundEmailDeleteSelectedItems"
        Me.FoundEmailDeleteSelectedItems.Size = New System.Drawing.Size(226, 24)
        Me.FoundEmailDeleteSelectedItems.Text = "Delete Selected File(s)"
        Me.FoundEmailDeleteSelectedItems.Visible = False
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(223, 6)
        '
        'EmailPropertiesAccessToolStripMenuItem2
        '
        Me.EmailPropertiesAccessToolStripMenuItem2.Name = "EmailPropertiesAccessToolStripMenuItem2"
        Me.EmailPropertiesAccessToolStripMenuItem2.Size = New System.Drawing.Size(226, 24)
        Me.EmailPropertiesAccessToolStripMenuItem2.Text = "&Properties"
        '
        'ContextMenuStrip_gridTagged
        '
        Me.ContextMenuStrip_gridTagged.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridTagged_OpenSelected, Me.GridTagged_ExportSelected, Me.ToolStripSeparator10, Me.GridTagged_SelectAll, Me.ToolStripSeparator34, Me.GridTagged_DeleteSelected, Me.ToolStripSeparator35, Me.GridTagged_ImportNewVersion, Me.ToolStripSeparator36, Me.GridTagged_CheckOutSelected, Me.GridTagged_UndoCheckOut, Me.ToolStripSeparator37, Me.GridTagged_Properties})
        Me.ContextMenuStrip_gridTagged.Name = "GridContextMenuStrip"
        Me.ContextMenuStrip_gridTagged.Size = New System.Drawing.Size(227, 226)
        '
        'GridTagged_OpenSelected
        '
        Me.GridTagged_OpenSelected.Image = CType(resources.GetObject("GridTagged_OpenSelected.Image"), System.Drawing.Image)
        Me.GridTagged_OpenSelected.Name = "GridTagged_OpenSelected"
        Me.GridTagged_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_OpenSelected.Text = "&Open Selected File(s)"
        '
        'GridTagged_ExportSelected
        '
        Me.GridTagged_ExportSelected.Image = CType(resources.GetObject("GridTagged_ExportSelected.Image"), System.Drawing.Image)
        Me.GridTagged_ExportSelected.Name = "GridTagged_ExportSelected"
        Me.GridTagged_ExportSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_ExportSelected.Text = "E&xport Selected File(s)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(223, 6)
        '
        'GridTagged_SelectAll
        '
        Me.GridTagged_SelectAll.Name = "GridTagged_SelectAll"
        Me.GridTagged_SelectAll.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_SelectAll.Text = "Select &All"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(223, 6)
        '
        'GridTagged_DeleteSelected
        '
        Me.GridTagged_DeleteSelected.Image = CType(resources.GetObject("GridTagged_DeleteSelected.Image"), System.Drawing.Image)
        Me.GridTagged_DeleteSelected.Name = "GridTagged_DeleteSelected"
        Me.GridTagged_DeleteSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_DeleteSelected.Text = "Delete Selected File(s)"
        Me.GridTagged_DeleteSelected.Visible = False
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(223, 6)
        '
        'GridTagged_ImportNewVersion
        '
        Me.GridTagged_ImportNewVersion.Name = "GridTagged_ImportNewVersion"
        Me.GridTagged_ImportNewVersion.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_ImportNewVersion.Text = "&Import New Version"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(223, 6)
        '
        'GridTagged_CheckOutSelected
        '
        Me.GridTagged_CheckOutSelected.Name = "GridTagged_CheckOutSelected"
        Me.GridTagged_CheckOutSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_CheckOutSelected.Text = "Check Out File(s)"
        '
        'GridTagged_UndoCheckOut
        '
        Me.GridTagged_UndoCheckOut.Name = "GridTagged_UndoCheckOut"
        Me.GridTagged_UndoCheckOut.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_UndoCheckOut.Text = "&Un-Do Check Out"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(223, 6)
        '
        'GridTagged_Properties
        '
        Me.GridTagged_Properties.Name = "GridTagged_Properties"
        Me.GridTagged_Properties.Size = New System.Drawing.Size(226, 24)
        Me.GridTagged_Properties.Text = "&Properties"
        '
        'ContextMenuStrip_GridTaggedEmails
        '
        Me.ContextMenuStrip_GridTaggedEmails.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.gridTaggedEmails_OpenSelected, Me.GridTaggedEmailExtractSelected, Me.ToolStripSeparator15, Me.SelectAllToolStripMenuItem4, Me.ToolStripSeparator43, Me.gridTaggedEmailDeleteSelectedEmails, Me.ToolStripSeparator41, Me.EmailPropertiesAccessToolStripMenuItem3})
        Me.ContextMenuStrip_GridTaggedEmails.Name = "GridContextMenuStrip"
        Me.ContextMenuStrip_GridTaggedEmails.Size = New System.Drawing.Size(227, 142)
        '
        'gridTaggedEmails_OpenSelected
        '
        Me.gridTaggedEmails_OpenSelected.Image = CType(resources.GetObject("gridTaggedEmails_OpenSelected.Image"), System.Drawing.Image)
        Me.gridTaggedEmails_OpenSelected.Name = "gridTaggedEmails_OpenSelected"
        Me.gridTaggedEmails_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.gridTaggedEmails_OpenSelected.Text = "&Open Selected File(s)"
        '
        'GridTaggedEmailExtractSelected
        '
        Me.GridTaggedEmailExtractSelected.Image = CType(resources.GetObject("GridTaggedEmailExtractSelected.Image"), System.Drawing.Image)
        Me.GridTaggedEmailExtractSelected.Name = "GridTaggedEmailExtractSelected"
        Me.GridTaggedEmailExtractSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridTaggedEmailExtractSelected.Text = "E&xport Selected"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(223, 6)
        '
        'SelectAllToolStripMenuItem4
        '
        Me.SelectAllToolStripMenuItem4.Name = "SelectAllToolStripMenuItem4"
        Me.SelectAllToolStripMenuItem4.Size = New System.Drawing.Size(226, 24)
        Me.SelectAllToolStripMenuItem4.Text = "Select &All"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(223, 6)
        '
        'gridTaggedEmailDeleteSelectedEmails
        '
        Me.gridTaggedEmailDeleteSelectedEmails.Image = CType(resources.GetObject("gridTaggedEmailDeleteSelectedEmails.Image"), System.Drawing.Image)
        Me.gridTaggedEmailDeleteSelectedEmails.Name = "gridTaggedEmailDeleteSelectedEmails"
        Me.gridTaggedEmailDeleteSelectedEmails.Size = New System.Drawing.Size(226, 24)
        Me.gridTaggedEmailDeleteSelectedEmails.Text = "Delete Selected File(s)"
        Me.gridTaggedEmailDeleteSelectedEmails.Visible = False
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(223, 6)
        '
        'EmailPropertiesAccessToolStripMenuItem3
        '
        Me.EmailPropertiesAccessToolStripMenuItem3.Name = "EmailPropertiesAccessToolStripMenuItem3"
        Me.EmailPropertiesAccessToolStripMenuItem3.Size = New System.Drawing.Size(226, 24)
        Me.EmailPropertiesAccessToolStripMenuItem3.Text = "&Properties"
        '
        'ContextMenuStrip_ArchiveGrid
        '
        Me.ContextMenuStrip_ArchiveGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridArchived_OpenSelected, Me.GridArchive_ExportSelected, Me.ToolStripSeparator6, Me.ArchiveGridDeleteSelectedFiles, Me.ToolStripSeparator38, Me.MakeThisVersionTheCurrentVersionToolStripMenuItem, Me.ToolStripSeparator42, Me.PropertiesToolStripMenuItem1})
        Me.ContextMenuStrip_ArchiveGrid.Name = "ContextMenuStrip_ArchiveGrid"
        Me.ContextMenuStrip_ArchiveGrid.Size = New System.Drawing.Size(331, 142)
        '
        'GridArchived_OpenSelected
        '
        Me.GridArchived_OpenSelected.Image = CType(resources.GetObject("GridArchived_OpenSelected.Image"), System.Drawing.Image)
        Me.GridArchived_OpenSelected.Name = "GridArchived_OpenSelected"
        Me.GridArchived_OpenSelected.Size = New System.Drawing.Size(330, 24)
        Me.GridArchived_OpenSelected.Text = "Open Selected File(s) as Read Only"
        '
        'GridArchive_ExportSelected
        '
        Me.GridArchive_ExportSelected.Image = CType(resources.GetObject("GridArchive_ExportSelected.Image"), System.Drawing.Image)
        Me.GridArchive_ExportSelected.Name = "GridArchive_ExportSelected"
        Me.GridArchive_ExportSelected.Size = New System.Drawing.Size(330, 24)
        Me.GridArchive_ExportSelected.Text = "E&xport Selected File(s)"
        Me.GridArchive_ExportSelected.Visible = False
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(327, 6)
        '
        'ArchiveGridDeleteSelectedFiles
        '
        Me.ArchiveGridDeleteSelectedFiles.Image = CType(resources.GetObject("ArchiveGridDeleteSelectedFiles.Image"), System.Drawing.Image)
        Me.ArchiveGridDeleteSelectedFiles.Name = "ArchiveGridDeleteSelectedFiles"
        Me.ArchiveGridDeleteSelectedFiles.Size = New System.Drawing.Size(330, 24)
        Me.ArchiveGridDeleteSelectedFiles.Text = "Delete Selected File(s)"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(327, 6)
        '
        'MakeThisVersionTheCurrentVersionToolStripMenuItem
        '
        Me.MakeThisVersionTheCurrentVersionToolStripMenuItem.Name = "MakeThisVersionTheCurrentVersionToolStripMenuItem"
        Me.MakeThisVersionTheCurrentVersionToolStripMenuItem.Size = New System.Drawing.Size(330, 24)
        Me.MakeThisVersionTheCurrentVersionToolStripMenuItem.Text = "&Make This Version The Current Version"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(327, 6)
        '
        'PropertiesToolStripMenuItem1
        '
        Me.PropertiesToolStripMenuItem1.Name = "PropertiesToolStripMenuItem1"
        Me.PropertiesToolStripMenuItem1.Size = New System.Drawing.Size(330, 24)
        Me.PropertiesToolStripMenuItem1.Text = "&Properties"
        '
        'ContextMenuStrip_Help
        '
        Me.ContextMenuStrip_Help.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.VersionInformationToolStripMenuItem, Me.ToolStripSeparator21, Me.HelpToolStripMenuItem, Me.OnlineHelpToolStripMenuItem})
        Me.ContextMenuStrip_Help.Name = "ContextMenuStrip_Help"
        Me.ContextMenuStrip_Help.Size = New System.Drawing.Size(210, 130)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Image = CType(resources.GetObject("CheckForUpdatesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.CheckForUpdatesToolStripMenuItem.Text = "&Check For Updates"
        '
        'VersionInformationToolStripMenuItem
        '
        Me.VersionInformationToolStripMenuItem.Image = CType(resources.GetObject("VersionInformationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VersionInformationToolStripMenuItem.Name = "VersionInformationToolStripMenuItem"
        Me.VersionInformationToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.VersionInformationToolStripMenuItem.Text = "&Version Information"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(206, 6)
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Image = CType(resources.GetObject("HelpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.HelpToolStripMenuItem.Visible = False
        '
        'OnlineHelpToolStripMenuItem
        '
        Me.OnlineHelpToolStripMenuItem.Image = CType(resources.GetObject("OnlineHelpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OnlineHelpToolStripMenuItem.Name = "OnlineHelpToolStripMenuItem"
        Me.OnlineHelpToolStripMenuItem.Size = New System.Drawing.Size(209, 24)
        Me.OnlineHelpToolStripMenuItem.Text = "Online Help"
        '
        'BackupDBContextMenuStrip
        '
        Me.BackupDBContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChooseBackupLocationToolStripMenuItem, Me.BackupDatabaseToolStripMenuItem, Me.CopyDatabaseToolStripMenuItem, Me.RestoreDatabaseFromBackupToolStripMenuItem, Me.ImportTagsFromAnotherDatabaseToolStripMenuItem, Me.ToolStripSeparator8, Me.SetMaximumFileSizeToolStripMenuItem, Me.ParseForOccurrenceOfWordsToolStripMenuItem, Me.ToolStripSeparator20, Me.CompactDatabaseToolStripMenuItem, Me.PurgeDatabaseToolStripMenuItem})
        Me.BackupDBContextMenuStrip.Name = "BackupDBContextMenuStrip"
        Me.BackupDBContextMenuStrip.Size = New System.Drawing.Size(321, 232)
        '
        'ChooseBackupLocationToolStripMenuItem
        '
        Me.ChooseBackupLocationToolStripMenuItem.Image = CType(resources.GetObject("ChooseBackupLocationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChooseBackupLocationToolStripMenuItem.Name = "ChooseBackupLocationToolStripMenuItem"
        Me.ChooseBackupLocationToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.ChooseBackupLocationToolStripMenuItem.Text = "&Choose Backup Location"
        '
        'BackupDatabaseToolStripMenuItem
        '
        Me.BackupDatabaseToolStripMenuItem.Image = CType(resources.GetObject("BackupDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BackupDatabaseToolStripMenuItem.Name = "BackupDatabaseToolStripMenuItem"
        Me.BackupDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.BackupDatabaseToolStripMenuItem.Text = "&Backup Database"
        '
        'CopyDatabaseToolStripMenuItem
        '
        Me.CopyDatabaseToolStripMenuItem.Image = CType(resources.GetObject("CopyDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyDatabaseToolStripMenuItem.Name = "CopyDatabaseToolStripMenuItem"
        Me.CopyDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.CopyDatabaseToolStripMenuItem.Text = "Copy / C&lone Database"
        '
        'RestoreDatabaseFromBackupToolStripMenuItem
        '
        Me.RestoreDatabaseFromBackupToolStripMenuItem.Image = CType(resources.GetObject("RestoreDatabaseFromBackupToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RestoreDatabaseFromBackupToolStripMenuItem.Name = "RestoreDatabaseFromBackupToolStripMenuItem"
        Me.RestoreDatabaseFromBackupToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.RestoreDatabaseFromBackupToolStripMenuItem.Text = "&Restore Database From Backup"
        '
        'ImportTagsFromAnotherDatabaseToolStripMenuItem
        '
        Me.ImportTagsFromAnotherDatabaseToolStripMenuItem.Image = CType(resources.GetObject("ImportTagsFromAnotherDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportTagsFromAnotherDatabaseToolStripMenuItem.Name = "ImportTagsFromAnotherDatabaseToolStripMenuItem"
        Me.ImportTagsFromAnotherDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.ImportTagsFromAnotherDatabaseToolStripMenuItem.Text = "Import Tags From Another Database"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(317, 6)
        '
        'SetMaximumFileSizeToolStripMenuItem
        '
        Me.SetMaximumFileSizeToolStripMenuItem.Image = CType(resources.GetObject("SetMaximumFileSizeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SetMaximumFileSizeToolStripMenuItem.Name = "SetMaximumFileSizeToolStripMenuItem"
        Me.SetMaximumFileSizeToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.SetMaximumFileSizeToolStripMenuItem.Text = "&Settings"
        '
        'ParseForOccurrenceOfWordsToolStripMenuItem
        '
        Me.ParseForOccurrenceOfWordsToolStripMenuItem.Name = "ParseForOccurrenceOfWordsToolStripMenuItem"
        Me.ParseForOccurrenceOfWordsToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.ParseForOccurrenceOfWordsToolStripMenuItem.Text = "Parse For Occurrence Of Words"
        Me.ParseForOccurrenceOfWordsToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(317, 6)
        '
        'CompactDatabaseToolStripMenuItem
        '
        Me.CompactDatabaseToolStripMenuItem.Name = "CompactDatabaseToolStripMenuItem"
        Me.CompactDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.CompactDatabaseToolStripMenuItem.Text = "C&ompact Database"
        '
        'PurgeDatabaseToolStripMenuItem
        '
        Me.PurgeDatabaseToolStripMenuItem.Name = "PurgeDatabaseToolStripMenuItem"
        Me.PurgeDatabaseToolStripMenuItem.Size = New System.Drawing.Size(320, 24)
        Me.PurgeDatabaseToolStripMenuItem.Text = "&Purge Database"
        '
        'ContextMenuStripDBOptions
        '
        Me.ContextMenuStripDBOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UseVersionControlToolStripMenuItem})
        Me.ContextMenuStripDBOptions.Name = "ContextMenuStripDBOptions"
        Me.ContextMenuStripDBOptions.Size = New System.Drawing.Size(237, 28)
        '
        'UseVersionControlToolStripMenuItem
        '
        Me.UseVersionControlToolStripMenuItem.Image = CType(resources.GetObject("UseVersionControlToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UseVersionControlToolStripMenuItem.Name = "UseVersionControlToolStripMenuItem"
        Me.UseVersionControlToolStripMenuItem.Size = New System.Drawing.Size(236, 24)
        Me.UseVersionControlToolStripMenuItem.Text = "Turn Version Control On"
        '
        'ContextMenuStrip_OpenDB
        '
        Me.ContextMenuStrip_OpenDB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MRUItem1, Me.MRUItem2, Me.MRUItem3, Me.MRUItem4, Me.MRUItem5, Me.MRUItem6, Me.MRUItem7, Me.MRUItem8, Me.MRUItem9})
        Me.ContextMenuStrip_OpenDB.Name = "ContextMenuStrip_OpenDB"
        Me.ContextMenuStrip_OpenDB.Size = New System.Drawing.Size(87, 220)
        '
        'MRUItem1
        '
        Me.MRUItem1.Name = "MRUItem1"
        Me.MRUItem1.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem1.Text = "1"
        '
        'MRUItem2
        '
        Me.MRUItem2.Name = "MRUItem2"
        Me.MRUItem2.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem2.Text = "2"
        '
        'MRUItem3
        '
        Me.MRUItem3.Name = "MRUItem3"
        Me.MRUItem3.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem3.Text = "3"
        '
        'MRUItem4
        '
        Me.MRUItem4.Name = "MRUItem4"
        Me.MRUItem4.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem4.Text = "4"
        '
        'MRUItem5
        '
        Me.MRUItem5.Name = "MRUItem5"
        Me.MRUItem5.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem5.Text = "5"
        '
        'MRUItem6
        '
        Me.MRUItem6.Name = "MRUItem6"
        Me.MRUItem6.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem6.Text = "6"
        '
        'MRUItem7
        '
        Me.MRUItem7.Name = "MRUItem7"
        Me.MRUItem7.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem7.Text = "7"
        '
        'MRUItem8
        '
        Me.MRUItem8.Name = "MRUItem8"
        Me.MRUItem8.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem8.Text = "8"
        '
        'MRUItem9
        '
        Me.MRUItem9.Name = "MRUItem9"
        Me.MRUItem9.Size = New System.Drawing.Size(86, 24)
        Me.MRUItem9.Text = "9"
        '
        'btnAddEditTags
        '
        Me.btnAddEditTags.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.btnAddEditTags.Name = "btnAddEditTags"
        Me.btnAddEditTags.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        RichToolTipItem38.HeaderText = "Manage Document Tags"
        RichToolTipItem38.MiddleImage.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        RichToolTipItem38.MiddleText = "Manage && Assign Tags"
        Me.KRichToolTip1.SetRichToolTip(Me.btnAddEditTags, RichToolTipItem38)
        Me.btnAddEditTags.StyleManager = Me.KStyleManager1
        Me.btnAddEditTags.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'ElListBox1
        '
        Me.ElListBox1.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElListBox1.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox1.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox1.DescriptionForeColor = System.Drawing.Color.Gray
        Me.ElListBox1.Expanded = True
        Me.ElListBox1.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox1.FooterStyle.BackgroundStyle.GradientAngle = 0!
        Me.ElListBox1.FooterStyle.FlashStyle.GradientAngle = 0!
        Me.ElListBox1.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox1.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox1.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox1.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox1.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox1.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.ElListBox1.FooterStyle.Visible = False
        Me.ElListBox1.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox1.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox1.HeaderStyle.Height = 24
        Me.ElListBox1.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox1.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox1.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox1.HeaderStyle.TextStyle.Text = "ElListBox1"
        Me.ElListBox1.ItemForeColor = System.Drawing.Color.Black
        Me.ElListBox1.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox1.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox1.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox1.Location = New System.Drawing.Point(505, 289)
        Me.ElListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElListBox1.Name = "ElListBox1"
        Me.ElListBox1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox1.Size = New System.Drawing.Size(127, 94)
        Me.ElListBox1.StyleManager = Me.KStyleManager1
        Me.ElListBox1.TabIndex = 88
        Me.ElListBox1.Visible = False
        '
        'ElListBox2
        '
        Me.ElListBox2.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElListBox2.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox2.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox2.DescriptionForeColor = System.Drawing.Color.Gray
        Me.ElListBox2.Expanded = True
        Me.ElListBox2.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox2.FooterStyle.BackgroundStyle.GradientAngle = 0!
        Me.ElListBox2.FooterStyle.FlashStyle.GradientAngle = 0!
        Me.ElListBox2.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox2.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox2.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox2.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox2.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox2.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.ElListBox2.FooterStyle.Visible = False
        Me.ElListBox2.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox2.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox2.HeaderStyle.Height = 24
        Me.ElListBox2.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox2.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox2.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox2.HeaderStyle.TextStyle.Text = "ElListBox1"
        Me.ElListBox2.ItemForeColor = System.Drawing.Color.Black
        Me.ElListBox2.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox2.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox2.Location = New System.Drawing.Point(640, 289)
        Me.ElListBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.ElListBox2.Name = "ElListBox2"
        Me.ElListBox2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox2.Size = New System.Drawing.Size(173, 94)
        Me.ElListBox2.StyleManager = Me.KStyleManager1
        Me.ElListBox2.TabIndex = 89
        Me.ElListBox2.Visible = False
        '
        'ElListBox3
        '
        Me.ElListBox3.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElListBox3.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox3.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox3.DescriptionForeColor = System.Drawing.Color.Gray
        Me.ElListBox3.Expanded = True
        Me.ElListBox3.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox3.FooterStyle.BackgroundStyle.GradientAngle = 0!
        Me.ElListBox3.FooterStyle.FlashStyle.GradientAngle = 0!
        Me.ElListBox3.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox3.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox3.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox3.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox3.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox3.FooterStyle.Visible = False
        Me.ElListBox3.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox3.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox3.HeaderStyle.Height = 24
        Me.ElListBox3.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox3.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox3.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox3.HeaderStyle.TextStyle.Text = "lbNodeFileDownload"
        Me.ElListBox3.ItemForeColor = System.Drawing.Color.Black
        Me.ElListBox3.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox3.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox3.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox3.Location = New System.Drawing.Point(505, 402)
        Me.ElListBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.ElListBox3.Name = "ElListBox3"
        Me.ElListBox3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox3.Size = New System.Drawing.Size(168, 129)
        Me.ElListBox3.StyleManager = Me.KStyleManager1
        Me.ElListBox3.TabIndex = 91
        Me.ElListBox3.Visible = False
        '
        'ElListBox4
        '
        Me.ElListBox4.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElListBox4.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElListBox4.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
    End Sub

End Class
