Imports Draterio.Windows.Forms.v1.Common
Imports Draterio.Windows.Forms.v1.EntryLib
Partial Class FileProperties
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileProperties))
        Dim ELListBoxSelectionStyles1 As Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.ElModalBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELModalBox(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElRichPanel3 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel()
        Me.txtDescription = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.ElLabel8 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.ElLabel4 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFileSize = New System.Windows.Forms.TextBox()
        Me.ElLabel5 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtDateUploaded = New System.Windows.Forms.TextBox()
        Me.ElLabel6 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFileDate = New System.Windows.Forms.TextBox()
        Me.ElLabel7 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnSave = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFileOwnerName = New System.Windows.Forms.TextBox()
        Me.ElLabel9 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.ElTab1 = New Draterio.Windows.Forms.v1.EntryLib.ELTab()
        Me.ElTabPage1 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.ElTabPage3 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.elBoxChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox()
        Me.chkPublic = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.ElProgress1 = New Draterio.Windows.Forms.v1.EntryLib.ELProgress()
        Me.chkIncludeArchiveFiles = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.cboUsers = New Draterio.Windows.Forms.v1.EntryLib.ELComboBox()
        Me.btnChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.ElTabPage2 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClosePermissions = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnSavePermissions = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.groupboxPermissions = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox()
        Me.btnDeleteUser = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnAddUsers = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.dgvUsers = New Draterio.Windows.Forms.v1.EntryLib.ELDataGridView()
        Me.id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.User_Or_Group = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.canRead = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.canDelete = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.canCheckInOut = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.ElRichPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel3.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel12.SuspendLayout()
        CType(Me.ElLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel7.SuspendLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.ElLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel9.SuspendLayout()
        CType(Me.ElLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel10.SuspendLayout()
        CType(Me.ElLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel11.SuspendLayout()
        CType(Me.ElLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel13.SuspendLayout()
        CType(Me.ElLabel9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab1.SuspendLayout()
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage1.SuspendLayout()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage3.SuspendLayout()
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.elBoxChangeOwnership.SuspendLayout()
        CType(Me.chkPublic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIncludeArchiveFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage2.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.btnClosePermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSavePermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupboxPermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupboxPermissions.SuspendLayout()
        CType(Me.btnDeleteUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'ElModalBox1
        '
        Me.ElModalBox1.CloseOnClick = False
        Me.ElModalBox1.StyleManager = Me.KStyleManager1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel13, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(669, 472)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElLabel1, 2)
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel1.Size = New System.Drawing.Size(669, 49)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 1
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "File Properties"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ElRichPanel3, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel7, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel8, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel9, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel10, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel11, 1, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 49)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 6
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(669, 395)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'ElRichPanel3
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.ElRichPanel3, 3)
        Me.ElRichPanel3.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElRichPanel3.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel3.Controls.Add(Me.txtDescription)
        Me.ElRichPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel3.Expanded = True
        Me.ElRichPanel3.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.ElRichPanel3.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.ElRichPanel3.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel3.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel3.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel3.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel3.FooterStyle.TextStyle.Text = "Footer of ElRichPanel3"
        Me.ElRichPanel3.FooterStyle.Visible = False
        Me.ElRichPanel3.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel3.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel3.HeaderStyle.Height = 24
        Me.ElRichPanel3.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel3.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel3.HeaderStyle.TextStyle.Text = "Description"
        Me.ElRichPanel3.Location = New System.Drawing.Point(0, 112)
        Me.ElRichPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel3.Name = "ElRichPanel3"
        Me.ElRichPanel3.Padding = New System.Windows.Forms.Padding(1, 25, 1, 1)
        Me.TableLayoutPanel2.SetRowSpan(Me.ElRichPanel3, 2)
        Me.ElRichPanel3.Size = New System.Drawing.Size(669, 283)
        Me.ElRichPanel3.StyleManager = Me.KStyleManager1
        Me.ElRichPanel3.TabIndex = 13
        '
        'txtDescription
        '
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(1, 25)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(667, 257)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = ""
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.26087!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.73913!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel12, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.ForeColor = System.Drawing.Color.Black
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 84)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(334, 28)
        Me.TableLayoutPanel3.TabIndex = 18
        '
        'TableLayoutPanel12
        '
        Me.TableLayoutPanel12.ColumnCount = 2
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel12.Controls.Add(Me.txtVersion, 1, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.ElLabel8, 0, 0)
        Me.TableLayoutPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel12.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel12.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        Me.TableLayoutPanel12.RowCount = 1
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel12.Size = New System.Drawing.Size(111, 28)
        Me.TableLayoutPanel12.TabIndex = 0
        '
        'txtVersion
        '
        Me.txtVersion.BackColor = System.Drawing.Color.White
        Me.txtVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtVersion.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersion.ForeColor = System.Drawing.Color.Black
        Me.txtVersion.Location = New System.Drawing.Point(55, 0)
        Me.txtVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.txtVersion.Multiline = True
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(56, 28)
        Me.txtVersion.TabIndex = 0
        Me.txtVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ElLabel8
        '
        Me.ElLabel8.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel8.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel8.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel8.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel8.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel8.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel8.Name = "ElLabel8"
        Me.ElLabel8.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel8.Size = New System.Drawing.Size(55, 28)
        Me.ElLabel8.StyleManager = Me.KStyleManager1
        Me.ElLabel8.TabIndex = 1
        Me.ElLabel8.TabStop = False
        Me.ElLabel8.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel8.TextStyle.Text = "Ver."
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel2.SetColumnSpan(Me.TableLayoutPanel7, 2)
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 21.82362!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 78.17638!))
        Me.TableLayoutPanel7.Controls.Add(Me.ElLabel3, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.txtTitle, 1, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(669, 28)
        Me.TableLayoutPanel7.TabIndex = 19
        '
        'ElLabel3
        '
        Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel3.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel3.Name = "ElLabel3"
        Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel3.Size = New System.Drawing.Size(146, 28)
        Me.ElLabel3.StyleManager = Me.KStyleManager1
        Me.ElLabel3.TabIndex = 0
        Me.ElLabel3.TabStop = False
        Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel3.TextStyle.Text = "Title"
        '
        'txtTitle
        '
        Me.txtTitle.BackColor = System.Drawing.Color.White
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTitle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.ForeColor = System.Drawing.Color.Black
        Me.txtTitle.Location = New System.Drawing.Point(146, 0)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTitle.Multiline = True
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(523, 28)
        Me.txtTitle.TabIndex = 1
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.01197!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.98803!))
        Me.TableLayoutPanel8.Controls.Add(Me.txtFileName, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.ElLabel4, 0, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(0, 28)
        Me.TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(334, 28)
        Me.TableLayoutPanel8.TabIndex = 20
        '
        'txtFileName
        '
        Me.txtFileName.BackColor = System.Drawing.Color.White
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileName.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.Color.Black
        Me.txtFileName.Location = New System.Drawing.Point(146, 0)
        Me.txtFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileName.Multiline = True
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(188, 28)
        Me.txtFileName.TabIndex = 0
        '
        'ElLabel4
        '
        Me.ElLabel4.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel4.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel4.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel4.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel4.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel4.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel4.Name = "ElLabel4"
        Me.ElLabel4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel4.Size = New System.Drawing.Size(146, 28)
        Me.ElLabel4.StyleManager = Me.KStyleManager1
        Me.ElLabel4.TabIndex = 1
        Me.ElLabel4.TabStop = False
        Me.ElLabel4.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel4.TextStyle.Text = "File Name"
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 2
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.txtFileSize, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.ElLabel5, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(334, 28)
        Me.TableLayoutPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 1
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(335, 28)
        Me.TableLayoutPanel9.TabIndex = 21
        '
        'txtFileSize
        '
        Me.txtFileSize.BackColor = System.Drawing.Color.White
        Me.txtFileSize.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileSize.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileSize.ForeColor = System.Drawing.Color.Black
        Me.txtFileSize.Location = New System.Drawing.Point(120, 0)
        Me.txtFileSize.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileSize.Multiline = True
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.Size = New System.Drawing.Size(215, 28)
        Me.txtFileSize.TabIndex = 0
        '
        'ElLabel5
        '
        Me.ElLabel5.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel5.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel5.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel5.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel5.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel5.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel5.Name = "ElLabel5"
        Me.ElLabel5.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel5.Size = New System.Drawing.Size(120, 28)
        Me.ElLabel5.StyleManager = Me.KStyleManager1
        Me.ElLabel5.TabIndex = 1
        Me.ElLabel5.TabStop = False
        Me.ElLabel5.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel5.TextStyle.Text = "File Size"
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 2
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 43.41317!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 56.58683!))
        Me.TableLayoutPanel10.Controls.Add(Me.txtDateUploaded, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.ElLabel6, 0, 0)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(0, 56)
        Me.TableLayoutPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 1
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(334, 28)
        Me.TableLayoutPanel10.TabIndex = 22
        '
        'txtDateUploaded
        '
        Me.txtDateUploaded.BackColor = System.Drawing.Color.White
        Me.txtDateUploaded.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDateUploaded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDateUploaded.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateUploaded.ForeColor = System.Drawing.Color.Black
        Me.txtDateUploaded.Location = New System.Drawing.Point(144, 0)
        Me.txtDateUploaded.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDateUploaded.Multiline = True
        Me.txtDateUploaded.Name = "txtDateUploaded"
        Me.txtDateUploaded.Size = New System.Drawing.Size(190, 28)
        Me.txtDateUploaded.TabIndex = 0
        '
        'ElLabel6
        '
        Me.ElLabel6.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel6.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel6.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel6.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel6.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel6.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel6.Name = "ElLabel6"
        Me.ElLabel6.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel6.Size = New System.Drawing.Size(144, 28)
        Me.ElLabel6.StyleManager = Me.KStyleManager1
        Me.ElLabel6.TabIndex = 1
        Me.ElLabel6.TabStop = False
        Me.ElLabel6.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel6.TextStyle.Text = "Date Uploaded"
        '
        'TableLayoutPanel11
        '
        Me.TableLayoutPanel11.ColumnCount = 2
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel11.Controls.Add(Me.txtFileDate, 1, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.ElLabel7, 0, 0)
        Me.TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(334, 56)
        Me.TableLayoutPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 1
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(335, 28)
        Me.TableLayoutPanel11.TabIndex = 23
        '
        'txtFileDate
        '
        Me.txtFileDate.BackColor = System.Drawing.Color.White
        Me.txtFileDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileDate.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileDate.ForeColor = System.Drawing.Color.Black
        Me.txtFileDate.Location = New System.Drawing.Point(120, 0)
        Me.txtFileDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileDate.Multiline = True
        Me.txtFileDate.Name = "txtFileDate"
        Me.txtFileDate.Size = New System.Drawing.Size(215, 28)
        Me.txtFileDate.TabIndex = 0
        '
        'ElLabel7
        '
        Me.ElLabel7.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel7.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel7.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel7.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel7.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel7.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel7.Name = "ElLabel7"
        Me.ElLabel7.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel7.Size = New System.Drawing.Size(120, 28)
        Me.ElLabel7.StyleManager = Me.KStyleManager1
        Me.ElLabel7.TabIndex = 1
        Me.ElLabel7.TabStop = False
        Me.ElLabel7.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel7.TextStyle.Text = "File Date"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.btnClose, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btnSave, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(334, 444)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(335, 28)
        Me.TableLayoutPanel4.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Location = New System.Drawing.Point(175, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnClose.Size = New System.Drawing.Size(160, 28)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 0
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose.TextStyle.Text = "&Close"
        '
        'btnSave
        '
        Me.btnSave.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSave.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSave.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSave.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSave.Location = New System.Drawing.Point(15, 0)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnSave.Size = New System.Drawing.Size(160, 28)
        Me.btnSave.StyleManager = Me.KStyleManager1
        Me.btnSave.TabIndex = 1
        Me.btnSave.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSave.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSave.TextStyle.Text = "&Save"
        '
        'TableLayoutPanel13
        '
        Me.TableLayoutPanel13.ColumnCount = 2
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.83895!))
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.16105!))
        Me.TableLayoutPanel13.Controls.Add(Me.txtFileOwnerName, 1, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.ElLabel9, 0, 0)
        Me.TableLayoutPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel13.Location = New System.Drawing.Point(0, 444)
        Me.TableLayoutPanel13.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        Me.TableLayoutPanel13.RowCount = 1
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel13.Size = New System.Drawing.Size(334, 28)
        Me.TableLayoutPanel13.TabIndex = 4
        '
        'txtFileOwnerName
        '
        Me.txtFileOwnerName.BackColor = System.Drawing.Color.White
        Me.txtFileOwnerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileOwnerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileOwnerName.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileOwnerName.ForeColor = System.Drawing.Color.Black
        Me.txtFileOwnerName.Location = New System.Drawing.Point(96, 0)
        Me.txtFileOwnerName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileOwnerName.Multiline = True
        Me.txtFileOwnerName.Name = "txtFileOwnerName"
        Me.txtFileOwnerName.Size = New System.Drawing.Size(238, 28)
        Me.txtFileOwnerName.TabIndex = 0
        '
        'ElLabel9
        '
        Me.ElLabel9.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel9.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel9.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel9.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel9.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel9.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel9.Name = "ElLabel9"
        Me.ElLabel9.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel9.Size = New System.Drawing.Size(96, 28)
        Me.ElLabel9.StyleManager = Me.KStyleManager1
        Me.ElLabel9.TabIndex = 1
        Me.ElLabel9.TabStop = False
        Me.ElLabel9.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel9.TextStyle.Text = "Owner"
        '
        'ElTab1
        '
        Me.ElTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab1.Location = New System.Drawing.Point(0, 0)
        Me.ElTab1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab1.Name = "ElTab1"
        Me.ElTab1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElTab1.Size = New System.Drawing.Size(671, 499)
        Me.ElTab1.StyleManager = Me.KStyleManager1
        Me.ElTab1.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElTab1.TabIndex = 1
        Me.ElTab1.TabPages.Add(Me.ElTabPage1)
        Me.ElTab1.TabPages.Add(Me.ElTabPage3)
        Me.ElTab1.TabPages.Add(Me.ElTabPage2)
        '
        'ElTabPage1
        '
        Me.ElTabPage1.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage1.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage1.CaptionTextStyle.Text = "Properties"
        Me.ElTabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.ElTabPage1.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage1.Name = "ElTabPage1"
        Me.ElTabPage1.Size = New System.Drawing.Size(669, 472)
        Me.ElTabPage1.StyleManager = Me.KStyleManager1
        '
        'ElTabPage3
        '
        Me.ElTabPage3.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage3.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage3.CaptionTextStyle.Text = "Change Ownership"
        Me.ElTabPage3.Controls.Add(Me.elBoxChangeOwnership)
        Me.ElTabPage3.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage3.Name = "ElTabPage3"
        Me.ElTabPage3.Size = New System.Drawing.Size(669, 472)
        Me.ElTabPage3.StyleManager = Me.KStyleManager1
        '
        'elBoxChangeOwnership
        '
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.CaptionStyle.Align = System.Drawing.ContentAlignment.BottomLeft
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.elBoxChangeOwnership.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.elBoxChangeOwnership.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.elBoxChangeOwnership.CaptionStyle.Size = New System.Drawing.Size(250, 24)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Text = "Ownership Assignment"
        Me.elBoxChangeOwnership.Controls.Add(Me.chkPublic)
        Me.elBoxChangeOwnership.Controls.Add(Me.ElProgress1)
        Me.elBoxChangeOwnership.Controls.Add(Me.chkIncludeArchiveFiles)
        Me.elBoxChangeOwnership.Controls.Add(Me.cboUsers)
        Me.elBoxChangeOwnership.Controls.Add(Me.btnChangeOwnership)
        Me.elBoxChangeOwnership.Dock = System.Windows.Forms.DockStyle.Fill
        Me.elBoxChangeOwnership.Location = New System.Drawing.Point(0, 0)
        Me.elBoxChangeOwnership.Margin = New System.Windows.Forms.Padding(0)
        Me.elBoxChangeOwnership.Name = "elBoxChangeOwnership"
        Me.elBoxChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.elBoxChangeOwnership.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.elBoxChangeOwnership.Size = New System.Drawing.Size(669, 472)
        Me.elBoxChangeOwnership.StyleManager = Me.KStyleManager1
        Me.elBoxChangeOwnership.TabIndex = 11
        '
        'chkPublic
        '
        Me.chkPublic.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkPublic.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkPublic.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkPublic.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkPublic.Location = New System.Drawing.Point(28, 126)
        Me.chkPublic.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPublic.Name = "chkPublic"
        Me.chkPublic.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.chkPublic.Size = New System.Drawing.Size(360, 28)
        Me.chkPublic.StyleManager = Me.KStyleManager1
        Me.chkPublic.TabIndex = 22
        Me.chkPublic.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkPublic.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkPublic.TextStyle.Text = "Make Public"
        Me.chkPublic.Value = False
        '
        'ElProgress1
        '
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElProgress1.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.ElProgress1.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ElProgress1.Location = New System.Drawing.Point(28, 410)
        Me.ElProgress1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElProgress1.Name = "ElProgress1"
        Me.ElProgress1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElProgress1.Size = New System.Drawing.Size(360, 28)
        Me.ElProgress1.StyleManager = Me.KStyleManager1
        Me.ElProgress1.TabIndex = 19
        '
        'chkIncludeArchiveFiles
        '
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.chkIncludeArchiveFiles.Location = New System.Drawing.Point(28, 90)
        Me.chkIncludeArchiveFiles.Margin = New System.Windows.Forms.Padding(4)
        Me.chkIncludeArchiveFiles.Name = "chkIncludeArchiveFiles"
        Me.chkIncludeArchiveFiles.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.chkIncludeArchiveFiles.Size = New System.Drawing.Size(360, 28)
        Me.chkIncludeArchiveFiles.StyleManager = Me.KStyleManager1
        Me.chkIncludeArchiveFiles.TabIndex = 17
        Me.chkIncludeArchiveFiles.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkIncludeArchiveFiles.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkIncludeArchiveFiles.TextStyle.Text = "Including Archived Files"
        Me.chkIncludeArchiveFiles.Value = False
        '
        'cboUsers
        '
        Me.cboUsers.ButtonStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.ButtonStyle.Name = ""
        Me.cboUsers.ButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.ButtonStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.ButtonStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.cboUsers.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.cboUsers.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.CaptionStyle.TextStyle.Text = "Users"
        Me.cboUsers.CheckedDisplaySeparator = Global.Microsoft.VisualBasic.ChrW(44)
        Me.cboUsers.DropDownBackgroundOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.DropDownBackgroundStyle.GradientAngle = 45.0!
        Me.cboUsers.DropDownDescriptionFont = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.DropDownItemOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.EdgeRadius = 4
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.cboUsers.DropDownItemSelectionStyle = ELListBoxSelectionStyles1
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.cboUsers.EditBoxStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUsers.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUsers.EditBoxStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.Location = New System.Drawing.Point(28, 48)
        Me.cboUsers.Margin = New System.Windows.Forms.Padding(4)
        Me.cboUsers.Name = "cboUsers"
        Me.cboUsers.Size = New System.Drawing.Size(360, 32)
        Me.cboUsers.StyleManager = Me.KStyleManager1
        Me.cboUsers.TabIndex = 15
        '
        'btnChangeOwnership
        '
        Me.btnChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnChangeOwnership.Location = New System.Drawing.Point(487, 410)
        Me.btnChangeOwnership.Margin = New System.Windows.Forms.Padding(4)
        Me.btnChangeOwnership.Name = "btnChangeOwnership"
        Me.btnChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnChangeOwnership.Size = New System.Drawing.Size(159, 28)
        Me.btnChangeOwnership.StyleManager = Me.KStyleManager1
        Me.btnChangeOwnership.TabIndex = 13
        Me.btnChangeOwnership.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnChangeOwnership.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnChangeOwnership.TextStyle.Text = "&Confirm Change"
        '
        'ElTabPage2
        '
        Me.ElTabPage2.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage2.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage2.CaptionTextStyle.Text = "Permissions"
        Me.ElTabPage2.Controls.Add(Me.TableLayoutPanel5)
        Me.ElTabPage2.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage2.Name = "ElTabPage2"
        Me.ElTabPage2.Size = New System.Drawing.Size(669, 472)
        Me.ElTabPage2.StyleManager = Me.KStyleManager1
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.42368!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.57632!))
        Me.TableLayoutPanel5.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel6, 1, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.groupboxPermissions, 0, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 4
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(669, 472)
        Me.TableLayoutPanel5.TabIndex = 1
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.TableLayoutPanel5.SetColumnSpan(Me.ElLabel2, 2)
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel2.Size = New System.Drawing.Size(669, 49)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 2
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "File Properties"
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel6.ColumnCount = 3
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.btnClosePermissions, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnSavePermissions, 1, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(230, 438)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(439, 34)
        Me.TableLayoutPanel6.TabIndex = 4
        '
        'btnClosePermissions
        '
        Me.btnClosePermissions.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClosePermissions.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClosePermissions.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClosePermissions.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnClosePermissions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClosePermissions.Location = New System.Drawing.Point(279, 0)
        Me.btnClosePermissions.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClosePermissions.Name = "btnClosePermissions"
        Me.btnClosePermissions.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnClosePermissions.Size = New System.Drawing.Size(160, 34)
        Me.btnClosePermissions.StyleManager = Me.KStyleManager1
        Me.btnClosePermissions.TabIndex = 0
        Me.btnClosePermissions.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClosePermissions.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClosePermissions.TextStyle.Text = "&Close"
        '
        'btnSavePermissions
        '
        Me.btnSavePermissions.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSavePermissions.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSavePermissions.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSavePermissions.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnSavePermissions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSavePermissions.Location = New System.Drawing.Point(119, 0)
        Me.btnSavePermissions.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSavePermissions.Name = "btnSavePermissions"
        Me.btnSavePermissions.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnSavePermissions.Size = New System.Drawing.Size(160, 34)
        Me.btnSavePermissions.StyleManager = Me.KStyleManager1
        Me.btnSavePermissions.TabIndex = 1
        Me.btnSavePermissions.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSavePermissions.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSavePermissions.TextStyle.Text = "&Save"
        '
        'groupboxPermissions
        '
        Me.groupboxPermissions.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.CaptionStyle.Align = System.Drawing.ContentAlignment.BottomLeft
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.groupboxPermissions.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.groupboxPermissions.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.groupboxPermissions.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.groupboxPermissions.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.groupboxPermissions.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.groupboxPermissions.CaptionStyle.TextStyle.Text = "Permissions"
        Me.TableLayoutPanel5.SetColumnSpan(Me.groupboxPermissions, 2)
        Me.groupboxPermissions.Controls.Add(Me.btnDeleteUser)
        Me.groupboxPermissions.Controls.Add(Me.btnAddUsers)
        Me.groupboxPermissions.Controls.Add(Me.dgvUsers)
        Me.groupboxPermissions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupboxPermissions.Location = New System.Drawing.Point(0, 49)
        Me.groupboxPermissions.Margin = New System.Windows.Forms.Padding(0)
        Me.groupboxPermissions.Name = "groupboxPermissions"
        Me.groupboxPermissions.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.groupboxPermissions.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.TableLayoutPanel5.SetRowSpan(Me.groupboxPermissions, 2)
        Me.groupboxPermissions.Size = New System.Drawing.Size(669, 389)
        Me.groupboxPermissions.StyleManager = Me.KStyleManager1
        Me.groupboxPermissions.TabIndex = 5
        '
        'btnDeleteUser
        '
        Me.btnDeleteUser.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnDeleteUser.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnDeleteUser.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnDeleteUser.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnDeleteUser.Location = New System.Drawing.Point(511, 37)
        Me.btnDeleteUser.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDeleteUser.Name = "btnDeleteUser"
        Me.btnDeleteUser.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnDeleteUser.Size = New System.Drawing.Size(135, 28)
        Me.btnDeleteUser.StyleManager = Me.KStyleManager1
        Me.btnDeleteUser.TabIndex = 7
        Me.btnDeleteUser.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnDeleteUser.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteUser.TextStyle.Text = "&Delete"
        '
        'btnAddUsers
        '
        Me.btnAddUsers.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnAddUsers.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnAddUsers.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnAddUsers.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Normal
        Me.btnAddUsers.Location = New System.Drawing.Point(343, 37)
        Me.btnAddUsers.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAddUsers.Name = "btnAddUsers"
        Me.btnAddUsers.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnAddUsers.Size = New System.Drawing.Size(145, 28)
        Me.btnAddUsers.StyleManager = Me.KStyleManager1
        Me.btnAddUsers.TabIndex = 6
        Me.btnAddUsers.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnAddUsers.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnAddUsers.TextStyle.Text = "&Add User"
        '
        'dgvUsers
        '
        Me.dgvUsers.AllowUserToAddRows = False
        Me.dgvUsers.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.dgvUsers.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.dgvUsers.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUsers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvUsers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUsers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.id, Me.User_Or_Group, Me.canRead, Me.canDelete, Me.canCheckInOut})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvUsers.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvUsers.GridColor = System.Drawing.Color.LightGray
        Me.dgvUsers.Location = New System.Drawing.Point(19, 73)
        Me.dgvUsers.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvUsers.Name = "dgvUsers"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUsers.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        Me.dgvUsers.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvUsers.Size = New System.Drawing.Size(627, 302)
        Me.dgvUsers.StyleManager = Me.KStyleManager1
        Me.dgvUsers.TabIndex = 1
        '
        'id
        '
        Me.id.HeaderText = "id"
        Me.id.Name = "id"
        Me.id.Visible = False
        '
        'User_Or_Group
        '
        Me.User_Or_Group.HeaderText = "User"
        Me.User_Or_Group.Name = "User_Or_Group"
        Me.User_Or_Group.Width = 260
        '
        'canRead
        '
        Me.canRead.HeaderText = "Read"
        Me.canRead.Name = "canRead"
        Me.canRead.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.canRead.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'canDelete
        '
        Me.canDelete.HeaderText = "Delete"
        Me.canDelete.Name = "canDelete"
        '
        'canCheckInOut
        '
        Me.canCheckInOut.HeaderText = "Check In/Out"
        Me.canCheckInOut.Name = "canCheckInOut"
        '
        'FileProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(671, 499)
        Me.ControlBox = False
        Me.Controls.Add(Me.ElTab1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FileProperties"
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.ElRichPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.TableLayoutPanel12.PerformLayout()
        CType(Me.ElLabel8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        CType(Me.ElLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        CType(Me.ElLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel10.PerformLayout()
        CType(Me.ElLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        CType(Me.ElLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        CType(Me.ElLabel9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab1.ResumeLayout(False)
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage1.ResumeLayout(False)
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage3.ResumeLayout(False)
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        Me.elBoxChangeOwnership.ResumeLayout(False)
        CType(Me.chkPublic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIncludeArchiveFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnChangeOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage2.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel6.ResumeLayout(False)
        CType(Me.btnClosePermissions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSavePermissions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupboxPermissions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupboxPermissions.ResumeLayout(False)
        CType(Me.btnDeleteUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
