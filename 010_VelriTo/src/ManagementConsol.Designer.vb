<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManagementConsol
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManagementConsol))
        Dim ScrollBarExRendererMetro1 As SYSALIN.Controls.Grid.ScrollBar.ScrollBarExRendererMetro = New SYSALIN.Controls.Grid.ScrollBar.ScrollBarExRendererMetro()
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.mainPanel = New SYSALIN.Controls.Grid.Container.StackPanel()
        Me.tilePanelApps = New SYSALIN.Controls.Grid.Container.StackPanelItem()
        Me.flowPanelApps = New SYSALIN.Controls.Grid.Container.TileFlowLayoutPanel()
        Me.tileXL = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.tileSound = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.tileImages = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.tileControlPanel = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.TileLastUsed = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.StackPanelItem1 = New SYSALIN.Controls.Grid.Container.StackPanelItem()
        Me.ElTab1 = New Draterio.Windows.Forms.v1.EntryLib.ELTab()
        Me.ElTabPage1 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.TileTableLayoutPanel1 = New SYSALIN.Controls.Grid.Container.TileTableLayoutPanel()
        Me.Tab1DB6 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB8 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB7 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB10 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB9 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB1 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB2 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB3 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB4 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.Tab1DB5 = New SYSALIN.Controls.Grid.Container.TextImageTile()
        Me.ElTabPage2 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.ElTabPage3 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.ElTabPage4 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.ElTabPage5 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.ElTabPage6 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.ElTabPage7 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        Me.ElTabPage8 = New Draterio.Windows.Forms.v1.EntryLib.ELTabPage()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mainPanel.SuspendLayout()
        Me.tilePanelApps.SuspendLayout()
        Me.flowPanelApps.SuspendLayout()
        Me.StackPanelItem1.SuspendLayout()
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTab1.SuspendLayout()
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElTabPage1.SuspendLayout()
        Me.TileTableLayoutPanel1.SuspendLayout()
        CType(Me.ElTabPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElTabPage8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BackgroundImageStyle.Alpha = 100
        Me.KFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.Unscaled
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        '
        'mainPanel
        '
        Me.mainPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.mainPanel.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.mainPanel.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.mainPanel.Caption = "Management Console"
        Me.mainPanel.CaptionLocation = New System.Drawing.Point(55, 10)
        Me.mainPanel.ControlDistance = 30
        Me.mainPanel.ControlOrientation = System.Windows.Forms.Orientation.Horizontal
        Me.mainPanel.Controls.Add(Me.tilePanelApps)
        Me.mainPanel.Controls.Add(Me.StackPanelItem1)
        Me.mainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainPanel.Font = New System.Drawing.Font("Segoe UI", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mainPanel.ForeColor = System.Drawing.Color.White
        Me.mainPanel.Location = New System.Drawing.Point(0, 0)
        Me.mainPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.mainPanel.Name = "mainPanel"
        Me.mainPanel.Padding = New System.Windows.Forms.Padding(80, 98, 67, 12)
        Me.mainPanel.PaintGradient = True
        ScrollBarExRendererMetro1.ArrowColor = System.Drawing.Color.Navy
        ScrollBarExRendererMetro1.ArrowColorHover = System.Drawing.Color.Black
        ScrollBarExRendererMetro1.BackColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(190, Byte), Integer))
        ScrollBarExRendererMetro1.ThumbColor = System.Drawing.Color.Navy
        ScrollBarExRendererMetro1.ThumbColorHover = System.Drawing.Color.Black
        Me.mainPanel.ScrollBarRenderer = ScrollBarExRendererMetro1
        Me.mainPanel.ScrollSpeed = 250
        Me.mainPanel.Size = New System.Drawing.Size(1572, 538)
        Me.mainPanel.TabIndex = 1
        Me.mainPanel.Text = "stackPanel1"
        '
        'tilePanelApps
        '
        Me.tilePanelApps.BackColor = System.Drawing.Color.Transparent
        Me.tilePanelApps.Caption = "System"
        Me.tilePanelApps.CaptionLocation = New System.Drawing.Point(0, 0)
        Me.tilePanelApps.Controls.Add(Me.flowPanelApps)
        Me.tilePanelApps.FitParentSize = False
        Me.tilePanelApps.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tilePanelApps.ForeColor = System.Drawing.Color.White
        Me.tilePanelApps.Location = New System.Drawing.Point(80, 118)
        Me.tilePanelApps.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tilePanelApps.Name = "tilePanelApps"
        Me.tilePanelApps.Padding = New System.Windows.Forms.Padding(0, 74, 0, 0)
        Me.tilePanelApps.Size = New System.Drawing.Size(492, 389)
        Me.tilePanelApps.TabIndex = 2
        Me.tilePanelApps.Text = "stackPanelItem1"
        '
        'flowPanelApps
        '
        Me.flowPanelApps.BackColor = System.Drawing.Color.Transparent
        Me.flowPanelApps.Controls.Add(Me.tileXL)
        Me.flowPanelApps.Controls.Add(Me.tileSound)
        Me.flowPanelApps.Controls.Add(Me.tileImages)
        Me.flowPanelApps.Controls.Add(Me.tileControlPanel)
        Me.flowPanelApps.Controls.Add(Me.TileLastUsed)
        Me.flowPanelApps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowPanelApps.Location = New System.Drawing.Point(0, 74)
        Me.flowPanelApps.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.flowPanelApps.Name = "flowPanelApps"
        Me.flowPanelApps.Size = New System.Drawing.Size(492, 315)
        Me.flowPanelApps.SuspendAutoArrange = False
        Me.flowPanelApps.TabIndex = 5
        '
        'tileXL
        '
        Me.tileXL.AnimateParts = True
        Me.tileXL.AnimationInterval = 3000
        Me.tileXL.AnimationSpeed = 15
        Me.tileXL.BackColor = System.Drawing.Color.Transparent
        Me.tileXL.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.tileXL.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.tileXL.Description = "<div style=""font-size:14px;"">My Digital</div><div style=""font-size:14px;"">Documen" & _
            "ts 2012<div>"
        Me.tileXL.DockImage = False
        Me.tileXL.FixedTitle = False
        Me.tileXL.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileXL.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileXL.ForeColor = System.Drawing.Color.White
        Me.tileXL.GradientAngle = 145
        Me.tileXL.Icon = CType(resources.GetObject("tileXL.Icon"), System.Drawing.Image)
        Me.tileXL.IconicText = "Excel-Like Rendering"
        Me.tileXL.Image = CType(resources.GetObject("tileXL.Image"), System.Drawing.Image)
        Me.tileXL.ImageSize = New System.Drawing.Size(0, 0)
        Me.tileXL.IsHtmlDescription = True
        Me.tileXL.Location = New System.Drawing.Point(4, 4)
        Me.tileXL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tileXL.MarginDescriptionLeftTop = New System.Drawing.Point(5, 5)
        Me.tileXL.MarginImageLeftTop = New System.Drawing.Point(5, 5)
        Me.tileXL.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.tileXL.MarginTitleLeftBottom = New System.Drawing.Point(5, 10)
        Me.tileXL.Name = "tileXL"
        Me.tileXL.OffSet = 0
        Me.tileXL.Selected = False
        Me.tileXL.SelectionColor = System.Drawing.Color.Blue
        Me.tileXL.ShowCloseButton = False
        Me.tileXL.ShowHelpButton = False
        Me.tileXL.ShowHover = False
        Me.tileXL.ShowSettingsButton = False
        Me.tileXL.Size = New System.Drawing.Size(315, 142)
        Me.tileXL.TabIndex = 1
        Me.tileXL.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Cyan
        Me.tileXL.Title = "Version:"
        '
        'tileSound
        '
        Me.tileSound.AnimateParts = True
        Me.tileSound.AnimationInterval = 3000
        Me.tileSound.AnimationSpeed = 15
        Me.tileSound.BackColor = System.Drawing.Color.Transparent
        Me.tileSound.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.tileSound.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(82, Byte), Integer), CType(CType(67, Byte), Integer))
        Me.tileSound.Description = ""
        Me.tileSound.DockImage = False
        Me.tileSound.FixedTitle = False
        Me.tileSound.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileSound.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileSound.ForeColor = System.Drawing.Color.White
        Me.tileSound.GradientAngle = 145
        Me.tileSound.Icon = CType(resources.GetObject("tileSound.Icon"), System.Drawing.Image)
        Me.tileSound.IconicText = "Create New Database"
        Me.tileSound.Image = CType(resources.GetObject("tileSound.Image"), System.Drawing.Image)
        Me.tileSound.ImageSize = New System.Drawing.Size(0, 0)
        Me.tileSound.IsHtmlDescription = False
        Me.tileSound.Location = New System.Drawing.Point(327, 4)
        Me.tileSound.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tileSound.MarginDescriptionLeftTop = New System.Drawing.Point(10, 10)
        Me.tileSound.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.tileSound.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.tileSound.MarginTitleLeftBottom = New System.Drawing.Point(0, 5)
        Me.tileSound.Name = "tileSound"
        Me.tileSound.OffSet = 0
        Me.tileSound.Selected = False
        Me.tileSound.SelectionColor = System.Drawing.Color.Blue
        Me.tileSound.ShowCloseButton = False
        Me.tileSound.ShowHelpButton = False
        Me.tileSound.ShowHover = False
        Me.tileSound.ShowSettingsButton = False
        Me.tileSound.Size = New System.Drawing.Size(153, 142)
        Me.tileSound.TabIndex = 4
        Me.tileSound.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Red
        Me.tileSound.Title = "Create New Database"
        '
        'tileImages
        '
        Me.tileImages.AnimateParts = True
        Me.tileImages.AnimationInterval = 3000
        Me.tileImages.AnimationSpeed = 15
        Me.tileImages.BackColor = System.Drawing.Color.Transparent
        Me.tileImages.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(166, Byte), Integer))
        Me.tileImages.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.tileImages.Description = ""
        Me.tileImages.DockImage = False
        Me.tileImages.FixedTitle = False
        Me.tileImages.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileImages.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileImages.ForeColor = System.Drawing.Color.White
        Me.tileImages.GradientAngle = 10
        Me.tileImages.Icon = CType(resources.GetObject("tileImages.Icon"), System.Drawing.Image)
        Me.tileImages.IconicText = "Images"
        Me.tileImages.Image = CType(resources.GetObject("tileImages.Image"), System.Drawing.Image)
        Me.tileImages.ImageSize = New System.Drawing.Size(50, 50)
        Me.tileImages.IsHtmlDescription = False
        Me.tileImages.Location = New System.Drawing.Point(4, 154)
        Me.tileImages.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tileImages.MarginDescriptionLeftTop = New System.Drawing.Point(10, 10)
        Me.tileImages.MarginImageLeftTop = New System.Drawing.Point(40, 20)
        Me.tileImages.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.tileImages.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.tileImages.Name = "tileImages"
        Me.tileImages.OffSet = 0
        Me.tileImages.Selected = False
        Me.tileImages.SelectionColor = System.Drawing.Color.Blue
        Me.tileImages.ShowCloseButton = False
        Me.tileImages.ShowHelpButton = False
        Me.tileImages.ShowHover = False
        Me.tileImages.ShowSettingsButton = False
        Me.tileImages.Size = New System.Drawing.Size(153, 142)
        Me.tileImages.TabIndex = 2
        Me.tileImages.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Purple
        Me.tileImages.Title = "Global Options"
        '
        'tileControlPanel
        '
        Me.tileControlPanel.AnimateParts = True
        Me.tileControlPanel.AnimationInterval = 3000
        Me.tileControlPanel.AnimationSpeed = 15
        Me.tileControlPanel.BackColor = System.Drawing.Color.Transparent
        Me.tileControlPanel.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.tileControlPanel.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.tileControlPanel.Description = ""
        Me.tileControlPanel.DockImage = False
        Me.tileControlPanel.FixedTitle = False
        Me.tileControlPanel.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileControlPanel.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tileControlPanel.ForeColor = System.Drawing.Color.White
        Me.tileControlPanel.GradientAngle = 145
        Me.tileControlPanel.Icon = CType(resources.GetObject("tileControlPanel.Icon"), System.Drawing.Image)
        Me.tileControlPanel.IconicText = "Controlpanel"
        Me.tileControlPanel.Image = CType(resources.GetObject("tileControlPanel.Image"), System.Drawing.Image)
        Me.tileControlPanel.ImageSize = New System.Drawing.Size(48, 48)
        Me.tileControlPanel.IsHtmlDescription = True
        Me.tileControlPanel.Location = New System.Drawing.Point(165, 154)
        Me.tileControlPanel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tileControlPanel.MarginDescriptionLeftTop = New System.Drawing.Point(10, 10)
        Me.tileControlPanel.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.tileControlPanel.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.tileControlPanel.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.tileControlPanel.Name = "tileControlPanel"
        Me.tileControlPanel.OffSet = 0
        Me.tileControlPanel.Selected = False
        Me.tileControlPanel.SelectionColor = System.Drawing.Color.Blue
        Me.tileControlPanel.ShowCloseButton = False
        Me.tileControlPanel.ShowHelpButton = False
        Me.tileControlPanel.ShowHover = False
        Me.tileControlPanel.ShowSettingsButton = False
        Me.tileControlPanel.Size = New System.Drawing.Size(153, 142)
        Me.tileControlPanel.TabIndex = 2
        Me.tileControlPanel.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Green
        Me.tileControlPanel.Title = "Backup Master DB"
        '
        'TileLastUsed
        '
        Me.TileLastUsed.AnimateParts = True
        Me.TileLastUsed.AnimationInterval = 3000
        Me.TileLastUsed.AnimationSpeed = 15
        Me.TileLastUsed.BackColor = System.Drawing.Color.Transparent
        Me.TileLastUsed.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(8, Byte), Integer), CType(CType(84, Byte), Integer))
        Me.TileLastUsed.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(103, Byte), Integer))
        Me.TileLastUsed.Description = ""
        Me.TileLastUsed.DockImage = False
        Me.TileLastUsed.FixedTitle = False
        Me.TileLastUsed.FontText = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TileLastUsed.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TileLastUsed.ForeColor = System.Drawing.Color.White
        Me.TileLastUsed.GradientAngle = 145
        Me.TileLastUsed.Icon = CType(resources.GetObject("TileLastUsed.Icon"), System.Drawing.Image)
        Me.TileLastUsed.IconicText = "Last Used Database"
        Me.TileLastUsed.Image = CType(resources.GetObject("TileLastUsed.Image"), System.Drawing.Image)
        Me.TileLastUsed.ImageSize = New System.Drawing.Size(0, 0)
        Me.TileLastUsed.IsHtmlDescription = True
        Me.TileLastUsed.Location = New System.Drawing.Point(326, 154)
        Me.TileLastUsed.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TileLastUsed.MarginDescriptionLeftTop = New System.Drawing.Point(5, 5)
        Me.TileLastUsed.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.TileLastUsed.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.TileLastUsed.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.TileLastUsed.Name = "TileLastUsed"
        Me.TileLastUsed.OffSet = 0
        Me.TileLastUsed.Selected = False
        Me.TileLastUsed.SelectionColor = System.Drawing.Color.Blue
        Me.TileLastUsed.ShowCloseButton = False
        Me.TileLastUsed.ShowHelpButton = False
        Me.TileLastUsed.ShowHover = False
        Me.TileLastUsed.ShowSettingsButton = False
        Me.TileLastUsed.Size = New System.Drawing.Size(153, 142)
        Me.TileLastUsed.TabIndex = 12
        Me.TileLastUsed.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.OrangeGradient
        Me.TileLastUsed.Title = "Last Used Database"
        '
        'StackPanelItem1
        '
        Me.StackPanelItem1.BackColor = System.Drawing.Color.Transparent
        Me.StackPanelItem1.Caption = "My Databases"
        Me.StackPanelItem1.CaptionLocation = New System.Drawing.Point(0, 8)
        Me.StackPanelItem1.Controls.Add(Me.ElTab1)
        Me.StackPanelItem1.FitParentSize = False
        Me.StackPanelItem1.Font = New System.Drawing.Font("Segoe UI", 15.75!)
        Me.StackPanelItem1.Location = New System.Drawing.Point(602, 118)
        Me.StackPanelItem1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.StackPanelItem1.Name = "StackPanelItem1"
        Me.StackPanelItem1.Size = New System.Drawing.Size(935, 389)
        Me.StackPanelItem1.TabIndex = 5
        Me.StackPanelItem1.Text = "StackPanelItem1"
        '
        'ElTab1
        '
        Me.ElTab1.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidFill
        Me.ElTab1.BackgroundStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.ElTab1.BorderColor = System.Drawing.Color.DarkBlue
        Me.ElTab1.Location = New System.Drawing.Point(0, 74)
        Me.ElTab1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab1.Name = "ElTab1"
        Me.ElTab1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
        Me.ElTab1.Size = New System.Drawing.Size(935, 302)
        Me.ElTab1.TabCaptionStyle.BorderStyle = Draterio.Windows.Forms.v1.EntryLib.TabCaptionBorderStyles.Rounded
        Me.ElTab1.TabCaptionStyle.StateStyles.FocusStyle.BackgroundPaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidFill
        Me.ElTab1.TabCaptionStyle.StateStyles.FocusStyle.BackgroundSolidColor = System.Drawing.SystemColors.ActiveCaption
        Me.ElTab1.TabIndex = 0
        Me.ElTab1.TabPages.Add(Me.ElTabPage1)
        Me.ElTab1.TabPages.Add(Me.ElTabPage2)
        Me.ElTab1.TabPages.Add(Me.ElTabPage3)
        Me.ElTab1.TabPages.Add(Me.ElTabPage4)
        Me.ElTab1.TabPages.Add(Me.ElTabPage5)
        Me.ElTab1.TabPages.Add(Me.ElTabPage6)
        Me.ElTab1.TabPages.Add(Me.ElTabPage7)
        Me.ElTab1.TabPages.Add(Me.ElTabPage8)
        Me.ElTab1.VisualStyle = Draterio.Windows.Forms.v1.EntryLib.TabVisualStyles.Office2007
        '
        'ElTabPage1
        '
        Me.ElTabPage1.BackgroundStyle.GradientEndColor = System.Drawing.Color.ForestGreen
        Me.ElTabPage1.BackgroundStyle.GradientStartColor = System.Drawing.Color.LightGreen
        Me.ElTabPage1.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidFill
        Me.ElTabPage1.CaptionTextStyle.Text = "Frequently Used"
        Me.ElTabPage1.Controls.Add(Me.TileTableLayoutPanel1)
        Me.ElTabPage1.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage1.Name = "ElTabPage1"
        Me.ElTabPage1.Size = New System.Drawing.Size(933, 274)
        '
        'TileTableLayoutPanel1
        '
        Me.TileTableLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.TileTableLayoutPanel1.ColumnCount = 5
        Me.TileTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TileTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TileTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TileTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TileTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB6, 0, 1)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB8, 0, 1)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB7, 0, 1)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB10, 0, 1)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB9, 0, 1)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB1, 0, 0)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB2, 1, 0)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB3, 2, 0)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB4, 3, 0)
        Me.TileTableLayoutPanel1.Controls.Add(Me.Tab1DB5, 4, 0)
        Me.TileTableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TileTableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TileTableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TileTableLayoutPanel1.Name = "TileTableLayoutPanel1"
        Me.TileTableLayoutPanel1.RowCount = 2
        Me.TileTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TileTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TileTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TileTableLayoutPanel1.Size = New System.Drawing.Size(933, 274)
        Me.TileTableLayoutPanel1.TabIndex = 1
        '
        'Tab1DB6
        '
        Me.Tab1DB6.AnimateParts = True
        Me.Tab1DB6.AnimationInterval = 3000
        Me.Tab1DB6.AnimationSpeed = 15
        Me.Tab1DB6.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB6.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.Tab1DB6.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.Tab1DB6.Description = ""
        Me.Tab1DB6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB6.DockImage = False
        Me.Tab1DB6.FixedTitle = False
        Me.Tab1DB6.FontText = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB6.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB6.ForeColor = System.Drawing.Color.White
        Me.Tab1DB6.GradientAngle = 145
        Me.Tab1DB6.Icon = CType(resources.GetObject("Tab1DB6.Icon"), System.Drawing.Image)
        Me.Tab1DB6.IconicText = "Presidents.vdb4"
        Me.Tab1DB6.Image = CType(resources.GetObject("Tab1DB6.Image"), System.Drawing.Image)
        Me.Tab1DB6.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB6.IsHtmlDescription = True
        Me.Tab1DB6.Location = New System.Drawing.Point(4, 141)
        Me.Tab1DB6.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB6.MarginDescriptionLeftTop = New System.Drawing.Point(-75, 5)
        Me.Tab1DB6.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.Tab1DB6.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB6.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.Tab1DB6.Name = "Tab1DB6"
        Me.Tab1DB6.OffSet = 0
        Me.Tab1DB6.Selected = False
        Me.Tab1DB6.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB6.ShowCloseButton = False
        Me.Tab1DB6.ShowHelpButton = False
        Me.Tab1DB6.ShowHover = False
        Me.Tab1DB6.ShowSettingsButton = True
        Me.Tab1DB6.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB6.TabIndex = 18
        Me.Tab1DB6.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Black
        Me.Tab1DB6.Title = ""
        '
        'Tab1DB8
        '
        Me.Tab1DB8.AnimateParts = True
        Me.Tab1DB8.AnimationInterval = 3000
        Me.Tab1DB8.AnimationSpeed = 15
        Me.Tab1DB8.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB8.BackColorFrom = System.Drawing.Color.Maroon
        Me.Tab1DB8.BackColorTo = System.Drawing.Color.Firebrick
        Me.Tab1DB8.Description = ""
        Me.Tab1DB8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB8.DockImage = False
        Me.Tab1DB8.FixedTitle = False
        Me.Tab1DB8.FontText = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB8.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB8.ForeColor = System.Drawing.Color.White
        Me.Tab1DB8.GradientAngle = 145
        Me.Tab1DB8.Icon = CType(resources.GetObject("Tab1DB8.Icon"), System.Drawing.Image)
        Me.Tab1DB8.IconicText = "Presidents.vdb4"
        Me.Tab1DB8.Image = CType(resources.GetObject("Tab1DB8.Image"), System.Drawing.Image)
        Me.Tab1DB8.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB8.IsHtmlDescription = True
        Me.Tab1DB8.Location = New System.Drawing.Point(190, 141)
        Me.Tab1DB8.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB8.MarginDescriptionLeftTop = New System.Drawing.Point(-75, 5)
        Me.Tab1DB8.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.Tab1DB8.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB8.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.Tab1DB8.Name = "Tab1DB8"
        Me.Tab1DB8.OffSet = 0
        Me.Tab1DB8.Selected = False
        Me.Tab1DB8.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB8.ShowCloseButton = False
        Me.Tab1DB8.ShowHelpButton = False
        Me.Tab1DB8.ShowHover = False
        Me.Tab1DB8.ShowSettingsButton = True
        Me.Tab1DB8.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB8.TabIndex = 17
        Me.Tab1DB8.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Burgundy
        Me.Tab1DB8.Title = ""
        '
        'Tab1DB7
        '
        Me.Tab1DB7.AnimateParts = True
        Me.Tab1DB7.AnimationInterval = 3000
        Me.Tab1DB7.AnimationSpeed = 15
        Me.Tab1DB7.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB7.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Tab1DB7.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.Tab1DB7.Description = ""
        Me.Tab1DB7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB7.DockImage = False
        Me.Tab1DB7.FixedTitle = False
        Me.Tab1DB7.FontText = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB7.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB7.ForeColor = System.Drawing.Color.White
        Me.Tab1DB7.GradientAngle = 145
        Me.Tab1DB7.Icon = CType(resources.GetObject("Tab1DB7.Icon"), System.Drawing.Image)
        Me.Tab1DB7.IconicText = "Presidents.vdb4"
        Me.Tab1DB7.Image = CType(resources.GetObject("Tab1DB7.Image"), System.Drawing.Image)
        Me.Tab1DB7.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB7.IsHtmlDescription = True
        Me.Tab1DB7.Location = New System.Drawing.Point(376, 141)
        Me.Tab1DB7.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB7.MarginDescriptionLeftTop = New System.Drawing.Point(-75, 5)
        Me.Tab1DB7.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.Tab1DB7.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB7.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.Tab1DB7.Name = "Tab1DB7"
        Me.Tab1DB7.OffSet = 0
        Me.Tab1DB7.Selected = False
        Me.Tab1DB7.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB7.ShowCloseButton = False
        Me.Tab1DB7.ShowHelpButton = False
        Me.Tab1DB7.ShowHover = False
        Me.Tab1DB7.ShowSettingsButton = True
        Me.Tab1DB7.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB7.TabIndex = 16
        Me.Tab1DB7.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Gold
        Me.Tab1DB7.Title = ""
        '
        'Tab1DB10
        '
        Me.Tab1DB10.AnimateParts = True
        Me.Tab1DB10.AnimationInterval = 3000
        Me.Tab1DB10.AnimationSpeed = 15
        Me.Tab1DB10.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB10.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(166, Byte), Integer))
        Me.Tab1DB10.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.Tab1DB10.Description = ""
        Me.Tab1DB10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB10.DockImage = False
        Me.Tab1DB10.FixedTitle = False
        Me.Tab1DB10.FontText = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB10.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB10.ForeColor = System.Drawing.Color.White
        Me.Tab1DB10.GradientAngle = 145
        Me.Tab1DB10.Icon = CType(resources.GetObject("Tab1DB10.Icon"), System.Drawing.Image)
        Me.Tab1DB10.IconicText = "Presidents.vdb4"
        Me.Tab1DB10.Image = CType(resources.GetObject("Tab1DB10.Image"), System.Drawing.Image)
        Me.Tab1DB10.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB10.IsHtmlDescription = True
        Me.Tab1DB10.Location = New System.Drawing.Point(562, 141)
        Me.Tab1DB10.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB10.MarginDescriptionLeftTop = New System.Drawing.Point(-75, 5)
        Me.Tab1DB10.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.Tab1DB10.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB10.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.Tab1DB10.Name = "Tab1DB10"
        Me.Tab1DB10.OffSet = 0
        Me.Tab1DB10.Selected = False
        Me.Tab1DB10.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB10.ShowCloseButton = False
        Me.Tab1DB10.ShowHelpButton = False
        Me.Tab1DB10.ShowHover = False
        Me.Tab1DB10.ShowSettingsButton = True
        Me.Tab1DB10.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB10.TabIndex = 15
        Me.Tab1DB10.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Purple
        Me.Tab1DB10.Title = ""
        '
        'Tab1DB9
        '
        Me.Tab1DB9.AnimateParts = True
        Me.Tab1DB9.AnimationInterval = 3000
        Me.Tab1DB9.AnimationSpeed = 15
        Me.Tab1DB9.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB9.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(131, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.Tab1DB9.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(155, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(57, Byte), Integer))
        Me.Tab1DB9.Description = ""
        Me.Tab1DB9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB9.DockImage = False
        Me.Tab1DB9.FixedTitle = False
        Me.Tab1DB9.FontText = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB9.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB9.ForeColor = System.Drawing.Color.White
        Me.Tab1DB9.GradientAngle = 145
        Me.Tab1DB9.Icon = CType(resources.GetObject("Tab1DB9.Icon"), System.Drawing.Image)
        Me.Tab1DB9.IconicText = "MyPetsHistory.vbd4"
        Me.Tab1DB9.Image = CType(resources.GetObject("Tab1DB9.Image"), System.Drawing.Image)
        Me.Tab1DB9.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB9.IsHtmlDescription = True
        Me.Tab1DB9.Location = New System.Drawing.Point(748, 141)
        Me.Tab1DB9.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB9.MarginDescriptionLeftTop = New System.Drawing.Point(5, 5)
        Me.Tab1DB9.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.Tab1DB9.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB9.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.Tab1DB9.Name = "Tab1DB9"
        Me.Tab1DB9.OffSet = 0
        Me.Tab1DB9.Selected = False
        Me.Tab1DB9.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB9.ShowCloseButton = False
        Me.Tab1DB9.ShowHelpButton = False
        Me.Tab1DB9.ShowHover = False
        Me.Tab1DB9.ShowSettingsButton = False
        Me.Tab1DB9.Size = New System.Drawing.Size(181, 129)
        Me.Tab1DB9.TabIndex = 14
        Me.Tab1DB9.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Blue
        Me.Tab1DB9.Title = "MyPetsHistory.vbd4"
        '
        'Tab1DB1
        '
        Me.Tab1DB1.AnimateParts = True
        Me.Tab1DB1.AnimationInterval = 3000
        Me.Tab1DB1.AnimationSpeed = 15
        Me.Tab1DB1.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB1.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.Tab1DB1.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.Tab1DB1.Description = ""
        Me.Tab1DB1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB1.DockImage = False
        Me.Tab1DB1.FixedTitle = False
        Me.Tab1DB1.FontText = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB1.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB1.ForeColor = System.Drawing.Color.White
        Me.Tab1DB1.GradientAngle = 145
        Me.Tab1DB1.Icon = CType(resources.GetObject("Tab1DB1.Icon"), System.Drawing.Image)
        Me.Tab1DB1.IconicText = "Presidents.vdb4"
        Me.Tab1DB1.Image = CType(resources.GetObject("Tab1DB1.Image"), System.Drawing.Image)
        Me.Tab1DB1.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB1.IsHtmlDescription = True
        Me.Tab1DB1.Location = New System.Drawing.Point(4, 4)
        Me.Tab1DB1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB1.MarginDescriptionLeftTop = New System.Drawing.Point(-75, 5)
        Me.Tab1DB1.MarginImageLeftTop = New System.Drawing.Point(35, 30)
        Me.Tab1DB1.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB1.MarginTitleLeftBottom = New System.Drawing.Point(5, 5)
        Me.Tab1DB1.Name = "Tab1DB1"
        Me.Tab1DB1.OffSet = 0
        Me.Tab1DB1.Selected = False
        Me.Tab1DB1.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB1.ShowCloseButton = False
        Me.Tab1DB1.ShowHelpButton = False
        Me.Tab1DB1.ShowHover = False
        Me.Tab1DB1.ShowSettingsButton = True
        Me.Tab1DB1.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB1.TabIndex = 13
        Me.Tab1DB1.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Green
        Me.Tab1DB1.Title = "Presidents.vdb4"
        '
        'Tab1DB2
        '
        Me.Tab1DB2.AnimateParts = True
        Me.Tab1DB2.AnimationInterval = 3000
        Me.Tab1DB2.AnimationSpeed = 15
        Me.Tab1DB2.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB2.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Tab1DB2.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(82, Byte), Integer), CType(CType(67, Byte), Integer))
        Me.Tab1DB2.Description = ""
        Me.Tab1DB2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB2.DockImage = False
        Me.Tab1DB2.FixedTitle = False
        Me.Tab1DB2.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB2.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB2.ForeColor = System.Drawing.Color.White
        Me.Tab1DB2.GradientAngle = 10
        Me.Tab1DB2.Icon = CType(resources.GetObject("Tab1DB2.Icon"), System.Drawing.Image)
        Me.Tab1DB2.IconicText = ""
        Me.Tab1DB2.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB2.IsHtmlDescription = False
        Me.Tab1DB2.Location = New System.Drawing.Point(190, 4)
        Me.Tab1DB2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB2.MarginDescriptionLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB2.MarginImageLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB2.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB2.MarginTitleLeftBottom = New System.Drawing.Point(10, 5)
        Me.Tab1DB2.Name = "Tab1DB2"
        Me.Tab1DB2.OffSet = 1
        Me.Tab1DB2.Selected = False
        Me.Tab1DB2.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB2.ShowCloseButton = True
        Me.Tab1DB2.ShowHelpButton = False
        Me.Tab1DB2.ShowHover = True
        Me.Tab1DB2.ShowSettingsButton = False
        Me.Tab1DB2.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB2.TabIndex = 19
        Me.Tab1DB2.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Red
        Me.Tab1DB2.Title = ""
        '
        'Tab1DB3
        '
        Me.Tab1DB3.AnimateParts = True
        Me.Tab1DB3.AnimationInterval = 3000
        Me.Tab1DB3.AnimationSpeed = 15
        Me.Tab1DB3.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB3.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(8, Byte), Integer), CType(CType(84, Byte), Integer))
        Me.Tab1DB3.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(19, Byte), Integer), CType(CType(103, Byte), Integer))
        Me.Tab1DB3.Description = ""
        Me.Tab1DB3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB3.DockImage = False
        Me.Tab1DB3.FixedTitle = False
        Me.Tab1DB3.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB3.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB3.ForeColor = System.Drawing.Color.White
        Me.Tab1DB3.GradientAngle = 10
        Me.Tab1DB3.Icon = CType(resources.GetObject("Tab1DB3.Icon"), System.Drawing.Image)
        Me.Tab1DB3.IconicText = ""
        Me.Tab1DB3.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB3.IsHtmlDescription = False
        Me.Tab1DB3.Location = New System.Drawing.Point(376, 4)
        Me.Tab1DB3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB3.MarginDescriptionLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB3.MarginImageLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB3.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB3.MarginTitleLeftBottom = New System.Drawing.Point(10, 5)
        Me.Tab1DB3.Name = "Tab1DB3"
        Me.Tab1DB3.OffSet = 1
        Me.Tab1DB3.Selected = False
        Me.Tab1DB3.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB3.ShowCloseButton = True
        Me.Tab1DB3.ShowHelpButton = False
        Me.Tab1DB3.ShowHover = True
        Me.Tab1DB3.ShowSettingsButton = False
        Me.Tab1DB3.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB3.TabIndex = 20
        Me.Tab1DB3.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.OrangeGradient
        Me.Tab1DB3.Title = ""
        '
        'Tab1DB4
        '
        Me.Tab1DB4.AnimateParts = True
        Me.Tab1DB4.AnimationInterval = 3000
        Me.Tab1DB4.AnimationSpeed = 15
        Me.Tab1DB4.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB4.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(81, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.Tab1DB4.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.Tab1DB4.Description = ""
        Me.Tab1DB4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB4.DockImage = False
        Me.Tab1DB4.FixedTitle = False
        Me.Tab1DB4.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB4.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB4.ForeColor = System.Drawing.Color.White
        Me.Tab1DB4.GradientAngle = 10
        Me.Tab1DB4.Icon = CType(resources.GetObject("Tab1DB4.Icon"), System.Drawing.Image)
        Me.Tab1DB4.IconicText = ""
        Me.Tab1DB4.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB4.IsHtmlDescription = False
        Me.Tab1DB4.Location = New System.Drawing.Point(562, 4)
        Me.Tab1DB4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB4.MarginDescriptionLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB4.MarginImageLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB4.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB4.MarginTitleLeftBottom = New System.Drawing.Point(10, 5)
        Me.Tab1DB4.Name = "Tab1DB4"
        Me.Tab1DB4.OffSet = 1
        Me.Tab1DB4.Selected = False
        Me.Tab1DB4.SelectionColor = System.Drawing.Color.Blue
        Me.Tab1DB4.ShowCloseButton = True
        Me.Tab1DB4.ShowHelpButton = False
        Me.Tab1DB4.ShowHover = True
        Me.Tab1DB4.ShowSettingsButton = False
        Me.Tab1DB4.Size = New System.Drawing.Size(178, 129)
        Me.Tab1DB4.TabIndex = 21
        Me.Tab1DB4.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Green
        Me.Tab1DB4.Title = ""
        '
        'Tab1DB5
        '
        Me.Tab1DB5.AnimateParts = True
        Me.Tab1DB5.AnimationInterval = 3000
        Me.Tab1DB5.AnimationSpeed = 15
        Me.Tab1DB5.BackColor = System.Drawing.Color.Transparent
        Me.Tab1DB5.BackColorFrom = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tab1DB5.BackColorTo = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tab1DB5.Description = ""
        Me.Tab1DB5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab1DB5.DockImage = False
        Me.Tab1DB5.FixedTitle = False
        Me.Tab1DB5.FontText = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB5.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab1DB5.ForeColor = System.Drawing.Color.White
        Me.Tab1DB5.GradientAngle = 10
        Me.Tab1DB5.Icon = CType(resources.GetObject("Tab1DB5.Icon"), System.Drawing.Image)
        Me.Tab1DB5.IconicText = ""
        Me.Tab1DB5.ImageSize = New System.Drawing.Size(0, 0)
        Me.Tab1DB5.IsHtmlDescription = False
        Me.Tab1DB5.Location = New System.Drawing.Point(748, 4)
        Me.Tab1DB5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Tab1DB5.MarginDescriptionLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB5.MarginImageLeftTop = New System.Drawing.Point(10, 10)
        Me.Tab1DB5.MarginImageRightBottom = New System.Drawing.Point(0, 0)
        Me.Tab1DB5.MarginTitleLeftBottom = New System.Drawing.Point(10, 5)
        Me.Tab1DB5.Name = "Tab1DB5"
        Me.Tab1DB5.OffSet = 1
        Me.Tab1DB5.Selected = False
        Me.Tab1DB5.SelectionColor = System.Drawing.Color.SkyBlue
        Me.Tab1DB5.ShowCloseButton = True
        Me.Tab1DB5.ShowHelpButton = False
        Me.Tab1DB5.ShowHover = True
        Me.Tab1DB5.ShowSettingsButton = False
        Me.Tab1DB5.Size = New System.Drawing.Size(181, 129)
        Me.Tab1DB5.TabIndex = 22
        Me.Tab1DB5.TileColor = SYSALIN.Controls.Grid.Container.EnTileColor.Cyan
        Me.Tab1DB5.Title = ""
        '
        'ElTabPage2
        '
        Me.ElTabPage2.CaptionTextStyle.Text = "Home Life"
        Me.ElTabPage2.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage2.Name = "ElTabPage2"
        Me.ElTabPage2.Size = New System.Drawing.Size(933, 274)
        '
        'ElTabPage3
        '
        Me.ElTabPage3.CaptionTextStyle.Text = "Family && Friends"
        Me.ElTabPage3.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage3.Name = "ElTabPage3"
        Me.ElTabPage3.Size = New System.Drawing.Size(933, 274)
        '
        'ElTabPage4
        '
        Me.ElTabPage4.CaptionTextStyle.Text = "ElTabPage4"
        Me.ElTabPage4.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage4.Name = "ElTabPage4"
        Me.ElTabPage4.Size = New System.Drawing.Size(933, 274)
        '
        'ElTabPage5
        '
        Me.ElTabPage5.CaptionTextStyle.Text = "ElTabPage5"
        Me.ElTabPage5.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage5.Name = "ElTabPage5"
        Me.ElTabPage5.Size = New System.Drawing.Size(933, 274)
        '
        'ElTabPage6
        '
        Me.ElTabPage6.CaptionTextStyle.Text = "ElTabPage6"
        Me.ElTabPage6.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage6.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage6.Name = "ElTabPage6"
        Me.ElTabPage6.Size = New System.Drawing.Size(933, 274)
        '
        'ElTabPage7
        '
        Me.ElTabPage7.CaptionTextStyle.Text = "ElTabPage7"
        Me.ElTabPage7.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage7.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage7.Name = "ElTabPage7"
        Me.ElTabPage7.Size = New System.Drawing.Size(933, 274)
        '
        'ElTabPage8
        '
        Me.ElTabPage8.CaptionTextStyle.Text = "ElTabPage8"
        Me.ElTabPage8.Location = New System.Drawing.Point(1, 27)
        Me.ElTabPage8.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ElTabPage8.Name = "ElTabPage8"
        Me.ElTabPage8.Size = New System.Drawing.Size(933, 274)
        '
        'ManagementConsol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1572, 538)
        Me.Controls.Add(Me.mainPanel)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.Name = "ManagementConsol"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VelriTo Management Consol"
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mainPanel.ResumeLayout(False)
        Me.tilePanelApps.ResumeLayout(False)
        Me.flowPanelApps.ResumeLayout(False)
        Me.StackPanelItem1.ResumeLayout(False)
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab1.ResumeLayout(False)
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage1.ResumeLayout(False)
        Me.TileTableLayoutPanel1.ResumeLayout(False)
        CType(Me.ElTabPage2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    Private WithEvents mainPanel As SYSALIN.Controls.Grid.Container.StackPanel
    Private WithEvents tilePanelApps As SYSALIN.Controls.Grid.Container.StackPanelItem
    Private WithEvents flowPanelApps As SYSALIN.Controls.Grid.Container.TileFlowLayoutPanel
    Private WithEvents tileXL As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents tileSound As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents tileImages As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents tileControlPanel As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents TileLastUsed As SYSALIN.Controls.Grid.Container.TextImageTile
    Friend WithEvents StackPanelItem1 As SYSALIN.Controls.Grid.Container.StackPanelItem
    Friend WithEvents ElTab1 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents ElTabPage1 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage2 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage3 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage4 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage5 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage6 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage7 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage8 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents TileTableLayoutPanel1 As SYSALIN.Controls.Grid.Container.TileTableLayoutPanel
    Private WithEvents Tab1DB1 As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents Tab1DB9 As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents Tab1DB6 As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents Tab1DB8 As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents Tab1DB7 As SYSALIN.Controls.Grid.Container.TextImageTile
    Private WithEvents Tab1DB10 As SYSALIN.Controls.Grid.Container.TextImageTile
    Friend WithEvents Tab1DB2 As SYSALIN.Controls.Grid.Container.TextImageTile
    Friend WithEvents Tab1DB3 As SYSALIN.Controls.Grid.Container.TextImageTile
    Friend WithEvents Tab1DB4 As SYSALIN.Controls.Grid.Container.TextImageTile
    Friend WithEvents Tab1DB5 As SYSALIN.Controls.Grid.Container.TextImageTile
End Class
