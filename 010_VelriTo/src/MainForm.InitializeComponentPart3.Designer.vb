Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim KRichToolTipItem1 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem2 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem3 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem4 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem5 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem6 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem7 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem8 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem9 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem10 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem11 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        Dim KRichToolTipItem12 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem
        '
        'ElListBox4
        '
        Me.ElListBox4.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElListBox4.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElListBox4.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox4.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox4.DescriptionForeColor = System.Drawing.Color.Gray
        Me.ElListBox4.Expanded = True
        Me.ElListBox4.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox4.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.ElListBox4.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.ElListBox4.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox4.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox4.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox4.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.ElListBox4.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox4.FooterStyle.Visible = False
        Me.ElListBox4.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElListBox4.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElListBox4.HeaderStyle.Height = 24
        Me.ElListBox4.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox4.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElListBox4.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElListBox4.HeaderStyle.TextStyle.Text = "lbNodeFolderDownload"
        Me.ElListBox4.ItemForeColor = System.Drawing.Color.Black
        Me.ElListBox4.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox4.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElListBox4.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElListBox4.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElListBox4.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElListBox4.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.ElListBox4.Location = New System.Drawing.Point(681, 390)
        Me.ElListBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.ElListBox4.Name = "ElListBox4"
        Me.ElListBox4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElListBox4.Size = New System.Drawing.Size(153, 129)
        Me.ElListBox4.StyleManager = Me.KStyleManager1
        Me.ElListBox4.TabIndex = 92
        Me.ElListBox4.Visible = False
        '
        'KFormManager1
        '
        Me.KFormManager1.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Desktop
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.KFormManager1.VisualStyle = Draterio.Windows.Forms.v1.Common.ControlVisualStyles.Office2007Blue
        '
        'ElModalBox1
        '
        Me.ElModalBox1.CloseOnClick = False
        Me.ElModalBox1.StyleManager = Me.KStyleManager1
        '
        'ImageList32
        '
        Me.ImageList32.ImageStream = CType(resources.GetObject("ImageList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList32.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList32.Images.SetKeyName(0, "BringToFront.png")
        Me.ImageList32.Images.SetKeyName(1, "Redo.png")
        Me.ImageList32.Images.SetKeyName(2, "Folder Remove.png")
        Me.ImageList32.Images.SetKeyName(3, "Folder Settings.png")
        Me.ImageList32.Images.SetKeyName(4, "Computer Case.png")
        Me.ImageList32.Images.SetKeyName(5, "Folder Empty.png")
        '
        'ImageListMenu
        '
        Me.ImageListMenu.ImageStream = CType(resources.GetObject("ImageListMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMenu.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMenu.Images.SetKeyName(0, "Database Add.png")
        Me.ImageListMenu.Images.SetKeyName(1, "Database Accept.png")
        Me.ImageListMenu.Images.SetKeyName(2, "Database Edit.png")
        Me.ImageListMenu.Images.SetKeyName(3, "Database Remove.png")
        Me.ImageListMenu.Images.SetKeyName(4, "Database Lock.png")
        Me.ImageListMenu.Images.SetKeyName(5, "Settings 2.png")
        Me.ImageListMenu.Images.SetKeyName(6, "Database Search.png")
        Me.ImageListMenu.Images.SetKeyName(7, "Delete16.png")
        Me.ImageListMenu.Images.SetKeyName(8, "Database Lock.png")
        Me.ImageListMenu.Images.SetKeyName(9, "Database Settings.png")
        Me.ImageListMenu.Images.SetKeyName(10, "Document Settings.png")
        Me.ImageListMenu.Images.SetKeyName(11, "Pencil 2.png")
        '
        'RichTextBoxConverter
        '
        Me.RichTextBoxConverter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxConverter.Location = New System.Drawing.Point(984, 32)
        Me.RichTextBoxConverter.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBoxConverter.Name = "RichTextBoxConverter"
        Me.RichTextBoxConverter.Size = New System.Drawing.Size(133, 118)
        Me.RichTextBoxConverter.TabIndex = 94
        Me.RichTextBoxConverter.Text = ""
        Me.RichTextBoxConverter.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblRegisteredTo, Me.lblDatabaseLocation, Me.lblDBSize, Me.lblVersionControl, Me.ToolStripActionLabel, Me.lblLoginName})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 718)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 13, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1156, 25)
        Me.StatusStrip1.TabIndex = 95
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblRegisteredTo
        '
        Me.lblRegisteredTo.Name = "lblRegisteredTo"
        Me.lblRegisteredTo.Size = New System.Drawing.Size(104, 20)
        Me.lblRegisteredTo.Text = "Registered To:"
        '
        'lblDatabaseLocation
        '
        Me.lblDatabaseLocation.Name = "lblDatabaseLocation"
        Me.lblDatabaseLocation.Size = New System.Drawing.Size(140, 20)
        Me.lblDatabaseLocation.Text = "Database Location: "
        '
        'lblDBSize
        '
        Me.lblDBSize.Name = "lblDBSize"
        Me.lblDBSize.Size = New System.Drawing.Size(43, 20)
        Me.lblDBSize.Text = "Size: "
        '
        'lblVersionControl
        '
        Me.lblVersionControl.Name = "lblVersionControl"
        Me.lblVersionControl.Size = New System.Drawing.Size(139, 20)
        Me.lblVersionControl.Text = "Version Control: Off"
        '
        'ToolStripActionLabel
        '
        Me.ToolStripActionLabel.Name = "ToolStripActionLabel"
        Me.ToolStripActionLabel.Size = New System.Drawing.Size(0, 20)
        '
        'lblLoginName
        '
        Me.lblLoginName.Name = "lblLoginName"
        Me.lblLoginName.Size = New System.Drawing.Size(0, 20)
        '
        'KRichToolTip1
        '
        Me.KRichToolTip1.StyleManager = Me.KStyleManager1
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.KRichToolTip1.ToolTipStyle.MiddleTextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.KRichToolTip1.ToolTipStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        '
        'btnOpenDatabase
        '
        Me.btnOpenDatabase.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOpenDatabase.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOpenDatabase.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOpenDatabase.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOpenDatabase.ButtonStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonStyles.DropDownButton
        Me.btnOpenDatabase.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOpenDatabase.DropDownContextMenuStrip = Me.ContextMenuStrip_OpenDB
        Me.btnOpenDatabase.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenDatabase.Location = New System.Drawing.Point(96, 0)
        Me.btnOpenDatabase.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOpenDatabase.Name = "btnOpenDatabase"
        Me.btnOpenDatabase.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem1.Enabled = False
        Me.KRichToolTip1.SetRichToolTip(Me.btnOpenDatabase, KRichToolTipItem1)
        Me.btnOpenDatabase.Size = New System.Drawing.Size(147, 67)
        Me.btnOpenDatabase.StyleManager = Me.KStyleManager1
        Me.btnOpenDatabase.TabIndex = 3
        Me.btnOpenDatabase.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenDatabase.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnOpenDatabase.TextStyle.Text = "Open DB"
        '
        'btnOptions
        '
        Me.btnOptions.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOptions.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOptions.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOptions.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnOptions.ButtonStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonStyles.DropDownButton
        Me.btnOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOptions.DropDownContextMenuStrip = Me.ContextMenuStripDBOptions
        Me.btnOptions.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOptions.Location = New System.Drawing.Point(400, 33)
        Me.btnOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem2.HeaderText = "Version Control"
        KRichToolTipItem2.MiddleText = "Turn version control on or off"
        Me.KRichToolTip1.SetRichToolTip(Me.btnOptions, KRichToolTipItem2)
        Me.btnOptions.Size = New System.Drawing.Size(200, 34)
        Me.btnOptions.StyleManager = Me.KStyleManager1
        Me.btnOptions.TabIndex = 5
        Me.btnOptions.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptions.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnOptions.TextStyle.Text = "Version Control"
        '
        'btnFirefoxToMHT
        '
        Me.btnFirefoxToMHT.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnFirefoxToMHT.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnFirefoxToMHT.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnFirefoxToMHT.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnFirefoxToMHT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFirefoxToMHT.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFirefoxToMHT.Location = New System.Drawing.Point(400, 0)
        Me.btnFirefoxToMHT.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFirefoxToMHT.Name = "btnFirefoxToMHT"
        Me.btnFirefoxToMHT.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem3.HeaderText = "Firefox to MHT"
        KRichToolTipItem3.MiddleText = "Capture currently selected webpage from Firefox"
        Me.KRichToolTip1.SetRichToolTip(Me.btnFirefoxToMHT, KRichToolTipItem3)
        Me.btnFirefoxToMHT.Size = New System.Drawing.Size(200, 33)
        Me.btnFirefoxToMHT.StyleManager = Me.KStyleManager1
        Me.btnFirefoxToMHT.TabIndex = 4
        Me.btnFirefoxToMHT.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFirefoxToMHT.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnFirefoxToMHT.TextStyle.Text = "Firefox To MHT"
        '
        'btnEncryptDB
        '
        Me.btnEncryptDB.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncryptDB.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncryptDB.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncryptDB.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnEncryptDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnEncryptDB.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEncryptDB.Location = New System.Drawing.Point(200, 33)
        Me.btnEncryptDB.Margin = New System.Windows.Forms.Padding(0)
        Me.btnEncryptDB.Name = "btnEncryptDB"
        Me.btnEncryptDB.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem4.HeaderText = "Database Encryption"
        KRichToolTipItem4.MiddleText = "Encrypt your document database with 256 bit encryption."
        Me.KRichToolTip1.SetRichToolTip(Me.btnEncryptDB, KRichToolTipItem4)
        Me.btnEncryptDB.Size = New System.Drawing.Size(200, 34)
        Me.btnEncryptDB.StyleManager = Me.KStyleManager1
        Me.btnEncryptDB.TabIndex = 3
        Me.btnEncryptDB.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEncryptDB.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnEncryptDB.TextStyle.Text = "Encrypt Database"
        '
        'btnIEToMHT
        '
        Me.btnIEToMHT.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnIEToMHT.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnIEToMHT.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnIEToMHT.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnIEToMHT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnIEToMHT.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIEToMHT.Location = New System.Drawing.Point(200, 0)
        Me.btnIEToMHT.Margin = New System.Windows.Forms.Padding(0)
        Me.btnIEToMHT.Name = "btnIEToMHT"
        Me.btnIEToMHT.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem5.HeaderText = "IE to MHT"
        KRichToolTipItem5.MiddleText = "Capture one or more web pages from Internet Explorer"
        Me.KRichToolTip1.SetRichToolTip(Me.btnIEToMHT, KRichToolTipItem5)
        Me.btnIEToMHT.Size = New System.Drawing.Size(200, 33)
        Me.btnIEToMHT.StyleManager = Me.KStyleManager1
        Me.btnIEToMHT.TabIndex = 2
        Me.btnIEToMHT.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIEToMHT.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnIEToMHT.TextStyle.Text = "IE To MHT"
        '
        'btnBackupDB
        '
        Me.btnBackupDB.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnBackupDB.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnBackupDB.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnBackupDB.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnBackupDB.ButtonStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonStyles.DropDownButton
        Me.btnBackupDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnBackupDB.DropDownContextMenuStrip = Me.BackupDBContextMenuStrip
        Me.btnBackupDB.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackupDB.Location = New System.Drawing.Point(0, 33)
        Me.btnBackupDB.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBackupDB.Name = "btnBackupDB"
        Me.btnBackupDB.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem6.HeaderText = "Database Options"
        KRichToolTipItem6.MiddleText = "Backup, Copy or Restore your document database"
        Me.KRichToolTip1.SetRichToolTip(Me.btnBackupDB, KRichToolTipItem6)
        Me.btnBackupDB.Size = New System.Drawing.Size(200, 34)
        Me.btnBackupDB.StyleManager = Me.KStyleManager1
        Me.btnBackupDB.TabIndex = 1
        Me.btnBackupDB.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupDB.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnBackupDB.TextStyle.Text = "Database Options"
        '
        'btnCreateNewDB
        '
        Me.btnCreateNewDB.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateNewDB.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateNewDB.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateNewDB.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnCreateNewDB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCreateNewDB.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreateNewDB.Location = New System.Drawing.Point(0, 0)
        Me.btnCreateNewDB.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCreateNewDB.Name = "btnCreateNewDB"
        Me.btnCreateNewDB.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem7.HeaderText = "New Database"
        KRichToolTipItem7.MiddleText = "Create a new (blank) document database"
        Me.KRichToolTip1.SetRichToolTip(Me.btnCreateNewDB, KRichToolTipItem7)
        Me.btnCreateNewDB.Size = New System.Drawing.Size(200, 33)
        Me.btnCreateNewDB.StyleManager = Me.KStyleManager1
        Me.btnCreateNewDB.TabIndex = 0
        Me.btnCreateNewDB.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateNewDB.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnCreateNewDB.TextStyle.Text = "New Database"
        '
        'btnScan
        '
        Me.btnScan.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnScan.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnScan.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnScan.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnScan.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnScan.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnScan.Location = New System.Drawing.Point(822, 0)
        Me.btnScan.Margin = New System.Windows.Forms.Padding(0)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem8.HeaderText = "Scan"
        KRichToolTipItem8.MiddleText = "Scan a document on your scanner"
        Me.KRichToolTip1.SetRichToolTip(Me.btnScan, KRichToolTipItem8)
        Me.btnScan.Size = New System.Drawing.Size(99, 67)
        Me.btnScan.StyleManager = Me.KStyleManager1
        Me.btnScan.TabIndex = 10
        Me.btnScan.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScan.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnScan.TextStyle.Text = "Scan"
        '
        'btnDocumentViewer
        '
        Me.btnDocumentViewer.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnDocumentViewer.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnDocumentViewer.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnDocumentViewer.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnDocumentViewer.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDocumentViewer.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDocumentViewer.Location = New System.Drawing.Point(921, 0)
        Me.btnDocumentViewer.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDocumentViewer.Name = "btnDocumentViewer"
        Me.btnDocumentViewer.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem9.HeaderText = "Document Viewer"
        KRichToolTipItem9.MiddleText = "Open one or more document viewers"
        Me.KRichToolTip1.SetRichToolTip(Me.btnDocumentViewer, KRichToolTipItem9)
        Me.btnDocumentViewer.Size = New System.Drawing.Size(139, 67)
        Me.btnDocumentViewer.StyleManager = Me.KStyleManager1
        Me.btnDocumentViewer.TabIndex = 7
        Me.btnDocumentViewer.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDocumentViewer.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnDocumentViewer.TextStyle.Text = "Document Viewer"
        '
        'btnSearch
        '
        Me.btnSearch.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSearch.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSearch.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSearch.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSearch.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSearch.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSearch.Location = New System.Drawing.Point(1060, 0)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem10.HeaderText = "Search"
        KRichToolTipItem10.MiddleText = "Search your document database"
        Me.KRichToolTip1.SetRichToolTip(Me.btnSearch, KRichToolTipItem10)
        Me.btnSearch.Size = New System.Drawing.Size(109, 67)
        Me.btnSearch.StyleManager = Me.KStyleManager1
        Me.btnSearch.TabIndex = 12
        Me.btnSearch.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSearch.TextStyle.Text = "Search"
        '
        'ElButton1
        '
        Me.ElButton1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElButton1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElButton1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElButton1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElButton1.ButtonStyle = Draterio.Windows.Forms.v1.EntryLib.ButtonStyles.DropDownButton
        Me.ElButton1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ElButton1.DropDownContextMenuStrip = Me.ContextMenuStrip_Help
        Me.ElButton1.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton1.Location = New System.Drawing.Point(1169, 0)
        Me.ElButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElButton1.Name = "ElButton1"
        Me.ElButton1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem11.HeaderText = "Help"
        KRichToolTipItem11.MiddleText = "Get help for VelriTo 2012"
        Me.KRichToolTip1.SetRichToolTip(Me.ElButton1, KRichToolTipItem11)
        Me.ElButton1.Size = New System.Drawing.Size(100, 67)
        Me.ElButton1.StyleManager = Me.KStyleManager1
        Me.ElButton1.TabIndex = 8
        Me.ElButton1.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElButton1.TextStyle.ForeColor = System.Drawing.Color.Black
        '
        'btnSaveFileDetails
        '
        Me.btnSaveFileDetails.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSaveFileDetails.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSaveFileDetails.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSaveFileDetails.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.btnSaveFileDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSaveFileDetails.Enabled = False
        Me.btnSaveFileDetails.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveFileDetails.Location = New System.Drawing.Point(4, 228)
        Me.btnSaveFileDetails.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnSaveFileDetails.Name = "btnSaveFileDetails"
        Me.btnSaveFileDetails.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem12.HeaderImage.Image = CType(resources.GetObject("resource.Image13"), System.Drawing.Image)
        KRichToolTipItem12.HeaderText = "Save Changes"
        KRichToolTipItem12.MiddleText = "Save changes you made to the Title and Description / Keywords fields."
        Me.KRichToolTip1.SetRichToolTip(Me.btnSaveFileDetails, KRichToolTipItem12)
        Me.btnSaveFileDetails.Size = New System.Drawing.Size(202, 44)
        Me.btnSaveFileDetails.StyleManager = Me.KStyleManager1
        Me.btnSaveFileDetails.TabIndex = 0
        Me.btnSaveFileDetails.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveFileDetails.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveFileDetails.TextStyle.Text = "&Save"
        '
        'ElLabel1
        '
        Me.ElLabel1.AllowDrop = True
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rounded
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel1.Size = New System.Drawing.Size(309, 47)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 2
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "Top Level Folder Drop Box"
        '
        'ImageListBig
        '
        Me.ImageListBig.ImageStream = CType(resources.GetObject("ImageListBig.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBig.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBig.Images.SetKeyName(0, "Accept.png")
        Me.ImageListBig.Images.SetKeyName(1, "Add.png")
        Me.ImageListBig.Images.SetKeyName(2, "Align Bottom.png")
        Me.ImageListBig.Images.SetKeyName(3, "Align Center.png")
        Me.ImageListBig.Images.SetKeyName(4, "Align Left.png")
        Me.ImageListBig.Images.SetKeyName(5, "Align Middle.png")
        Me.ImageListBig.Images.SetKeyName(6, "Align Right.png")
        Me.ImageListBig.Images.SetKeyName(7, "Align Top.png")
        Me.ImageListBig.Images.SetKeyName(8, "Arrow Bottom Left 2.png")
        Me.ImageListBig.Images.SetKeyName(9, "Arrow Bottom Left.png")
        Me.ImageListBig.Images.SetKeyName(10, "Arrow Bottom Right 2.png")
        Me.ImageListBig.Images.SetKeyName(11, "Arrow Bottom Right.png")
        Me.ImageListBig.Images.SetKeyName(12, "Arrow Down 2.png")
        Me.ImageListBig.Images.SetKeyName(13, "Arrow Down.png")
        Me.ImageListBig.Images.SetKeyName(14, "Arrow Left 2.png")
        Me.ImageListBig.Images.SetKeyName(15, "Arrow Left.png")
        Me.ImageListBig.Images.SetKeyName(16, "Arrow Right 2.png")
        Me.ImageListBig.Images.SetKeyName(17, "Arrow Right.png")
        Me.ImageListBig.Images.SetKeyName(18, "Arrow Top Left 2.png")
        Me.ImageListBig.Images.SetKeyName(19, "Arrow Top Left.png")
        Me.ImageListBig.Images.SetKeyName(20, "Arrow Top Right 2.png")
        Me.ImageListBig.Images.SetKeyName(21, "Arrow Top Right.png")
        Me.ImageListBig.Images.SetKeyName(22, "Arrow Up 2.png")
        Me.ImageListBig.Images.SetKeyName(23, "Arrow Up.png")
        Me.ImageListBig.Images.SetKeyName(24, "Arrow.png")
        Me.ImageListBig.Images.SetKeyName(25, "Bar Chart.png")
        Me.ImageListBig.Images.SetKeyName(26, "Bold.png")
        Me.ImageListBig.Images.SetKeyName(27, "Bookmark.png")
        Me.ImageListBig.Images.SetKeyName(28, "BringToFront.png")
        Me.ImageListBig.Images.SetKeyName(29, "Building.png")
        Me.ImageListBig.Images.SetKeyName(30, "Bulb.png")
        Me.ImageListBig.Images.SetKeyName(31, "Business Card.png")
        Me.ImageListBig.Images.SetKeyName(32, "Calculator.png")
        Me.ImageListBig.Images.SetKeyName(33, "Calendar.png")
        Me.ImageListBig.Images.SetKeyName(34, "Car.png")
        Me.ImageListBig.Images.SetKeyName(35, "Case.png")
        Me.ImageListBig.Images.SetKeyName(36, "CD Driver.png")
        Me.ImageListBig.Images.SetKeyName(37, "CD.png")
        Me.ImageListBig.Images.SetKeyName(38, "Classic Phone.png")
        Me.ImageListBig.Images.SetKeyName(39, "Clip.png")
        Me.ImageListBig.Images.SetKeyName(40, "Clock.png")
        Me.ImageListBig.Images.SetKeyName(41, "Computer Case.png")
        Me.ImageListBig.Images.SetKeyName(42, "Computer.png")
        Me.ImageListBig.Images.SetKeyName(43, "Control Panel.png")
        Me.ImageListBig.Images.SetKeyName(44, "Copy.png")
        Me.ImageListBig.Images.SetKeyName(45, "Credit Card.png")
        Me.ImageListBig.Images.SetKeyName(46, "Cut.png")
        Me.ImageListBig.Images.SetKeyName(47, "Database Accept.png")
        Me.ImageListBig.Images.SetKeyName(48, "Database Add.png")
        Me.ImageListBig.Images.SetKeyName(49, "Database Edit.png")
        Me.ImageListBig.Images.SetKeyName(50, "Database Lock.png")
        Me.ImageListBig.Images.SetKeyName(51, "Database Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(52, "Database Refresh.png")
        Me.ImageListBig.Images.SetKeyName(53, "Database Remove.png")
        Me.ImageListBig.Images.SetKeyName(54, "Database Search.png")
        Me.ImageListBig.Images.SetKeyName(55, "Database Settings.png")
        Me.ImageListBig.Images.SetKeyName(56, "Database Stop 2.png")
        Me.ImageListBig.Images.SetKeyName(57, "Database Stop.png")
        Me.ImageListBig.Images.SetKeyName(58, "Database.png")
        Me.ImageListBig.Images.SetKeyName(59, "Delete.png")
        Me.ImageListBig.Images.SetKeyName(60, "Document Accept.png")
        Me.ImageListBig.Images.SetKeyName(61, "Document Add.png")
        Me.ImageListBig.Images.SetKeyName(62, "Document Excel.png")
        Me.ImageListBig.Images.SetKeyName(63, "Document HTML.png")
        Me.ImageListBig.Images.SetKeyName(64, "Document Lock.png")
        Me.ImageListBig.Images.SetKeyName(65, "Document PDF.png")
        Me.ImageListBig.Images.SetKeyName(66, "Document Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(67, "Document Refresh.png")
        Me.ImageListBig.Images.SetKeyName(68, "Document Remove.png")
        Me.ImageListBig.Images.SetKeyName(69, "Document Search.png")
        Me.ImageListBig.Images.SetKeyName(70, "Document Settings.png")
        Me.ImageListBig.Images.SetKeyName(71, "Document Stop 2.png")
        Me.ImageListBig.Images.SetKeyName(72, "Document Stop.png")
        Me.ImageListBig.Images.SetKeyName(73, "Document Word.png")
        Me.ImageListBig.Images.SetKeyName(74, "Download.png")
        Me.ImageListBig.Images.SetKeyName(75, "Earth Accept.png")
        Me.ImageListBig.Images.SetKeyName(76, "Earth Add.png")
        Me.ImageListBig.Images.SetKeyName(77, "Earth Edit.png")
        Me.ImageListBig.Images.SetKeyName(78, "Earth Lock.png")
        Me.ImageListBig.Images.SetKeyName(79, "Earth Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(80, "Earth Refresh.png")
        Me.ImageListBig.Images.SetKeyName(81, "Earth Remove.png")
        Me.ImageListBig.Images.SetKeyName(82, "Earth Search.png")
        Me.ImageListBig.Images.SetKeyName(83, "Earth Settings.png")
        Me.ImageListBig.Images.SetKeyName(84, "Earth Stop 2.png")
        Me.ImageListBig.Images.SetKeyName(85, "Earth Stop.png")
        Me.ImageListBig.Images.SetKeyName(86, "Earth.png")
        Me.ImageListBig.Images.SetKeyName(87, "Edit.png")
        Me.ImageListBig.Images.SetKeyName(88, "EMail 2.png")
        Me.ImageListBig.Images.SetKeyName(89, "EMail Accept.png")
        Me.ImageListBig.Images.SetKeyName(90, "EMail Add.png")
        Me.ImageListBig.Images.SetKeyName(91, "EMail Edit.png")
        Me.ImageListBig.Images.SetKeyName(92, "EMail Forward 2.png")
        Me.ImageListBig.Images.SetKeyName(93, "EMail Forward.png")
        Me.ImageListBig.Images.SetKeyName(94, "EMail Lock.png")
        Me.ImageListBig.Images.SetKeyName(95, "EMail Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(96, "EMail Refresh.png")
        Me.ImageListBig.Images.SetKeyName(97, "EMail Remove.png")
        Me.ImageListBig.Images.SetKeyName(98, "EMail Reply 2.png")
        Me.ImageListBig.Images.SetKeyName(99, "EMail Reply All 2.png")
        Me.ImageListBig.Images.SetKeyName(100, "EMail Reply All.png")
        Me.ImageListBig.Images.SetKeyName(101, "EMail Reply.png")
        Me.ImageListBig.Images.SetKeyName(102, "EMail Search.png")
        Me.ImageListBig.Images.SetKeyName(103, "EMail Settings.png")
        Me.ImageListBig.Images.SetKeyName(104, "EMail Stop 2.png")
        Me.ImageListBig.Images.SetKeyName(105, "EMail Stop.png")
        Me.ImageListBig.Images.SetKeyName(106, "EMail.png")
        Me.ImageListBig.Images.SetKeyName(107, "Error.png")
        Me.ImageListBig.Images.SetKeyName(108, "Exit.png")
        Me.ImageListBig.Images.SetKeyName(109, "Fast Backward.png")
        Me.ImageListBig.Images.SetKeyName(110, "Fast Forward.png")
        Me.ImageListBig.Images.SetKeyName(111, "Favorites.png")
        Me.ImageListBig.Images.SetKeyName(112, "Female User.png")
        Me.ImageListBig.Images.SetKeyName(113, "Floppy Driver.png")
        Me.ImageListBig.Images.SetKeyName(114, "Folder Accept.png")
        Me.ImageListBig.Images.SetKeyName(115, "Folder Add.png")
        Me.ImageListBig.Images.SetKeyName(116, "Folder Arrow In.png")
        Me.ImageListBig.Images.SetKeyName(117, "Folder Arrow Out.png")
        Me.ImageListBig.Images.SetKeyName(118, "Folder Document.png")
        Me.ImageListBig.Images.SetKeyName(119, "Folder Edit.png")
        Me.ImageListBig.Images.SetKeyName(120, "Folder Empty.png")
        Me.ImageListBig.Images.SetKeyName(121, "Folder Lock.png")
        Me.ImageListBig.Images.SetKeyName(122, "Folder Picture.png")
        Me.ImageListBig.Images.SetKeyName(123, "Folder Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(124, "Folder Refresh.png")
        Me.ImageListBig.Images.SetKeyName(125, "Folder Remove.png")
        Me.ImageListBig.Images.SetKeyName(126, "Folder Search.png")
        Me.ImageListBig.Images.SetKeyName(127, "Folder Settings.png")
        Me.ImageListBig.Images.SetKeyName(128, "Folder Sound.png")
        Me.ImageListBig.Images.SetKeyName(129, "Folder Stop 2.png")
        Me.ImageListBig.Images.SetKeyName(130, "Folder Stop.png")
        Me.ImageListBig.Images.SetKeyName(131, "Folder Video.png")
        Me.ImageListBig.Images.SetKeyName(132, "Font.png")
        Me.ImageListBig.Images.SetKeyName(133, "Hand.png")
        Me.ImageListBig.Images.SetKeyName(134, "HardDisk.png")
        Me.ImageListBig.Images.SetKeyName(135, "Hardware.png")
        Me.ImageListBig.Images.SetKeyName(136, "Help.png")
        Me.ImageListBig.Images.SetKeyName(137, "Home.png")
        Me.ImageListBig.Images.SetKeyName(138, "Information.png")
        Me.ImageListBig.Images.SetKeyName(139, "Italic.png")
        Me.ImageListBig.Images.SetKeyName(140, "Keyboard.png")
        Me.ImageListBig.Images.SetKeyName(141, "Keys.png")
        Me.ImageListBig.Images.SetKeyName(142, "Laptop.png")
        Me.ImageListBig.Images.SetKeyName(143, "Lock.png")
        Me.ImageListBig.Images.SetKeyName(144, "Male User.png")
        Me.ImageListBig.Images.SetKeyName(145, "Mobile Phone.png")
        Me.ImageListBig.Images.SetKeyName(146, "Money.png")
        Me.ImageListBig.Images.SetKeyName(147, "Monitor.png")
        Me.ImageListBig.Images.SetKeyName(148, "Mouse.png")
        Me.ImageListBig.Images.SetKeyName(149, "Network.png")
        Me.ImageListBig.Images.SetKeyName(150, "New.png")
        Me.ImageListBig.Images.SetKeyName(151, "Open Book.png")
        Me.ImageListBig.Images.SetKeyName(152, "Package.png")
        Me.ImageListBig.Images.SetKeyName(153, "Paint Bucket.png")
        Me.ImageListBig.Images.SetKeyName(154, "Paste.png")
        Me.ImageListBig.Images.SetKeyName(155, "Pause.png")
        Me.ImageListBig.Images.SetKeyName(156, "Pencil 2.png")
        Me.ImageListBig.Images.SetKeyName(157, "Pencil.png")
        Me.ImageListBig.Images.SetKeyName(158, "Picture.png")
        Me.ImageListBig.Images.SetKeyName(159, "Pie Chart.png")
        Me.ImageListBig.Images.SetKeyName(160, "Pin.png")
        Me.ImageListBig.Images.SetKeyName(161, "Play.png")
        Me.ImageListBig.Images.SetKeyName(162, "Print.png")
        Me.ImageListBig.Images.SetKeyName(163, "Redo.png")
        Me.ImageListBig.Images.SetKeyName(164, "Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(165, "Refresh.png")
        Me.ImageListBig.Images.SetKeyName(166, "Remove.png")
        Me.ImageListBig.Images.SetKeyName(167, "Save.png")
        Me.ImageListBig.Images.SetKeyName(168, "Scanner.png")
        Me.ImageListBig.Images.SetKeyName(169, "Search.png")
        Me.ImageListBig.Images.SetKeyName(170, "SendToBack.png")
        Me.ImageListBig.Images.SetKeyName(171, "Settings 2.png")
        Me.ImageListBig.Images.SetKeyName(172, "Settings.png")
        Me.ImageListBig.Images.SetKeyName(173, "Shopping Trolley Empty.png")
        Me.ImageListBig.Images.SetKeyName(174, "Shopping Trolley Full.png")
        Me.ImageListBig.Images.SetKeyName(175, "Software Box.png")
        Me.ImageListBig.Images.SetKeyName(176, "Sound 2.png")
        Me.ImageListBig.Images.SetKeyName(177, "Sound.png")
        Me.ImageListBig.Images.SetKeyName(178, "Spell Check.png")
        Me.ImageListBig.Images.SetKeyName(179, "Stop 2.png")
        Me.ImageListBig.Images.SetKeyName(180, "Stop 3.png")
        Me.ImageListBig.Images.SetKeyName(181, "Stop.png")
        Me.ImageListBig.Images.SetKeyName(182, "Strikeout.png")
        Me.ImageListBig.Images.SetKeyName(183, "Support.png")
        Me.ImageListBig.Images.SetKeyName(184, "Trashcan 2.png")
        Me.ImageListBig.Images.SetKeyName(185, "Trashcan.png")
        Me.ImageListBig.Images.SetKeyName(186, "Truck.png")
        Me.ImageListBig.Images.SetKeyName(187, "UnderLine.png")
        Me.ImageListBig.Images.SetKeyName(188, "Undo.png")
        Me.ImageListBig.Images.SetKeyName(189, "Upload.png")
        Me.ImageListBig.Images.SetKeyName(190, "Users Accept.png")
        Me.ImageListBig.Images.SetKeyName(191, "Users Add.png")
        Me.ImageListBig.Images.SetKeyName(192, "Users Edit.png")
        Me.ImageListBig.Images.SetKeyName(193, "Users Lock.png")
        Me.ImageListBig.Images.SetKeyName(194, "Users Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(195, "Users Refresh.png")
        Me.ImageListBig.Images.SetKeyName(196, "Users Remove.png")
        Me.ImageListBig.Images.SetKeyName(197, "Users Search.png")
        Me.ImageListBig.Images.SetKeyName(198, "Users Settings.png")
        Me.ImageListBig.Images.SetKeyName(199, "Users Stop 2.png")
        Me.ImageListBig.Images.SetKeyName(200, "Users Stop.png")
        Me.ImageListBig.Images.SetKeyName(201, "Users.png")
        Me.ImageListBig.Images.SetKeyName(202, "Video.png")
        Me.ImageListBig.Images.SetKeyName(203, "Warning.png")
        Me.ImageListBig.Images.SetKeyName(204, "Window Accept.png")
        Me.ImageListBig.Images.SetKeyName(205, "Window Add.png")
        Me.ImageListBig.Images.SetKeyName(206, "Window Edit.png")
        Me.ImageListBig.Images.SetKeyName(207, "Window Lock.png")
        Me.ImageListBig.Images.SetKeyName(208, "Window Refresh 2.png")
        Me.ImageListBig.Images.SetKeyName(209, "Window Refresh.png")
        Me.ImageListBig.Images.SetKeyName(210, "Window Remove.png")
        Me.ImageListBig.Images.SetKeyName(211, "Window Search.png")
        Me.ImageListBig.Images.SetKeyName(212, "Window Settings.png")
        Me.ImageListBig.Images.SetKeyName(213, "Window Stop 2.png")

    End Sub

End Class
