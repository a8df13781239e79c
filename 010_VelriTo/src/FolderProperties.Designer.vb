Partial Class FolderProperties
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ELListBoxSelectionStyles1 As Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FolderProperties))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.ElRichPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
        Me.ElGroupBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtFolderTitle = New System.Windows.Forms.TextBox
        Me.ElRichPanel3 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
        Me.txtNodeDescription = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.txtCreationDate = New System.Windows.Forms.TextBox
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.txtCreatedBy = New System.Windows.Forms.TextBox
        Me.btnSetImage = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnSaveFormProperties = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnClose2 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElTab1 = New Draterio.Windows.Forms.v1.EntryLib.ELTab
        Me.ElTabPage1 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElTabPage4 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElGroupBox2 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.chkFileOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        Me.ElButton5 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.elBoxChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.chkIncludeSubFolders = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        Me.cboUsers = New Draterio.Windows.Forms.v1.EntryLib.ELComboBox
        Me.btnChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElTabPage2 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.ElRichPanel2 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
        Me.ElButton2 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSavePermissions = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.groupboxPermissions = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.btnDeleteUser = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnAddUsers = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.dgvUsers = New Draterio.Windows.Forms.v1.EntryLib.ELDataGridView
        Me.id = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.User_Or_Group = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.UpdateTitle = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.CanExport = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ImportNewVersion = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.AddSubFolder = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.canAddFiles = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.groupboxPublicSetting = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.ElCheckBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        Me.ElTabPage3 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage
        Me.groupboxHistory = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
        Me.btnClose3 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElModalBoxAddEditUsers = New Draterio.Windows.Forms.v1.EntryLib.ELModalBox(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel1.SuspendLayout()
        CType(Me.ElGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElRichPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel3.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSetImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveFormProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab1.SuspendLayout()
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage1.SuspendLayout()
        CType(Me.ElTabPage4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage4.SuspendLayout()
        CType(Me.ElGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox2.SuspendLayout()
        CType(Me.chkFileOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElButton5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.elBoxChangeOwnership.SuspendLayout()
        CType(Me.chkIncludeSubFolders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage2.SuspendLayout()
        CType(Me.ElRichPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel2.SuspendLayout()
        CType(Me.ElButton2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSavePermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupboxPermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupboxPermissions.SuspendLayout()
        CType(Me.btnDeleteUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupboxPublicSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupboxPublicSetting.SuspendLayout()
        CType(Me.ElCheckBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage3.SuspendLayout()
        CType(Me.groupboxHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupboxHistory.SuspendLayout()
        CType(Me.btnClose3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        '
        'ElRichPanel1
        '
        Me.ElRichPanel1.ContainerStyle.BackgroundStyle.GradientAngle = 45
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel1.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel1.Controls.Add(Me.ElGroupBox1)
        Me.ElRichPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel1.Expanded = True
        Me.ElRichPanel1.FooterStyle.BackgroundStyle.GradientAngle = 0
        Me.ElRichPanel1.FooterStyle.FlashStyle.GradientAngle = 0
        Me.ElRichPanel1.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel1.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.FooterStyle.Height = 20
        Me.ElRichPanel1.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel1.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel1.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel1.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.HeaderStyle.Height = 24
        Me.ElRichPanel1.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel1.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ElRichPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel1.Name = "ElRichPanel1"
        Me.ElRichPanel1.Padding = New System.Windows.Forms.Padding(1, 24, 1, 20)
        Me.ElRichPanel1.Size = New System.Drawing.Size(667, 550)
        Me.ElRichPanel1.StyleManager = Me.KStyleManager1
        Me.ElRichPanel1.TabIndex = 0
        '
        'ElGroupBox1
        '
        Me.ElGroupBox1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox1.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox1.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox1.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.ElGroupBox1.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox1.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox1.CaptionStyle.TextStyle.Text = "Folder Detail"
        Me.ElGroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.ElGroupBox1.Controls.Add(Me.btnSetImage)
        Me.ElGroupBox1.Controls.Add(Me.PictureBox1)
        Me.ElGroupBox1.Controls.Add(Me.btnSaveFormProperties)
        Me.ElGroupBox1.Controls.Add(Me.btnClose2)
        Me.ElGroupBox1.Location = New System.Drawing.Point(27, 39)
        Me.ElGroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElGroupBox1.Name = "ElGroupBox1"
        Me.ElGroupBox1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox1.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox1.Size = New System.Drawing.Size(623, 465)
        Me.ElGroupBox1.StyleManager = Me.KStyleManager1
        Me.ElGroupBox1.TabIndex = 1
        Me.ElGroupBox1.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ElRichPanel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(27, 41)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(565, 217)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.0177!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 73.9823!))
        Me.TableLayoutPanel2.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtFolderTitle, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(565, 33)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel1.Size = New System.Drawing.Size(146, 33)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 0
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "Folder Name"
        '
        'txtFolderTitle
        '
        Me.txtFolderTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFolderTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFolderTitle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolderTitle.Location = New System.Drawing.Point(146, 0)
        Me.txtFolderTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFolderTitle.Multiline = True
        Me.txtFolderTitle.Name = "txtFolderTitle"
        Me.txtFolderTitle.Size = New System.Drawing.Size(419, 33)
        Me.txtFolderTitle.TabIndex = 1
        '
        'ElRichPanel3
        '
        Me.ElRichPanel3.ContainerStyle.BackgroundStyle.GradientAngle = 45
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel3.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel3.Controls.Add(Me.txtNodeDescription)
        Me.ElRichPanel3.Expanded = True
        Me.ElRichPanel3.FooterStyle.BackgroundStyle.GradientAngle = 0
        Me.ElRichPanel3.FooterStyle.FlashStyle.GradientAngle = 0
        Me.ElRichPanel3.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel3.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel3.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel3.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel3.FooterStyle.TextStyle.Text = "Footer of ElRichPanel3"
        Me.ElRichPanel3.FooterStyle.Visible = False
        Me.ElRichPanel3.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel3.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel3.HeaderStyle.Height = 24
        Me.ElRichPanel3.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel3.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel3.HeaderStyle.TextStyle.Text = "Description"
        Me.ElRichPanel3.Location = New System.Drawing.Point(0, 33)
        Me.ElRichPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel3.Name = "ElRichPanel3"
        Me.ElRichPanel3.Padding = New System.Windows.Forms.Padding(1, 25, 1, 1)
        Me.ElRichPanel3.Size = New System.Drawing.Size(564, 74)
        Me.ElRichPanel3.StyleManager = Me.KStyleManager1
        Me.ElRichPanel3.TabIndex = 11
        Me.ElRichPanel3.TabStop = False
        '
        'txtNodeDescription
        '
        Me.txtNodeDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNodeDescription.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeDescription.Location = New System.Drawing.Point(1, 25)
        Me.txtNodeDescription.Margin = New System.Windows.Forms.Padding(0)
        Me.txtNodeDescription.Multiline = True
        Me.txtNodeDescription.Name = "txtNodeDescription"
        Me.txtNodeDescription.Size = New System.Drawing.Size(562, 48)
        Me.txtNodeDescription.TabIndex = 3
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.08491!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.91509!))
        Me.TableLayoutPanel3.Controls.Add(Me.txtCreationDate, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 107)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(565, 33)
        Me.TableLayoutPanel3.TabIndex = 12
        '
        'txtCreationDate
        '
        Me.txtCreationDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCreationDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCreationDate.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCreationDate.Location = New System.Drawing.Point(203, 0)
        Me.txtCreationDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCreationDate.Multiline = True
        Me.txtCreationDate.Name = "txtCreationDate"
        Me.txtCreationDate.Size = New System.Drawing.Size(362, 33)
        Me.txtCreationDate.TabIndex = 0
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel2.Size = New System.Drawing.Size(203, 33)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 1
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Creation Date"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.08491!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 63.91509!))
        Me.TableLayoutPanel4.Controls.Add(Me.ElLabel3, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txtCreatedBy, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 140)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(565, 33)
        Me.TableLayoutPanel4.TabIndex = 13
        '
        'ElLabel3
        '
        Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel3.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel3.Name = "ElLabel3"
        Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel3.Size = New System.Drawing.Size(203, 33)
        Me.ElLabel3.StyleManager = Me.KStyleManager1
        Me.ElLabel3.TabIndex = 0
        Me.ElLabel3.TabStop = False
        Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel3.TextStyle.Text = "Folder Owner"
        '
        'txtCreatedBy
        '
        Me.txtCreatedBy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCreatedBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCreatedBy.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCreatedBy.Location = New System.Drawing.Point(203, 0)
        Me.txtCreatedBy.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCreatedBy.Multiline = True
        Me.txtCreatedBy.Name = "txtCreatedBy"
        Me.txtCreatedBy.Size = New System.Drawing.Size(362, 33)
        Me.txtCreatedBy.TabIndex = 1
        '
        'btnSetImage
        '
        Me.btnSetImage.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSetImage.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSetImage.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSetImage.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSetImage.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetImage.Location = New System.Drawing.Point(147, 409)
        Me.btnSetImage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSetImage.Name = "btnSetImage"
        Me.btnSetImage.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnSetImage.Size = New System.Drawing.Size(141, 28)
        Me.btnSetImage.StyleManager = Me.KStyleManager1
        Me.btnSetImage.TabIndex = 2
        Me.btnSetImage.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSetImage.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSetImage.TextStyle.Text = "Set &Image"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(29, 348)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(96, 89)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'btnSaveFormProperties
        '
        Me.btnSaveFormProperties.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveFormProperties.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveFormProperties.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveFormProperties.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveFormProperties.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveFormProperties.Location = New System.Drawing.Point(352, 409)
        Me.btnSaveFormProperties.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSaveFormProperties.Name = "btnSaveFormProperties"
        Me.btnSaveFormProperties.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnSaveFormProperties.Size = New System.Drawing.Size(113, 28)
        Me.btnSaveFormProperties.StyleManager = Me.KStyleManager1
        Me.btnSaveFormProperties.TabIndex = 3
        Me.btnSaveFormProperties.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveFormProperties.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveFormProperties.TextStyle.Text = "&Save"
        '
        'btnClose2
        '
        Me.btnClose2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose2.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose2.Location = New System.Drawing.Point(473, 409)
        Me.btnClose2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose2.Name = "btnClose2"
        Me.btnClose2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnClose2.Size = New System.Drawing.Size(119, 28)
        Me.btnClose2.StyleManager = Me.KStyleManager1
        Me.btnClose2.TabIndex = 4
        Me.btnClose2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose2.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose2.TextStyle.Text = "&Close"
        '
        'ElTab1
        '
        Me.ElTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab1.Location = New System.Drawing.Point(0, 0)
        Me.ElTab1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab1.Name = "ElTab1"
        Me.ElTab1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElTab1.Size = New System.Drawing.Size(669, 577)
        Me.ElTab1.StyleManager = Me.KStyleManager1
        Me.ElTab1.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElTab1.TabIndex = 1
        Me.ElTab1.TabPages.Add(Me.ElTabPage1)
        Me.ElTab1.TabPages.Add(Me.ElTabPage4)
        Me.ElTab1.TabPages.Add(Me.ElTabPage2)
        Me.ElTab1.TabPages.Add(Me.ElTabPage3)
        Me.ElTab1.TabStop = False
        '
        'ElTabPage1
        '
        Me.ElTabPage1.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage1.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage1.CaptionTextStyle.Text = "Properties"
        Me.ElTabPage1.Controls.Add(Me.ElRichPanel1)
        Me.ElTabPage1.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage1.Name = "ElTabPage1"
        Me.ElTabPage1.Size = New System.Drawing.Size(667, 550)
        Me.ElTabPage1.StyleManager = Me.KStyleManager1
        '
        'ElTabPage4
        '
        Me.ElTabPage4.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage4.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage4.CaptionTextStyle.Text = "Change Ownership"
        Me.ElTabPage4.Controls.Add(Me.ElGroupBox2)
        Me.ElTabPage4.Controls.Add(Me.ElButton5)
        Me.ElTabPage4.Controls.Add(Me.elBoxChangeOwnership)
        Me.ElTabPage4.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage4.Name = "ElTabPage4"
        Me.ElTabPage4.Size = New System.Drawing.Size(667, 550)
        Me.ElTabPage4.StyleManager = Me.KStyleManager1
        '
        'ElGroupBox2
        '
        Me.ElGroupBox2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox2.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox2.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox2.CaptionStyle.Size = New System.Drawing.Size(250, 24)
        Me.ElGroupBox2.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox2.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox2.CaptionStyle.TextStyle.Text = "Change File && Email Ownership"
        Me.ElGroupBox2.Controls.Add(Me.chkFileOwnership)
        Me.ElGroupBox2.Location = New System.Drawing.Point(27, 183)
        Me.ElGroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElGroupBox2.Name = "ElGroupBox2"
        Me.ElGroupBox2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox2.Padding = New System.Windows.Forms.Padding(5, 33, 5, 4)
        Me.ElGroupBox2.Size = New System.Drawing.Size(623, 110)
        Me.ElGroupBox2.StyleManager = Me.KStyleManager1
        Me.ElGroupBox2.TabIndex = 8
        '
        'chkFileOwnership
        '
        Me.chkFileOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkFileOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkFileOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkFileOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkFileOwnership.Location = New System.Drawing.Point(28, 50)
        Me.chkFileOwnership.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkFileOwnership.Name = "chkFileOwnership"
        Me.chkFileOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.chkFileOwnership.Size = New System.Drawing.Size(564, 28)
        Me.chkFileOwnership.StyleManager = Me.KStyleManager1
        Me.chkFileOwnership.TabIndex = 17
        Me.chkFileOwnership.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkFileOwnership.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkFileOwnership.TextStyle.Text = "Change Ownership Of All Files In Folder && Subfolders"
        Me.chkFileOwnership.Value = False
        '
        'ElButton5
        '
        Me.ElButton5.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton5.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton5.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton5.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton5.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton5.Location = New System.Drawing.Point(521, 484)
        Me.ElButton5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElButton5.Name = "ElButton5"
        Me.ElButton5.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElButton5.Size = New System.Drawing.Size(119, 28)
        Me.ElButton5.StyleManager = Me.KStyleManager1
        Me.ElButton5.TabIndex = 7
        Me.ElButton5.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElButton5.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElButton5.TextStyle.Text = "&Close"
        '
        'elBoxChangeOwnership
        '
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.elBoxChangeOwnership.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.elBoxChangeOwnership.CaptionStyle.Size = New System.Drawing.Size(250, 24)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Text = "Change Folder Ownership"
        Me.elBoxChangeOwnership.Controls.Add(Me.chkIncludeSubFolders)
        Me.elBoxChangeOwnership.Controls.Add(Me.cboUsers)
        Me.elBoxChangeOwnership.Controls.Add(Me.btnChangeOwnership)
        Me.elBoxChangeOwnership.Location = New System.Drawing.Point(27, 30)
        Me.elBoxChangeOwnership.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.elBoxChangeOwnership.Name = "elBoxChangeOwnership"
        Me.elBoxChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.elBoxChangeOwnership.Padding = New System.Windows.Forms.Padding(5, 33, 5, 4)
        Me.elBoxChangeOwnership.Size = New System.Drawing.Size(623, 133)
        Me.elBoxChangeOwnership.StyleManager = Me.KStyleManager1
        Me.elBoxChangeOwnership.TabIndex = 4
        '
        'chkIncludeSubFolders
        '
        Me.chkIncludeSubFolders.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkIncludeSubFolders.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkIncludeSubFolders.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkIncludeSubFolders.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkIncludeSubFolders.Location = New System.Drawing.Point(28, 90)
        Me.chkIncludeSubFolders.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkIncludeSubFolders.Name = "chkIncludeSubFolders"
        Me.chkIncludeSubFolders.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.chkIncludeSubFolders.Size = New System.Drawing.Size(360, 28)
        Me.chkIncludeSubFolders.StyleManager = Me.KStyleManager1
        Me.chkIncludeSubFolders.TabIndex = 17
        Me.chkIncludeSubFolders.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkIncludeSubFolders.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkIncludeSubFolders.TextStyle.Text = "Include Subfolders"
        Me.chkIncludeSubFolders.Value = False
        '
        'cboUsers
        '
        Me.cboUsers.ButtonStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.ButtonStyle.Name = ""
        Me.cboUsers.ButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.cboUsers.ButtonStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.ButtonStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.cboUsers.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.cboUsers.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.cboUsers.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.CaptionStyle.TextStyle.Text = "Users"
        Me.cboUsers.CheckedDisplaySeparator = Global.Microsoft.VisualBasic.ChrW(44)
        Me.cboUsers.DropDownBackgroundOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.cboUsers.DropDownBackgroundStyle.GradientAngle = 45
        Me.cboUsers.DropDownDescriptionFont = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.DropDownItemOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.EdgeRadius = 4
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.cboUsers.DropDownItemSelectionStyle = ELListBoxSelectionStyles1
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUsers.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUsers.EditBoxStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.cboUsers.Enabled = False
        Me.cboUsers.Location = New System.Drawing.Point(28, 48)
        Me.cboUsers.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cboUsers.Name = "cboUsers"
        Me.cboUsers.Size = New System.Drawing.Size(360, 32)
        Me.cboUsers.StyleManager = Me.KStyleManager1
        Me.cboUsers.TabIndex = 15
        '
        'btnChangeOwnership
        '
        Me.btnChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnChangeOwnership.Enabled = False
        Me.btnChangeOwnership.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnChangeOwnership.Location = New System.Drawing.Point(401, 50)
        Me.btnChangeOwnership.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnChangeOwnership.Name = "btnChangeOwnership"
        Me.btnChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnChangeOwnership.Size = New System.Drawing.Size(192, 68)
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
        Me.ElTabPage2.Controls.Add(Me.ElRichPanel2)
        Me.ElTabPage2.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage2.Name = "ElTabPage2"
        Me.ElTabPage2.Size = New System.Drawing.Size(667, 550)
        Me.ElTabPage2.StyleManager = Me.KStyleManager1
        '
        'ElRichPanel2
        '
        Me.ElRichPanel2.ContainerStyle.BackgroundStyle.GradientAngle = 45
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichPanel2.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel2.Controls.Add(Me.ElButton2)
        Me.ElRichPanel2.Controls.Add(Me.btnSavePermissions)
        Me.ElRichPanel2.Controls.Add(Me.groupboxPermissions)
        Me.ElRichPanel2.Controls.Add(Me.groupboxPublicSetting)
        Me.ElRichPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel2.Expanded = True
        Me.ElRichPanel2.FooterStyle.BackgroundStyle.GradientAngle = 0
        Me.ElRichPanel2.FooterStyle.FlashStyle.GradientAngle = 0
        Me.ElRichPanel2.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel2.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel2.FooterStyle.Height = 20
        Me.ElRichPanel2.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel2.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel2.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel2.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel2.HeaderStyle.Height = 24
        Me.ElRichPanel2.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel2.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel2.Location = New System.Drawing.Point(0, 0)
        Me.ElRichPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel2.Name = "ElRichPanel2"
        Me.ElRichPanel2.Padding = New System.Windows.Forms.Padding(1, 30, 1, 25)
        Me.ElRichPanel2.Size = New System.Drawing.Size(667, 550)
        Me.ElRichPanel2.StyleManager = Me.KStyleManager1
        Me.ElRichPanel2.TabIndex = 1
        '
        'ElButton2
        '
        Me.ElButton2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElButton2.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton2.Location = New System.Drawing.Point(475, 482)
        Me.ElButton2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElButton2.Name = "ElButton2"
        Me.ElButton2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElButton2.Size = New System.Drawing.Size(175, 28)
        Me.ElButton2.StyleManager = Me.KStyleManager1
        Me.ElButton2.TabIndex = 5
        Me.ElButton2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElButton2.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElButton2.TextStyle.Text = "&Close"
        '
        'btnSavePermissions
        '
        Me.btnSavePermissions.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSavePermissions.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSavePermissions.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSavePermissions.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSavePermissions.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSavePermissions.Location = New System.Drawing.Point(275, 482)
        Me.btnSavePermissions.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSavePermissions.Name = "btnSavePermissions"
        Me.btnSavePermissions.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnSavePermissions.Size = New System.Drawing.Size(175, 28)
        Me.btnSavePermissions.StyleManager = Me.KStyleManager1
        Me.btnSavePermissions.TabIndex = 4
        Me.btnSavePermissions.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSavePermissions.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSavePermissions.TextStyle.Text = "&Save"
        '
        'groupboxPermissions
        '
        Me.groupboxPermissions.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPermissions.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.groupboxPermissions.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.groupboxPermissions.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.groupboxPermissions.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.groupboxPermissions.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.groupboxPermissions.CaptionStyle.TextStyle.Text = "Permissions"
        Me.groupboxPermissions.Controls.Add(Me.btnDeleteUser)
        Me.groupboxPermissions.Controls.Add(Me.btnAddUsers)
        Me.groupboxPermissions.Controls.Add(Me.dgvUsers)
        Me.groupboxPermissions.Location = New System.Drawing.Point(27, 126)
        Me.groupboxPermissions.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupboxPermissions.Name = "groupboxPermissions"
        Me.groupboxPermissions.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.groupboxPermissions.Padding = New System.Windows.Forms.Padding(5, 33, 5, 4)
        Me.groupboxPermissions.Size = New System.Drawing.Size(623, 337)
        Me.groupboxPermissions.StyleManager = Me.KStyleManager1
        Me.groupboxPermissions.TabIndex = 3
        '
        'btnDeleteUser
        '
        Me.btnDeleteUser.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDeleteUser.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDeleteUser.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDeleteUser.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDeleteUser.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteUser.Location = New System.Drawing.Point(473, 37)
        Me.btnDeleteUser.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDeleteUser.Name = "btnDeleteUser"
        Me.btnDeleteUser.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnDeleteUser.Size = New System.Drawing.Size(135, 28)
        Me.btnDeleteUser.StyleManager = Me.KStyleManager1
        Me.btnDeleteUser.TabIndex = 7
        Me.btnDeleteUser.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnDeleteUser.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteUser.TextStyle.Text = "&Delete"
        '
        'btnAddUsers
        '
        Me.btnAddUsers.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnAddUsers.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnAddUsers.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnAddUsers.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnAddUsers.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddUsers.Location = New System.Drawing.Point(320, 37)
        Me.btnAddUsers.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAddUsers.Name = "btnAddUsers"
        Me.btnAddUsers.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUsers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvUsers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUsers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.id, Me.User_Or_Group, Me.UpdateTitle, Me.CanExport, Me.ImportNewVersion, Me.AddSubFolder, Me.canAddFiles})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvUsers.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvUsers.GridColor = System.Drawing.Color.LightGray
        Me.dgvUsers.Location = New System.Drawing.Point(9, 73)
        Me.dgvUsers.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgvUsers.Name = "dgvUsers"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUsers.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvUsers.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvUsers.Size = New System.Drawing.Size(604, 242)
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
        Me.User_Or_Group.Width = 250
        '
        'UpdateTitle
        '
        Me.UpdateTitle.HeaderText = "Read"
        Me.UpdateTitle.Name = "UpdateTitle"
        Me.UpdateTitle.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UpdateTitle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.UpdateTitle.Width = 50
        '
        'CanExport
        '
        Me.CanExport.HeaderText = "Edit"
        Me.CanExport.Name = "CanExport"
        Me.CanExport.Width = 50
        '
        'ImportNewVersion
        '
        Me.ImportNewVersion.HeaderText = "Delete"
        Me.ImportNewVersion.Name = "ImportNewVersion"
        Me.ImportNewVersion.Width = 50
        '
        'AddSubFolder
        '
        Me.AddSubFolder.HeaderText = "Add Sub-Folders"
        Me.AddSubFolder.Name = "AddSubFolder"
        '
        'canAddFiles
        '
        Me.canAddFiles.HeaderText = "Add Files"
        Me.canAddFiles.Name = "canAddFiles"
        Me.canAddFiles.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.canAddFiles.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'groupboxPublicSetting
        '
        Me.groupboxPublicSetting.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxPublicSetting.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.groupboxPublicSetting.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.groupboxPublicSetting.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.groupboxPublicSetting.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.groupboxPublicSetting.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.groupboxPublicSetting.CaptionStyle.TextStyle.Text = "Other Settings"
        Me.groupboxPublicSetting.Controls.Add(Me.ElCheckBox1)
        Me.groupboxPublicSetting.Location = New System.Drawing.Point(27, 39)
        Me.groupboxPublicSetting.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupboxPublicSetting.Name = "groupboxPublicSetting"
        Me.groupboxPublicSetting.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.groupboxPublicSetting.Padding = New System.Windows.Forms.Padding(5, 33, 5, 4)
        Me.groupboxPublicSetting.Size = New System.Drawing.Size(623, 79)
        Me.groupboxPublicSetting.StyleManager = Me.KStyleManager1
        Me.groupboxPublicSetting.TabIndex = 2
        '
        'ElCheckBox1
        '
        Me.ElCheckBox1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElCheckBox1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElCheckBox1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElCheckBox1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElCheckBox1.Location = New System.Drawing.Point(49, 37)
        Me.ElCheckBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElCheckBox1.Name = "ElCheckBox1"
        Me.ElCheckBox1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElCheckBox1.Size = New System.Drawing.Size(519, 28)
        Me.ElCheckBox1.StyleManager = Me.KStyleManager1
        Me.ElCheckBox1.TabIndex = 6
        Me.ElCheckBox1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElCheckBox1.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElCheckBox1.TextStyle.Text = "This Folder Allows Public (All User) Access"
        Me.ElCheckBox1.Value = False
        '
        'ElTabPage3
        '
        Me.ElTabPage3.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage3.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage3.CaptionTextStyle.Text = "History"
        Me.ElTabPage3.Controls.Add(Me.groupboxHistory)
        Me.ElTabPage3.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage3.Name = "ElTabPage3"
        Me.ElTabPage3.Size = New System.Drawing.Size(667, 550)
        Me.ElTabPage3.StyleManager = Me.KStyleManager1
        Me.ElTabPage3.Visible = False
        '
        'groupboxHistory
        '
        Me.groupboxHistory.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.groupboxHistory.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.groupboxHistory.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.groupboxHistory.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.groupboxHistory.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.groupboxHistory.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.groupboxHistory.CaptionStyle.TextStyle.Text = "Access History"
        Me.groupboxHistory.Controls.Add(Me.btnClose3)
        Me.groupboxHistory.Location = New System.Drawing.Point(24, 15)
        Me.groupboxHistory.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.groupboxHistory.Name = "groupboxHistory"
        Me.groupboxHistory.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.groupboxHistory.Padding = New System.Windows.Forms.Padding(5, 33, 5, 4)
        Me.groupboxHistory.Size = New System.Drawing.Size(632, 497)
        Me.groupboxHistory.StyleManager = Me.KStyleManager1
        Me.groupboxHistory.TabIndex = 2
        '
        'btnClose3
        '
        Me.btnClose3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose3.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose3.Location = New System.Drawing.Point(420, 446)
        Me.btnClose3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClose3.Name = "btnClose3"
        Me.btnClose3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnClose3.Size = New System.Drawing.Size(175, 28)
        Me.btnClose3.StyleManager = Me.KStyleManager1
        Me.btnClose3.TabIndex = 6
        Me.btnClose3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose3.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose3.TextStyle.Text = "&Close"
        '
        'ElModalBoxAddEditUsers
        '
        Me.ElModalBoxAddEditUsers.CloseOnClick = False
        Me.ElModalBoxAddEditUsers.StyleManager = Me.KStyleManager1
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'FolderProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 577)
        Me.ControlBox = False
        Me.Controls.Add(Me.ElTab1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FolderProperties"
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel1.ResumeLayout(False)
        CType(Me.ElGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElGroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElRichPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel3.ResumeLayout(False)
        Me.ElRichPanel3.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSetImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSaveFormProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab1.ResumeLayout(False)
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage1.ResumeLayout(False)
        CType(Me.ElTabPage4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage4.ResumeLayout(False)
        CType(Me.ElGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElGroupBox2.ResumeLayout(False)
        CType(Me.chkFileOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElButton5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        Me.elBoxChangeOwnership.ResumeLayout(False)
        CType(Me.chkIncludeSubFolders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnChangeOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage2.ResumeLayout(False)
        CType(Me.ElRichPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel2.ResumeLayout(False)
        CType(Me.ElButton2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSavePermissions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupboxPermissions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupboxPermissions.ResumeLayout(False)
        CType(Me.btnDeleteUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupboxPublicSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupboxPublicSetting.ResumeLayout(False)
        CType(Me.ElCheckBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage3.ResumeLayout(False)
        CType(Me.groupboxHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupboxHistory.ResumeLayout(False)
        CType(Me.btnClose3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
