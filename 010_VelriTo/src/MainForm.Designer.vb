Imports Draterio.Windows.Forms.v1.Common
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.NavigationLib

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.TreeViewContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemAddFoder = New System.Windows.Forms.ToolStripMenuItem
        Me.AddTopLevelNodeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AddSubNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenamelNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeToTopLevelNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshTreeViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SetNodeImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExpandAllNodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExpandNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContractNodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CollapseSelectedFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.DownloadFolderContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExtractAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExtractAllEverythingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CaptureWebpageAsMHTFromFirefoxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.AddImagesToDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportNewVersionsForThisFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GridContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridFiles_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridFiles_ExportSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.GridFiles_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.GridFiles_DeleteSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.GridFiles_ImportNewVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.GridFiles_CheckOutSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridFiles_UndoCheckOut = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.GridFiles_Properties = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeOwnershipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EmailContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridEmail_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.GridEmailDeleteSelectedFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.EmailPropertiesAccessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AllFilesContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridAllFiles_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridAllFiles_ExportSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.GridAllFiles_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator
        Me.GridAllFiles_DeleteSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.GridAllFiles_ImportNewVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator
        Me.GridAllFiles_CheckOutSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridAllFiles_UnDoCheckout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.GridAllFiles_Properties = New System.Windows.Forms.ToolStripMenuItem
        Me.AllEmailContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridAllEmail_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.AllEmailExtractSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.AllEmailDeleteSelectedFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator
        Me.EmailPropertiesAccessToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_SearchGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridSearch_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridSearch_ExportSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.GridSearch_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.GridSearch_DeleteSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator
        Me.GridSearch_ImportNewVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.GridSearch_CheckOutSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridSearch_UndoCheckOut = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator
        Me.GridSearch_Properties = New System.Windows.Forms.ToolStripMenuItem
        Me.FoundEmailContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridEmailSearch_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridEmailSearchExtractSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.FoundEmailDeleteSelectedItems = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator
        Me.EmailPropertiesAccessToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_gridTagged = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridTagged_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridTagged_ExportSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.GridTagged_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator
        Me.GridTagged_DeleteSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator
        Me.GridTagged_ImportNewVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator
        Me.GridTagged_CheckOutSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridTagged_UndoCheckOut = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator
        Me.GridTagged_Properties = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_GridTaggedEmails = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.gridTaggedEmails_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridTaggedEmailExtractSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.SelectAllToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator
        Me.gridTaggedEmailDeleteSelectedEmails = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator
        Me.EmailPropertiesAccessToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_ArchiveGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GridArchived_OpenSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.GridArchive_ExportSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ArchiveGridDeleteSelectedFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator
        Me.MakeThisVersionTheCurrentVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator
        Me.PropertiesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_Help = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VersionInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OnlineHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackupDBContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ChooseBackupLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackupDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RestoreDatabaseFromBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportTagsFromAnotherDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.SetMaximumFileSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParseForOccurrenceOfWordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.CompactDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PurgeDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripDBOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UseVersionControlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip_OpenDB = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MRUItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.MRUItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.btnAddEditTags = New Draterio.Windows.Forms.v1.Common.HeaderButton
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.ElListBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.ElListBox2 = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.ElListBox3 = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.ElListBox4 = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.ElModalBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELModalBox(Me.components)
        Me.ImageList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.RichTextBoxConverter = New System.Windows.Forms.RichTextBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblRegisteredTo = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblDatabaseLocation = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblDBSize = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblVersionControl = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripActionLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblLoginName = New System.Windows.Forms.ToolStripStatusLabel
        Me.KRichToolTip1 = New Draterio.Windows.Forms.v1.Common.KRichToolTip(Me.components)
        Me.btnOpenDatabase = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnOptions = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnFirefoxToMHT = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnEncryptDB = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnIEToMHT = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnBackupDB = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnCreateNewDB = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnScan = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnDocumentViewer = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSearch = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElButton1 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSaveFileDetails = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ImageListBig = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeView_ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.NlAlert1 = New Draterio.Windows.Forms.v1.NavigationLib.NLAlert
        Me.MenuImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuImageList24 = New System.Windows.Forms.ImageList(Me.components)
        Me.ElPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELPanel
        Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.btnExit = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.NlTreeView1 = New Draterio.Windows.Forms.v1.NavigationLib.NLTreeView
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.ElTab1 = New Draterio.Windows.Forms.v1.EntryLib.ELTab
        Me.ElTabPage1 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridFiles = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.EmailTab = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridEmail = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.AllFilesTab = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridAllFiles = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.lblAllFilesComments = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.AllEmailTab = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridAllEmail = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.FoundFilesTab = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElTab5 = New Draterio.Windows.Forms.v1.EntryLib.ELTab
        Me.ElTabPage10 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridSearchFiles = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.ElTabPage11 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridSearchEmail = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.ElTabPage7 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel
        Me.lbTagList = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.ElTab4 = New Draterio.Windows.Forms.v1.EntryLib.ELTab
        Me.AllTaggedDocuments = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridTaggedFiles = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.AllTaggedEmails = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridTaggedEmails = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.ElTabPage6 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElTab3 = New Draterio.Windows.Forms.v1.EntryLib.ELTab
        Me.tabMaxFileSize = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.txtMaxFileSize = New System.Windows.Forms.TextBox
        Me.ElLabel12 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.Label7 = New System.Windows.Forms.Label
        Me.rbAlwaysAdd = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
        Me.lblMaxSizeMessage = New System.Windows.Forms.Label
        Me.btnCloseMaxFileSize = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSaveMaxFileSize = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSaveExitMaxFileSize = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbWarnMaxFileSize = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
        Me.rbPreventMaxFileSize = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
        Me.tabParsingOptions = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.txtMaxPDFSize = New System.Windows.Forms.TextBox
        Me.ElLabel13 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TrackBarPDFSize = New System.Windows.Forms.TrackBar
        Me.chkParsePDFs = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnCloseParseFailure = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSaveParseFailure = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSaveExitParseFailure = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.chkWarnOnParsingFailure = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ElTabPage13 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.chkHideEmailTabs = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        Me.ElButton2 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElButton3 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElButton4 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ElTabPage3 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.ElTab2 = New Draterio.Windows.Forms.v1.EntryLib.ELTab
        Me.ElTabPage4 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElRichPanel2 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.ElRichPanel3 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
        Me.txtDescription = New System.Windows.Forms.RichTextBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel
        Me.txtFileSize = New System.Windows.Forms.TextBox
        Me.ElLabel7 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel
        Me.txtVersion = New System.Windows.Forms.TextBox
        Me.ElLabel8 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.Images241 = New Image24Control.Images24
        Me.Images721 = New Images72Control.Images72
        Me.lnkURL = New System.Windows.Forms.LinkLabel
        Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.ElLabel5 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel
        Me.txtDateUploaded = New System.Windows.Forms.TextBox
        Me.ElLabel6 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel16 = New System.Windows.Forms.TableLayoutPanel
        Me.txtFileDate = New System.Windows.Forms.TextBox
        Me.ElLabel9 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel17 = New System.Windows.Forms.TableLayoutPanel
        Me.txtFileAge = New System.Windows.Forms.TextBox
        Me.ElLabel10 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel18 = New System.Windows.Forms.TableLayoutPanel
        Me.txtOwner = New System.Windows.Forms.TextBox
        Me.lblOwner = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElDivider1 = New Draterio.Windows.Forms.v1.EntryLib.ELDivider
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel
        Me.lbTags = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.HeaderButton1 = New Draterio.Windows.Forms.v1.Common.HeaderButton
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel4 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.lbNodeFileDownload = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.lbNodeFolderDownload = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.Archive = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.GridArchive = New Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
        Me.lbxFolders = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.lbxFiles = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.ElTabPage12 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.rtbWhatsChanged = New System.Windows.Forms.RichTextBox
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel
        Me.btnSaveWhatsNew = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TreeViewContextMenuStrip.SuspendLayout()
        Me.GridContextMenuStrip.SuspendLayout()
        Me.EmailContextMenuStrip.SuspendLayout()
        Me.AllFilesContextMenuStrip.SuspendLayout()
        Me.AllEmailContextMenuStrip.SuspendLayout()
        Me.ContextMenuStrip_SearchGrid.SuspendLayout()
        Me.FoundEmailContextMenuStrip.SuspendLayout()
        Me.ContextMenuStrip_gridTagged.SuspendLayout()
        Me.ContextMenuStrip_GridTaggedEmails.SuspendLayout()
        Me.ContextMenuStrip_ArchiveGrid.SuspendLayout()
        Me.ContextMenuStrip_Help.SuspendLayout()
        Me.BackupDBContextMenuStrip.SuspendLayout()
        Me.ContextMenuStripDBOptions.SuspendLayout()
        Me.ContextMenuStrip_OpenDB.SuspendLayout()
        CType(Me.ElListBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElListBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElListBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElListBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.KRichToolTip1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOpenDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFirefoxToMHT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnEncryptDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnIEToMHT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBackupDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCreateNewDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDocumentViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveFileDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NlAlert1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElPanel1.SuspendLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.btnExit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.NlTreeView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel7.SuspendLayout()
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab1.SuspendLayout()
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage1.SuspendLayout()
        CType(Me.GridFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmailTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EmailTab.SuspendLayout()
        CType(Me.GridEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllFilesTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AllFilesTab.SuspendLayout()
        CType(Me.GridAllFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAllFilesComments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllEmailTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AllEmailTab.SuspendLayout()
        CType(Me.GridAllEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FoundFilesTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FoundFilesTab.SuspendLayout()
        CType(Me.ElTab5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab5.SuspendLayout()
        CType(Me.ElTabPage10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage10.SuspendLayout()
        CType(Me.GridSearchFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage11.SuspendLayout()
        CType(Me.GridSearchEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage7.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        CType(Me.lbTagList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTab4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab4.SuspendLayout()
        CType(Me.AllTaggedDocuments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AllTaggedDocuments.SuspendLayout()
        CType(Me.GridTaggedFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllTaggedEmails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AllTaggedEmails.SuspendLayout()
        CType(Me.GridTaggedEmails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage6.SuspendLayout()
        CType(Me.ElTab3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab3.SuspendLayout()
        CType(Me.tabMaxFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMaxFileSize.SuspendLayout()
        CType(Me.ElLabel12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbAlwaysAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCloseMaxFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveMaxFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveExitMaxFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbWarnMaxFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbPreventMaxFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabParsingOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParsingOptions.SuspendLayout()
        CType(Me.ElLabel13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarPDFSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkParsePDFs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCloseParseFailure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveParseFailure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveExitParseFailure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWarnOnParsingFailure, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage13.SuspendLayout()
        CType(Me.chkHideEmailTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElButton2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElButton3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElButton4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage3.SuspendLayout()
        CType(Me.ElTab2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab2.SuspendLayout()
        CType(Me.ElTabPage4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage4.SuspendLayout()
        CType(Me.ElRichPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.ElRichPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel3.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
        CType(Me.ElLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel15.SuspendLayout()
        CType(Me.ElLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel12.SuspendLayout()
        CType(Me.ElLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel13.SuspendLayout()
        CType(Me.ElLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel16.SuspendLayout()
        CType(Me.ElLabel9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel17.SuspendLayout()
        CType(Me.ElLabel10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel18.SuspendLayout()
        CType(Me.lblOwner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElDivider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.lbTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel11.SuspendLayout()
        CType(Me.ElLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbNodeFileDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbNodeFolderDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Archive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Archive.SuspendLayout()
        CType(Me.GridArchive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbxFolders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbxFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage12.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel10.SuspendLayout()
        CType(Me.btnSaveWhatsNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewContextMenuStrip
        '
        Me.TreeViewContextMenuStrip.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAddFoder, Me.RenamelNodeToolStripMenuItem, Me.DeleteNodeToolStripMenuItem, Me.ChangeToTopLevelNodeToolStripMenuItem, Me.RefreshTreeViewToolStripMenuItem, Me.ToolStripSeparator1, Me.SetNodeImageToolStripMenuItem, Me.ToolStripSeparator2, Me.ExpandAllNodesToolStripMenuItem, Me.ExpandNodeToolStripMenuItem, Me.ContractNodesToolStripMenuItem, Me.CollapseSelectedFolderToolStripMenuItem, Me.ToolStripSeparator3, Me.DownloadFolderContentsToolStripMenuItem, Me.ExtractAllToolStripMenuItem, Me.ExtractAllEverythingToolStripMenuItem, Me.ToolStripSeparator11, Me.CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem, Me.CaptureWebpageAsMHTFromFirefoxToolStripMenuItem, Me.CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem, Me.ToolStripSeparator12, Me.AddImagesToDBToolStripMenuItem, Me.ImportNewVersionsForThisFolderToolStripMenuItem, Me.PropertiesToolStripMenuItem})
        Me.TreeViewContextMenuStrip.Name = "TreeViewContextMenuStrip"
        Me.TreeViewContextMenuStrip.Size = New System.Drawing.Size(460, 452)
        '
        'ToolStripMenuItemAddFoder
        '
        Me.ToolStripMenuItemAddFoder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddTopLevelNodeToolStripMenuItem1, Me.AddSubNodeToolStripMenuItem})
        Me.ToolStripMenuItemAddFoder.Image = CType(resources.GetObject("ToolStripMenuItemAddFoder.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemAddFoder.Name = "ToolStripMenuItemAddFoder"
        Me.ToolStripMenuItemAddFoder.Size = New System.Drawing.Size(459, 22)
        Me.ToolStripMenuItemAddFoder.Text = "&Add Folder"
        '
        'AddTopLevelNodeToolStripMenuItem1
        '
        Me.AddTopLevelNodeToolStripMenuItem1.Image = CType(resources.GetObject("AddTopLevelNodeToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AddTopLevelNodeToolStripMenuItem1.Name = "AddTopLevelNodeToolStripMenuItem1"
        Me.AddTopLevelNodeToolStripMenuItem1.Size = New System.Drawing.Size(229, 22)
        Me.AddTopLevelNodeToolStripMenuItem1.Text = "Add &Top Level Folder"
        '
        'AddSubNodeToolStripMenuItem
        '
        Me.AddSubNodeToolStripMenuItem.Image = CType(resources.GetObject("AddSubNodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddSubNodeToolStripMenuItem.Name = "AddSubNodeToolStripMenuItem"
        Me.AddSubNodeToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.AddSubNodeToolStripMenuItem.Text = "Add &Sub Folder"
        '
        'RenamelNodeToolStripMenuItem
        '
        Me.RenamelNodeToolStripMenuItem.Image = CType(resources.GetObject("RenamelNodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RenamelNodeToolStripMenuItem.Name = "RenamelNodeToolStripMenuItem"
        Me.RenamelNodeToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.RenamelNodeToolStripMenuItem.Text = "&Rename Folder (F2)"
        '
        'DeleteNodeToolStripMenuItem
        '
        Me.DeleteNodeToolStripMenuItem.Image = CType(resources.GetObject("DeleteNodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteNodeToolStripMenuItem.Name = "DeleteNodeToolStripMenuItem"
        Me.DeleteNodeToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.DeleteNodeToolStripMenuItem.Text = "&Delete Folder"
        '
        'ChangeToTopLevelNodeToolStripMenuItem
        '
        Me.ChangeToTopLevelNodeToolStripMenuItem.Image = CType(resources.GetObject("ChangeToTopLevelNodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChangeToTopLevelNodeToolStripMenuItem.Name = "ChangeToTopLevelNodeToolStripMenuItem"
        Me.ChangeToTopLevelNodeToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.ChangeToTopLevelNodeToolStripMenuItem.Text = "Change To &Top Level Folder"
        '
        'RefreshTreeViewToolStripMenuItem
        '
        Me.RefreshTreeViewToolStripMenuItem.Image = CType(resources.GetObject("RefreshTreeViewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RefreshTreeViewToolStripMenuItem.Name = "RefreshTreeViewToolStripMenuItem"
        Me.RefreshTreeViewToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.RefreshTreeViewToolStripMenuItem.Text = "Re&fresh Category Explorer"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(456, 6)
        '
        'SetNodeImageToolStripMenuItem
        '
        Me.SetNodeImageToolStripMenuItem.Image = CType(resources.GetObject("SetNodeImageToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SetNodeImageToolStripMenuItem.Name = "SetNodeImageToolStripMenuItem"
        Me.SetNodeImageToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.SetNodeImageToolStripMenuItem.Text = "Set Folder &Image"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(456, 6)
        '
        'ExpandAllNodesToolStripMenuItem
        '
        Me.ExpandAllNodesToolStripMenuItem.Image = CType(resources.GetObject("ExpandAllNodesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExpandAllNodesToolStripMenuItem.Name = "ExpandAllNodesToolStripMenuItem"
        Me.ExpandAllNodesToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.ExpandAllNodesToolStripMenuItem.Text = "Ex&pand All Folders"
        '
        'ExpandNodeToolStripMenuItem
        '
        Me.ExpandNodeToolStripMenuItem.Image = CType(resources.GetObject("ExpandNodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExpandNodeToolStripMenuItem.Name = "ExpandNodeToolStripMenuItem"
        Me.ExpandNodeToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.ExpandNodeToolStripMenuItem.Text = "E&xpand Selected Folder"
        '
        'ContractNodesToolStripMenuItem
        '
        Me.ContractNodesToolStripMenuItem.Image = CType(resources.GetObject("ContractNodesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ContractNodesToolStripMenuItem.Name = "ContractNodesToolStripMenuItem"
        Me.ContractNodesToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.ContractNodesToolStripMenuItem.Text = "&Collapse All Folders"
        '
        'CollapseSelectedFolderToolStripMenuItem
        '
        Me.CollapseSelectedFolderToolStripMenuItem.Image = CType(resources.GetObject("CollapseSelectedFolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CollapseSelectedFolderToolStripMenuItem.Name = "CollapseSelectedFolderToolStripMenuItem"
        Me.CollapseSelectedFolderToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.CollapseSelectedFolderToolStripMenuItem.Text = "Collapse &Selected Folder"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(456, 6)
        '
        'DownloadFolderContentsToolStripMenuItem
        '
        Me.DownloadFolderContentsToolStripMenuItem.Image = CType(resources.GetObject("DownloadFolderContentsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DownloadFolderContentsToolStripMenuItem.Name = "DownloadFolderContentsToolStripMenuItem"
        Me.DownloadFolderContentsToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.DownloadFolderContentsToolStripMenuItem.Text = "Export Selected Folder && Sub-Folders"
        '
        'ExtractAllToolStripMenuItem
        '
        Me.ExtractAllToolStripMenuItem.Image = CType(resources.GetObject("ExtractAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExtractAllToolStripMenuItem.Name = "ExtractAllToolStripMenuItem"
        Me.ExtractAllToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.ExtractAllToolStripMenuItem.Text = "Export Database - Current Version Only"
        '
        'ExtractAllEverythingToolStripMenuItem
        '
        Me.ExtractAllEverythingToolStripMenuItem.Image = CType(resources.GetObject("ExtractAllEverythingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExtractAllEverythingToolStripMenuItem.Name = "ExtractAllEverythingToolStripMenuItem"
        Me.ExtractAllEverythingToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.ExtractAllEverythingToolStripMenuItem.Text = "Export Database - Current Version With Archives"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(456, 6)
        '
        'CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem
        '
        Me.CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem.Image = CType(resources.GetObject("CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem.Name = "CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem"
        Me.CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.CaptureWebpageAsMHTFromInternetExplorerToolStripMenuItem.Text = "Capture Webpage as MHT from IE (Recommended)"
        '
        'CaptureWebpageAsMHTFromFirefoxToolStripMenuItem
        '
        Me.CaptureWebpageAsMHTFromFirefoxToolStripMenuItem.Image = CType(resources.GetObject("CaptureWebpageAsMHTFromFirefoxToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CaptureWebpageAsMHTFromFirefoxToolStripMenuItem.Name = "CaptureWebpageAsMHTFromFirefoxToolStripMenuItem"
        Me.CaptureWebpageAsMHTFromFirefoxToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.CaptureWebpageAsMHTFromFirefoxToolStripMenuItem.Text = "Capture Webpage as MHT From Firefox"
        '
        'CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem
        '
        Me.CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem.Image = CType(resources.GetObject("CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem.Name = "CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem"
        Me.CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem.Text = "Capture Webpage as MHT from Google Chrome"
        Me.CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(456, 6)
        '
        'AddImagesToDBToolStripMenuItem
        '
        Me.AddImagesToDBToolStripMenuItem.Name = "AddImagesToDBToolStripMenuItem"
        Me.AddImagesToDBToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.AddImagesToDBToolStripMenuItem.Text = "Add Images To DB"
        Me.AddImagesToDBToolStripMenuItem.Visible = False
        '
        'ImportNewVersionsForThisFolderToolStripMenuItem
        '
        Me.ImportNewVersionsForThisFolderToolStripMenuItem.Image = CType(resources.GetObject("ImportNewVersionsForThisFolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportNewVersionsForThisFolderToolStripMenuItem.Name = "ImportNewVersionsForThisFolderToolStripMenuItem"
        Me.ImportNewVersionsForThisFolderToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.ImportNewVersionsForThisFolderToolStripMenuItem.Text = "Import New Versions For This Folder"
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.Image = CType(resources.GetObject("PropertiesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(459, 22)
        Me.PropertiesToolStripMenuItem.Text = "Folder Properties"
        '
        'GridContextMenuStrip
        '
        Me.GridContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridFiles_OpenSelected, Me.GridFiles_ExportSelected, Me.ToolStripSeparator4, Me.GridFiles_SelectAll, Me.ToolStripSeparator9, Me.GridFiles_DeleteSelected, Me.ToolStripSeparator22, Me.GridFiles_ImportNewVersion, Me.ToolStripSeparator23, Me.GridFiles_CheckOutSelected, Me.GridFiles_UndoCheckOut, Me.ToolStripSeparator25, Me.GridFiles_Properties, Me.ChangeOwnershipToolStripMenuItem})
        Me.GridContextMenuStrip.Name = "GridContextMenuStrip"
        Me.GridContextMenuStrip.Size = New System.Drawing.Size(227, 226)
        '
        'GridFiles_OpenSelected
        '
        Me.GridFiles_OpenSelected.Image = CType(resources.GetObject("GridFiles_OpenSelected.Image"), System.Drawing.Image)
        Me.GridFiles_OpenSelected.Name = "GridFiles_OpenSelected"
        Me.GridFiles_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_OpenSelected.Text = "&Open Selected File(s)"
        '
        'GridFiles_ExportSelected
        '
        Me.GridFiles_ExportSelected.Image = CType(resources.GetObject("GridFiles_ExportSelected.Image"), System.Drawing.Image)
        Me.GridFiles_ExportSelected.Name = "GridFiles_ExportSelected"
        Me.GridFiles_ExportSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_ExportSelected.Text = "E&xport Selected File(s)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(223, 6)
        '
        'GridFiles_SelectAll
        '
        Me.GridFiles_SelectAll.Image = CType(resources.GetObject("GridFiles_SelectAll.Image"), System.Drawing.Image)
        Me.GridFiles_SelectAll.Name = "GridFiles_SelectAll"
        Me.GridFiles_SelectAll.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_SelectAll.Text = "Select &All"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(223, 6)
        '
        'GridFiles_DeleteSelected
        '
        Me.GridFiles_DeleteSelected.Image = CType(resources.GetObject("GridFiles_DeleteSelected.Image"), System.Drawing.Image)
        Me.GridFiles_DeleteSelected.Name = "GridFiles_DeleteSelected"
        Me.GridFiles_DeleteSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_DeleteSelected.Text = "Delete Selected File(s)"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(223, 6)
        '
        'GridFiles_ImportNewVersion
        '
        Me.GridFiles_ImportNewVersion.Image = CType(resources.GetObject("GridFiles_ImportNewVersion.Image"), System.Drawing.Image)
        Me.GridFiles_ImportNewVersion.Name = "GridFiles_ImportNewVersion"
        Me.GridFiles_ImportNewVersion.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_ImportNewVersion.Text = "&Import New Version"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(223, 6)
        '
        'GridFiles_CheckOutSelected
        '
        Me.GridFiles_CheckOutSelected.Name = "GridFiles_CheckOutSelected"
        Me.GridFiles_CheckOutSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_CheckOutSelected.Text = "Check Out File(s)"
        Me.GridFiles_CheckOutSelected.Visible = False
        '
        'GridFiles_UndoCheckOut
        '
        Me.GridFiles_UndoCheckOut.Name = "GridFiles_UndoCheckOut"
        Me.GridFiles_UndoCheckOut.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_UndoCheckOut.Text = "&Un-Do Check Out"
        Me.GridFiles_UndoCheckOut.Visible = False
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(223, 6)
        '
        'GridFiles_Properties
        '
        Me.GridFiles_Properties.Image = CType(resources.GetObject("GridFiles_Properties.Image"), System.Drawing.Image)
        Me.GridFiles_Properties.Name = "GridFiles_Properties"
        Me.GridFiles_Properties.Size = New System.Drawing.Size(226, 24)
        Me.GridFiles_Properties.Text = "&Properties"
        Me.GridFiles_Properties.Visible = False
        '
        'ChangeOwnershipToolStripMenuItem
        '
        Me.ChangeOwnershipToolStripMenuItem.Name = "ChangeOwnershipToolStripMenuItem"
        Me.ChangeOwnershipToolStripMenuItem.Size = New System.Drawing.Size(226, 24)
        Me.ChangeOwnershipToolStripMenuItem.Text = "Change &Ownership"
        Me.ChangeOwnershipToolStripMenuItem.Visible = False
        '
        'EmailContextMenuStrip
        '
        Me.EmailContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GridEmail_OpenSelected, Me.ExportSelectedToolStripMenuItem, Me.ToolStripSeparator13, Me.ToolStripMenuItem12, Me.ToolStripSeparator14, Me.GridEmailDeleteSelectedFiles, Me.ToolStripSeparator26, Me.EmailPropertiesAccessToolStripMenuItem})
        Me.EmailContextMenuStrip.Name = "GridContextMenuStrip"
        Me.EmailContextMenuStrip.Size = New System.Drawing.Size(227, 142)
        '
        'GridEmail_OpenSelected
        '
        Me.GridEmail_OpenSelected.Image = CType(resources.GetObject("GridEmail_OpenSelected.Image"), System.Drawing.Image)
        Me.GridEmail_OpenSelected.Name = "GridEmail_OpenSelected"
        Me.GridEmail_OpenSelected.Size = New System.Drawing.Size(226, 24)
        Me.GridEmail_OpenSelected.Text = "&Open Selected File(s)"
        '
        'ExportSelectedToolStripMenuItem
        '
        Me.ExportSelectedToolStripMenuItem.Name = "ExportSelectedToolStripMenuItem"
        Me.ExportSelectedToolStripMenuItem.Size = New System.Drawing.Size(226, 24)
        Me.ExportSelectedToolStripMenuItem.Text = "E&xport Selected"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(223, 6)
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Image = CType(resources.GetObject("ToolStripMenuItem12.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(226, 24)
        Me.ToolStripMenuItem12.Text = "Select &All"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(223, 6)
        '
        'GridEmailDeleteSelectedFiles
        '
        Me.GridEmailDeleteSelectedFiles.Image = CType(resources.GetObject("GridEmailDeleteSelectedFiles.Image"), System.Drawing.Image)
        Me.GridEmailDeleteSelectedFiles.Name = "GridEmailDeleteSelectedFiles"
        Me.GridEmailDeleteSelectedFiles.Size = New System.Drawing.Size(226, 24)
        Me.GridEmailDeleteSelectedFiles.Text = "Delete Selected File(s)"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(223, 6)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
        InitializeComponentPart9()
    End Sub

End Class
