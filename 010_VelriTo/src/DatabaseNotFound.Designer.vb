<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DatabaseNotFound
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DatabaseNotFound))
        Dim PaintStyle1 As Draterio.Windows.Forms.v1.Common.PaintStyle = New Draterio.Windows.Forms.v1.Common.PaintStyle
        Dim GradientBlend1 As Draterio.Windows.Forms.v1.Common.GradientBlend = New Draterio.Windows.Forms.v1.Common.GradientBlend
        Dim GradientBlend2 As Draterio.Windows.Forms.v1.Common.GradientBlend = New Draterio.Windows.Forms.v1.Common.GradientBlend
        Dim GradientBlend3 As Draterio.Windows.Forms.v1.Common.GradientBlend = New Draterio.Windows.Forms.v1.Common.GradientBlend
        Dim PaintStyle2 As Draterio.Windows.Forms.v1.Common.PaintStyle = New Draterio.Windows.Forms.v1.Common.PaintStyle
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.ElPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELPanel
        Me.ElRichPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.rbClose = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.lblStatus = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.rbOpen = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
        Me.rbNew = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
        Me.rbOpenSQL = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
        Me.lbSQLDatabases = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.btnSelectDB = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnCreateNewDB = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElPanel1.SuspendLayout()
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.rbClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbOpenSQL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbSQLDatabases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelectDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCreateNewDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BackgroundImageStyle.Alpha = 100
        Me.KFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.Opacity
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'ElPanel1
        '
        Me.ElPanel1.BackgroundStyle.GradientAngle = 45
        Me.ElPanel1.Controls.Add(Me.ElRichPanel1)
        Me.ElPanel1.Controls.Add(Me.btnSelectDB)
        Me.ElPanel1.Controls.Add(Me.btnCreateNewDB)
        Me.ElPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElPanel1.Location = New System.Drawing.Point(0, 31)
        Me.ElPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElPanel1.Name = "ElPanel1"
        Me.ElPanel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElPanel1.Size = New System.Drawing.Size(814, 326)
        Me.ElPanel1.StyleManager = Me.KStyleManager1
        Me.ElPanel1.TabIndex = 0
        '
        'ElRichPanel1
        '
        Me.ElRichPanel1.ContainerStyle.BackgroundStyle.GradientAngle = 45
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.ElRichPanel1.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElRichPanel1.Controls.Add(Me.TableLayoutPanel2)
        Me.ElRichPanel1.Controls.Add(Me.RichTextBox1)
        Me.ElRichPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel1.Expanded = True
        Me.ElRichPanel1.FooterStyle.BackgroundStyle.GradientAngle = 0
        Me.ElRichPanel1.FooterStyle.FlashStyle.GradientAngle = 0
        Me.ElRichPanel1.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel1.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.FooterStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElRichPanel1.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElRichPanel1.FooterStyle.TextStyle.Text = "Footer of ElRichPanel1"
        Me.ElRichPanel1.FooterStyle.Visible = False
        Me.ElRichPanel1.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel1.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.HeaderStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElRichPanel1.HeaderStyle.Height = 24
        Me.ElRichPanel1.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElRichPanel1.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElRichPanel1.HeaderStyle.TextStyle.Text = "Select Action"
        Me.ElRichPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ElRichPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel1.Name = "ElRichPanel1"
        Me.ElRichPanel1.Padding = New System.Windows.Forms.Padding(1, 25, 1, 1)
        Me.ElRichPanel1.Size = New System.Drawing.Size(814, 326)
        Me.ElRichPanel1.TabIndex = 20
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 43.84237!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 56.15763!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbSQLDatabases, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1, 25)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(812, 300)
        Me.TableLayoutPanel2.TabIndex = 22
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.rbClose, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnClose, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblStatus, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.rbOpen, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbNew, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.rbOpenSQL, 0, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(354, 288)
        Me.TableLayoutPanel1.TabIndex = 18
        '
        'rbClose
        '
        Me.rbClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbClose.BorderStyle.EdgeRadius = 7
        Me.rbClose.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.rbClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbClose.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.rbClose.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.rbClose.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.rbClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbClose.ForegroundImageStyle.ImageIndent = New System.Drawing.Point(4, 0)
        Me.rbClose.Location = New System.Drawing.Point(0, 108)
        Me.rbClose.Margin = New System.Windows.Forms.Padding(0)
        Me.rbClose.Name = "rbClose"
        Me.rbClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.rbClose.Size = New System.Drawing.Size(354, 36)
        Me.rbClose.TabIndex = 3
        Me.rbClose.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbClose.TextStyle.Text = "Close "
        Me.rbClose.TextStyle.TextIndent.Left = 26
        Me.rbClose.Value = False
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.EdgeRadius = 7
        Me.btnClose.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Enabled = False
        Me.btnClose.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnClose.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnClose.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClose.Location = New System.Drawing.Point(0, 252)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnClose.Size = New System.Drawing.Size(354, 36)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 16
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.TextStyle.Text = "&GO"
        Me.btnClose.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblStatus.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblStatus.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblStatus.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblStatus.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        PaintStyle1.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        PaintStyle1.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lblStatus.FlashStyle = PaintStyle1
        Me.lblStatus.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatus.Location = New System.Drawing.Point(0, 144)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lblStatus.Size = New System.Drawing.Size(354, 108)
        Me.lblStatus.TabIndex = 21
        Me.lblStatus.TabStop = False
        Me.lblStatus.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbOpen
        '
        Me.rbOpen.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpen.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpen.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpen.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpen.BorderStyle.EdgeRadius = 7
        Me.rbOpen.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.rbOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbOpen.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.rbOpen.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.rbOpen.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.rbOpen.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbOpen.ForegroundImageStyle.ImageIndent = New System.Drawing.Point(4, 0)
        Me.rbOpen.Location = New System.Drawing.Point(0, 0)
        Me.rbOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.rbOpen.Name = "rbOpen"
        Me.rbOpen.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.rbOpen.Size = New System.Drawing.Size(354, 36)
        Me.rbOpen.TabIndex = 2
        Me.rbOpen.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOpen.TextStyle.Text = "Open Local Document Database"
        Me.rbOpen.TextStyle.TextIndent.Left = 26
        Me.rbOpen.Value = False
        '
        'rbNew
        '
        Me.rbNew.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbNew.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbNew.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbNew.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbNew.BorderStyle.EdgeRadius = 7
        Me.rbNew.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.rbNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbNew.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.rbNew.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.rbNew.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.rbNew.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbNew.ForegroundImageStyle.ImageIndent = New System.Drawing.Point(4, 0)
        Me.rbNew.Location = New System.Drawing.Point(0, 36)
        Me.rbNew.Margin = New System.Windows.Forms.Padding(0)
        Me.rbNew.Name = "rbNew"
        Me.rbNew.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.rbNew.Size = New System.Drawing.Size(354, 36)
        Me.rbNew.TabIndex = 1
        Me.rbNew.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbNew.TextStyle.Text = "Create Local Document Database"
        Me.rbNew.TextStyle.TextIndent.Left = 26
        Me.rbNew.Value = False
        '
        'rbOpenSQL
        '
        Me.rbOpenSQL.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpenSQL.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpenSQL.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpenSQL.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.rbOpenSQL.BorderStyle.EdgeRadius = 7
        Me.rbOpenSQL.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.rbOpenSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbOpenSQL.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.rbOpenSQL.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.rbOpenSQL.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.rbOpenSQL.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbOpenSQL.ForegroundImageStyle.ImageIndent = New System.Drawing.Point(4, 0)
        Me.rbOpenSQL.Location = New System.Drawing.Point(0, 72)
        Me.rbOpenSQL.Margin = New System.Windows.Forms.Padding(0)
        Me.rbOpenSQL.Name = "rbOpenSQL"
        Me.rbOpenSQL.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.rbOpenSQL.Size = New System.Drawing.Size(354, 36)
        Me.rbOpenSQL.TabIndex = 20
        Me.rbOpenSQL.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOpenSQL.TextStyle.Text = "Open SQL Server Document Database"
        Me.rbOpenSQL.TextStyle.TextIndent.Left = 26
        Me.rbOpenSQL.Value = False
        Me.rbOpenSQL.Visible = False
        '
        'lbSQLDatabases
        '
        Me.lbSQLDatabases.ContainerStyle.BackgroundStyle.GradientAngle = 45
        Me.lbSQLDatabases.ContainerStyle.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbSQLDatabases.ContainerStyle.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.lbSQLDatabases.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbSQLDatabases.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbSQLDatabases.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbSQLDatabases.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbSQLDatabases.ContainerStyle.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.lbSQLDatabases.ContainerStyle.BorderStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.lbSQLDatabases.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbSQLDatabases.ContainerStyle.VisualStyle = Draterio.Windows.Forms.v1.Common.ControlVisualStyles.[Default]
        Me.lbSQLDatabases.DescriptionFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSQLDatabases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbSQLDatabases.Expanded = True
        Me.lbSQLDatabases.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSQLDatabases.FooterStyle.BackgroundStyle.GradientAngle = 0
        Me.lbSQLDatabases.FooterStyle.FlashStyle.GradientAngle = 0
        Me.lbSQLDatabases.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbSQLDatabases.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbSQLDatabases.FooterStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbSQLDatabases.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbSQLDatabases.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSQLDatabases.FooterStyle.TextStyle.Text = "Select Database"
        Me.lbSQLDatabases.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbSQLDatabases.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbSQLDatabases.HeaderStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbSQLDatabases.HeaderStyle.Height = 24
        Me.lbSQLDatabases.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbSQLDatabases.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSQLDatabases.HeaderStyle.TextStyle.Text = "Available Connections"
        Me.lbSQLDatabases.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbSQLDatabases.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbSQLDatabases.Location = New System.Drawing.Point(356, 0)
        Me.lbSQLDatabases.Margin = New System.Windows.Forms.Padding(0)
        Me.lbSQLDatabases.Name = "lbSQLDatabases"
        Me.lbSQLDatabases.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbSQLDatabases.Size = New System.Drawing.Size(456, 300)
        Me.lbSQLDatabases.TabIndex = 20
        Me.lbSQLDatabases.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Location = New System.Drawing.Point(533, 101)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(10)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(160, 111)
        Me.RichTextBox1.TabIndex = 18
        Me.RichTextBox1.Text = ""
        '
        'btnSelectDB
        '
        Me.btnSelectDB.BorderStyle.EdgeRadius = 7
        Me.btnSelectDB.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.btnSelectDB.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnSelectDB.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnSelectDB.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.btnSelectDB.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectDB.Location = New System.Drawing.Point(777, 377)
        Me.btnSelectDB.Name = "btnSelectDB"
        Me.btnSelectDB.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnSelectDB.Size = New System.Drawing.Size(175, 23)
        Me.btnSelectDB.StyleManager = Me.KStyleManager1
        Me.btnSelectDB.TabIndex = 10
        Me.btnSelectDB.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectDB.TextStyle.Text = "Select Existing Database"
        Me.btnSelectDB.Visible = False
        '
        'btnCreateNewDB
        '
        Me.btnCreateNewDB.BackgroundStyle.GradientEndColor = System.Drawing.Color.LimeGreen
        Me.btnCreateNewDB.BackgroundStyle.GradientStartColor = System.Drawing.Color.PaleGreen
        Me.btnCreateNewDB.BorderStyle.EdgeRadius = 7
        Me.btnCreateNewDB.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.btnCreateNewDB.BorderStyle.SolidColor = System.Drawing.Color.Green
        Me.btnCreateNewDB.DropDownArrowColor = System.Drawing.Color.Green
        Me.btnCreateNewDB.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnCreateNewDB.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnCreateNewDB.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image6"), System.Drawing.Image)
        Me.btnCreateNewDB.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreateNewDB.Location = New System.Drawing.Point(532, 377)
        Me.btnCreateNewDB.Name = "btnCreateNewDB"
        Me.btnCreateNewDB.Size = New System.Drawing.Size(239, 23)
        Me.btnCreateNewDB.StateStyles.FocusStyle.BackgroundPaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnCreateNewDB.StateStyles.FocusStyle.BackgroundSolidColor = System.Drawing.Color.LimeGreen
        GradientBlend1.Factor = 0.0!
        GradientBlend1.Position = 0.0!
        GradientBlend2.Factor = 0.0!
        GradientBlend2.Position = 0.5!
        GradientBlend3.Factor = 1.0!
        GradientBlend3.Position = 1.0!
        Me.btnCreateNewDB.StateStyles.HoverStyle.BackgroundGradientBlend.Add(GradientBlend1)
        Me.btnCreateNewDB.StateStyles.HoverStyle.BackgroundGradientBlend.Add(GradientBlend2)
        Me.btnCreateNewDB.StateStyles.HoverStyle.BackgroundGradientBlend.Add(GradientBlend3)
        Me.btnCreateNewDB.StateStyles.PressedStyle.BackgroundGradientEndColor = System.Drawing.Color.PaleGreen
        Me.btnCreateNewDB.StateStyles.PressedStyle.BackgroundGradientStartColor = System.Drawing.Color.LimeGreen
        Me.btnCreateNewDB.StyleManager = Me.KStyleManager1
        Me.btnCreateNewDB.TabIndex = 9
        Me.btnCreateNewDB.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateNewDB.TextStyle.ForeColor = System.Drawing.Color.DarkGreen
        Me.btnCreateNewDB.TextStyle.Text = "Create New Database"
        Me.btnCreateNewDB.Visible = False
        Me.btnCreateNewDB.VisualStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonVisualStyles.[Default]
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Top
        PaintStyle2.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        PaintStyle2.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElLabel1.FlashStyle = PaintStyle2
        Me.ElLabel1.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElLabel1.Size = New System.Drawing.Size(814, 31)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 1
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'DatabaseNotFound
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(814, 357)
        Me.ControlBox = False
        Me.Controls.Add(Me.ElPanel1)
        Me.Controls.Add(Me.ElLabel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DatabaseNotFound"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElPanel1.ResumeLayout(False)
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.rbClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbOpenSQL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbSQLDatabases, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelectDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCreateNewDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELPanel
    Friend WithEvents btnCreateNewDB As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSelectDB As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ElRichPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents rbNew As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents rbClose As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents rbOpen As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rbOpenSQL As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents lbSQLDatabases As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents lblStatus As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
End Class
