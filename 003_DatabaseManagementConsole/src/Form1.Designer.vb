Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElTab1 = New Draterio.Windows.Forms.v1.EntryLib.ELTab
        Me.ElTabPage1 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.txtUserLoginName = New System.Windows.Forms.TextBox
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.lblEncryptionInstructions = New System.Windows.Forms.Label
        Me.ElGroupBox7 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.btnEncrypt = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnTextcn = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.ElGroupBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.lblServerName = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel4 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel5 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.txtSAPassword = New System.Windows.Forms.TextBox
        Me.txtMasterDBName = New System.Windows.Forms.TextBox
        Me.lblAlreadyExists = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElProgress_Master = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
        Me.btnCreateMasterDB = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElTabPage2 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.elBoxChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.lblDatabaseName = New System.Windows.Forms.Label
        Me.btnDeleteDatabase = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox
        Me.ElGroupBox2 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel7 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel8 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtDocumentDBName = New System.Windows.Forms.TextBox
        Me.txtDBAlias = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel6 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtServerName2 = New System.Windows.Forms.TextBox
        Me.txtSAPassword2 = New System.Windows.Forms.TextBox
        Me.ElProgress_DocumentDB = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
        Me.btnGetExistingDBs = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElButton1 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.lbExistingDocumentDatabases = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.TabDatabaseBackup = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElGroupBox8 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel
        Me.txtBackupLocation = New System.Windows.Forms.TextBox
        Me.ElLabel20 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel16 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel18 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtLogLocation = New System.Windows.Forms.TextBox
        Me.txtDBLocation = New System.Windows.Forms.TextBox
        Me.btnSelectBackupLocation = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElLabel17 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtDBForBackup = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel
        Me.txtDBSize = New System.Windows.Forms.TextBox
        Me.ElLabel19 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.lblBackupNotes = New System.Windows.Forms.Label
        Me.lblBackupProgress = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.btnBackupDB = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.lbDatabasesForBackup = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.btnGetAllDatabases = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElTabPage3 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElGroupBox5 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel9 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel10 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtServerName3 = New System.Windows.Forms.TextBox
        Me.txtSAPassword3 = New System.Windows.Forms.TextBox
        Me.btnGetUsers = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElGroupBox3 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel11 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel12 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel13 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtWindowsLogin = New System.Windows.Forms.TextBox
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.chkAdministrator = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        Me.btnAddUser = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElGroupBox4 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.btnDeleteUser = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSaveUserInfo = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.lbExistingUsers = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.ElTabPage4 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElGroupBox6 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel14 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel15 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtServerName4 = New System.Windows.Forms.TextBox
        Me.txtSAPassword4 = New System.Windows.Forms.TextBox
        Me.btnUserAccess = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSaveDatabaseAccess = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.lbUserDatabaseAccess = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.lbExistingUsers2 = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.tabDeleted = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElGroupBox9 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.llListView1 = New Draterio.Windows.Forms.v1.ListLib.LLListView
        Me.columnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.btnUnCheckAll = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnCheckAll = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnPurge = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.lbDBsToPurge = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.btnDatabasesToPurge = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElModalBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELModalBox(Me.components)
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab1.SuspendLayout()
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElGroupBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox7.SuspendLayout()
        CType(Me.btnEncrypt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnTextcn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.lblServerName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAlreadyExists, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElProgress_Master, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCreateMasterDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage2.SuspendLayout()
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.elBoxChangeOwnership.SuspendLayout()
        CType(Me.btnDeleteDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox2.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.ElLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElProgress_DocumentDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnGetExistingDBs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbExistingDocumentDatabases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabDatabaseBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDatabaseBackup.SuspendLayout()
        CType(Me.ElGroupBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox8.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        CType(Me.ElLabel20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelectBackupLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel10.SuspendLayout()
        CType(Me.ElLabel19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBackupProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBackupDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbDatabasesForBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnGetAllDatabases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage3.SuspendLayout()
        CType(Me.ElGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.ElLabel9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnGetUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox3.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        CType(Me.ElLabel11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAdministrator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox4.SuspendLayout()
        CType(Me.btnDeleteUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveUserInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbExistingUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage4.SuspendLayout()
        CType(Me.ElGroupBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox6.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.ElLabel14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUserAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveDatabaseAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbUserDatabaseAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbExistingUsers2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabDeleted, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDeleted.SuspendLayout()
        CType(Me.ElGroupBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox9.SuspendLayout()
        CType(Me.llListView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUnCheckAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCheckAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPurge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbDBsToPurge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDatabasesToPurge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ElTab1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1361, 678)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElLabel1.Size = New System.Drawing.Size(1361, 49)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 0
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "Database Management Console"
        '
        'ElTab1
        '
        Me.ElTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab1.Location = New System.Drawing.Point(0, 49)
        Me.ElTab1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab1.Name = "ElTab1"
        Me.ElTab1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElTab1.Size = New System.Drawing.Size(1361, 629)
        Me.ElTab1.StyleManager = Me.KStyleManager1
        Me.ElTab1.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElTab1.TabIndex = 1
        Me.ElTab1.TabPages.Add(Me.ElTabPage1)
        Me.ElTab1.TabPages.Add(Me.ElTabPage2)
        Me.ElTab1.TabPages.Add(Me.TabDatabaseBackup)
        Me.ElTab1.TabPages.Add(Me.ElTabPage3)
        Me.ElTab1.TabPages.Add(Me.ElTabPage4)
        Me.ElTab1.TabPages.Add(Me.tabDeleted)
        '
        'ElTabPage1
        '
        Me.ElTabPage1.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage1.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.ElTabPage1.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage1.CaptionTextStyle.Text = "Master Database Management"
        Me.ElTabPage1.Controls.Add(Me.TextBox2)
        Me.ElTabPage1.Controls.Add(Me.TextBox1)
        Me.ElTabPage1.Controls.Add(Me.TableLayoutPanel2)
        Me.ElTabPage1.Controls.Add(Me.lblEncryptionInstructions)
        Me.ElTabPage1.Controls.Add(Me.ElGroupBox7)
        Me.ElTabPage1.Controls.Add(Me.RichTextBox1)
        Me.ElTabPage1.Controls.Add(Me.ElGroupBox1)
        Me.ElTabPage1.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage1.Name = "ElTabPage1"
        Me.ElTabPage1.Size = New System.Drawing.Size(1359, 602)
        Me.ElTabPage1.StyleManager = Me.KStyleManager1
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(980, 554)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(132, 22)
        Me.TextBox2.TabIndex = 18
        Me.TextBox2.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(831, 554)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(132, 22)
        Me.TextBox1.TabIndex = 17
        Me.TextBox1.Visible = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 57.93103!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.06897!))
        Me.TableLayoutPanel2.Controls.Add(Me.txtUserLoginName, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(25, 560)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(488, 34)
        Me.TableLayoutPanel2.TabIndex = 16
        '
        'txtUserLoginName
        '
        Me.txtUserLoginName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtUserLoginName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtUserLoginName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserLoginName.Location = New System.Drawing.Point(282, 0)
        Me.txtUserLoginName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtUserLoginName.Multiline = True
        Me.txtUserLoginName.Name = "txtUserLoginName"
        Me.txtUserLoginName.Size = New System.Drawing.Size(206, 34)
        Me.txtUserLoginName.TabIndex = 0
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElLabel2.Size = New System.Drawing.Size(282, 34)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 1
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Currently Logged In As"
        '
        'lblEncryptionInstructions
        '
        Me.lblEncryptionInstructions.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEncryptionInstructions.Location = New System.Drawing.Point(832, 441)
        Me.lblEncryptionInstructions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEncryptionInstructions.Name = "lblEncryptionInstructions"
        Me.lblEncryptionInstructions.Size = New System.Drawing.Size(421, 23)
        Me.lblEncryptionInstructions.TabIndex = 10
        Me.lblEncryptionInstructions.Text = "Server Name And SA Password Is Necessary"
        '
        'ElGroupBox7
        '
        Me.ElGroupBox7.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox7.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElGroupBox7.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox7.CaptionStyle.Size = New System.Drawing.Size(250, 24)
        Me.ElGroupBox7.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox7.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox7.CaptionStyle.TextStyle.Text = "Create Encrypted Key"
        Me.ElGroupBox7.Controls.Add(Me.btnEncrypt)
        Me.ElGroupBox7.Controls.Add(Me.btnTextcn)
        Me.ElGroupBox7.Location = New System.Drawing.Point(833, 345)
        Me.ElGroupBox7.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox7.Name = "ElGroupBox7"
        Me.ElGroupBox7.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElGroupBox7.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox7.Size = New System.Drawing.Size(487, 82)
        Me.ElGroupBox7.StyleManager = Me.KStyleManager1
        Me.ElGroupBox7.TabIndex = 9
        '
        'btnEncrypt
        '
        Me.btnEncrypt.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncrypt.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncrypt.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncrypt.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncrypt.Enabled = False
        Me.btnEncrypt.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEncrypt.Location = New System.Drawing.Point(303, 39)
        Me.btnEncrypt.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEncrypt.Name = "btnEncrypt"
        Me.btnEncrypt.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.btnEncrypt.Size = New System.Drawing.Size(173, 28)
        Me.btnEncrypt.StyleManager = Me.KStyleManager1
        Me.btnEncrypt.TabIndex = 12
        Me.btnEncrypt.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnEncrypt.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnEncrypt.TextStyle.Text = "Encrypt && Save"
        '
        'btnTextcn
        '
        Me.btnTextcn.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnTextcn.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnTextcn.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnTextcn.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnTextcn.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTextcn.Location = New System.Drawing.Point(9, 39)
        Me.btnTextcn.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTextcn.Name = "btnTextcn"
        Me.btnTextcn.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.btnTextcn.Size = New System.Drawing.Size(259, 28)
        Me.btnTextcn.StyleManager = Me.KStyleManager1
        Me.btnTextcn.TabIndex = 11
        Me.btnTextcn.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnTextcn.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnTextcn.TextStyle.Text = "Test Connection String"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Location = New System.Drawing.Point(25, 22)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(761, 530)
        Me.RichTextBox1.TabIndex = 6
        Me.RichTextBox1.Text = ""
        '
        'ElGroupBox1
        '
        Me.ElGroupBox1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElGroupBox1.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElGroupBox1.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox1.CaptionStyle.Size = New System.Drawing.Size(250, 24)
        Me.ElGroupBox1.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox1.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox1.CaptionStyle.TextStyle.Text = "Master Database Settings"
        Me.ElGroupBox1.Controls.Add(Me.TableLayoutPanel3)
        Me.ElGroupBox1.Controls.Add(Me.lblAlreadyExists)
        Me.ElGroupBox1.Controls.Add(Me.ElProgress_Master)
        Me.ElGroupBox1.Controls.Add(Me.btnCreateMasterDB)
        Me.ElGroupBox1.Location = New System.Drawing.Point(833, 22)
        Me.ElGroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox1.Name = "ElGroupBox1"
        Me.ElGroupBox1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElGroupBox1.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox1.Size = New System.Drawing.Size(487, 308)
        Me.ElGroupBox1.StyleManager = Me.KStyleManager1
        Me.ElGroupBox1.TabIndex = 4
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.14286!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.85714!))
        Me.TableLayoutPanel3.Controls.Add(Me.lblServerName, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ElLabel4, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.ElLabel5, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtServerName, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtSAPassword, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtMasterDBName, 1, 2)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(8, 37)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(467, 105)
        Me.TableLayoutPanel3.TabIndex = 9
        '
        'lblServerName
        '
        Me.lblServerName.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblServerName.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblServerName.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblServerName.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblServerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblServerName.Location = New System.Drawing.Point(0, 0)
        Me.lblServerName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.lblServerName.Size = New System.Drawing.Size(294, 34)
        Me.lblServerName.StyleManager = Me.KStyleManager1
        Me.lblServerName.TabIndex = 0
        Me.lblServerName.TabStop = False
        Me.lblServerName.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lblServerName.TextStyle.Text = "Server Name"
        '
        'ElLabel4
        '
        Me.ElLabel4.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel4.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel4.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel4.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel4.Location = New System.Drawing.Point(0, 34)
        Me.ElLabel4.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel4.Name = "ElLabel4"
        Me.ElLabel4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElLabel4.Size = New System.Drawing.Size(294, 34)
        Me.ElLabel4.StyleManager = Me.KStyleManager1
        Me.ElLabel4.TabIndex = 1
        Me.ElLabel4.TabStop = False
        Me.ElLabel4.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel4.TextStyle.Text = "SA Password"
        '
        'ElLabel5
        '
        Me.ElLabel5.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel5.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel5.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel5.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel5.Location = New System.Drawing.Point(0, 68)
        Me.ElLabel5.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel5.Name = "ElLabel5"
        Me.ElLabel5.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElLabel5.Size = New System.Drawing.Size(294, 37)
        Me.ElLabel5.StyleManager = Me.KStyleManager1
        Me.ElLabel5.TabIndex = 2
        Me.ElLabel5.TabStop = False
        Me.ElLabel5.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel5.TextStyle.Text = "Connections Database Name"
        '
        'txtServerName
        '
        Me.txtServerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtServerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtServerName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerName.Location = New System.Drawing.Point(294, 0)
        Me.txtServerName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtServerName.Multiline = True
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(173, 34)
        Me.txtServerName.TabIndex = 4
        '
        'txtSAPassword
        '
        Me.txtSAPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSAPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSAPassword.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPassword.Location = New System.Drawing.Point(294, 34)
        Me.txtSAPassword.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSAPassword.Multiline = False
        Me.txtSAPassword.Name = "txtSAPassword"
        Me.txtSAPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSAPassword.Size = New System.Drawing.Size(173, 34)
        Me.txtSAPassword.TabIndex = 5
        '
        'txtMasterDBName
        '
        Me.txtMasterDBName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMasterDBName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMasterDBName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMasterDBName.Location = New System.Drawing.Point(294, 68)
        Me.txtMasterDBName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMasterDBName.Multiline = True
        Me.txtMasterDBName.Name = "txtMasterDBName"
        Me.txtMasterDBName.ReadOnly = True
        Me.txtMasterDBName.Size = New System.Drawing.Size(173, 37)
        Me.txtMasterDBName.TabIndex = 6
        Me.txtMasterDBName.Text = "MDDConnections"
        '
        'lblAlreadyExists
        '
        Me.lblAlreadyExists.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblAlreadyExists.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblAlreadyExists.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblAlreadyExists.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.lblAlreadyExists.Location = New System.Drawing.Point(9, 262)
        Me.lblAlreadyExists.Margin = New System.Windows.Forms.Padding(4)
        Me.lblAlreadyExists.Name = "lblAlreadyExists"
        Me.lblAlreadyExists.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.lblAlreadyExists.Size = New System.Drawing.Size(468, 28)
        Me.lblAlreadyExists.StyleManager = Me.KStyleManager1
        Me.lblAlreadyExists.TabIndex = 7
        Me.lblAlreadyExists.TabStop = False
        Me.lblAlreadyExists.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lblAlreadyExists.TextStyle.Text = "Master Connections Database Already Exists"
        Me.lblAlreadyExists.Visible = False
        '
        'ElProgress_Master
        '
        Me.ElProgress_Master.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElProgress_Master.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElProgress_Master.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElProgress_Master.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElProgress_Master.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.ElProgress_Master.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ElProgress_Master.Location = New System.Drawing.Point(8, 220)
        Me.ElProgress_Master.Margin = New System.Windows.Forms.Padding(4)
        Me.ElProgress_Master.Name = "ElProgress_Master"
        Me.ElProgress_Master.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElProgress_Master.Size = New System.Drawing.Size(468, 28)
        Me.ElProgress_Master.StyleManager = Me.KStyleManager1
        Me.ElProgress_Master.TabIndex = 7
        '
        'btnCreateMasterDB
        '
        Me.btnCreateMasterDB.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateMasterDB.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateMasterDB.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateMasterDB.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateMasterDB.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreateMasterDB.Location = New System.Drawing.Point(215, 155)
        Me.btnCreateMasterDB.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCreateMasterDB.Name = "btnCreateMasterDB"
        Me.btnCreateMasterDB.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.btnCreateMasterDB.Size = New System.Drawing.Size(263, 28)
        Me.btnCreateMasterDB.StyleManager = Me.KStyleManager1
        Me.btnCreateMasterDB.TabIndex = 3
        Me.btnCreateMasterDB.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnCreateMasterDB.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnCreateMasterDB.TextStyle.Text = "Create Master Database"
        '
        'ElTabPage2
        '
        Me.ElTabPage2.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage2.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage2.CaptionTextStyle.Text = "Document Database Management"
        Me.ElTabPage2.Controls.Add(Me.elBoxChangeOwnership)
        Me.ElTabPage2.Controls.Add(Me.RichTextBox2)
        Me.ElTabPage2.Controls.Add(Me.ElGroupBox2)
        Me.ElTabPage2.Controls.Add(Me.lbExistingDocumentDatabases)
        Me.ElTabPage2.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage2.Name = "ElTabPage2"
        Me.ElTabPage2.Size = New System.Drawing.Size(1359, 602)
        Me.ElTabPage2.StyleManager = Me.KStyleManager1
        '
        'elBoxChangeOwnership
        '
        Me.elBoxChangeOwnership.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
End Class
