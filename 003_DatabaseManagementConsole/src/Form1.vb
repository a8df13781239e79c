Imports System.IO
Imports System.Net.Mail
Imports System.Net.Mime.MediaTypeNames
Imports System.Security.Cryptography
Imports System.Xml.XPath
Imports Infralution.Licensing
Imports Draterio.Windows.Forms.v1.Common
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ElGroupBox6.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox6.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.ElGroupBox6.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox6.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox6.CaptionStyle.TextStyle.Text = "Login Parameters"
        Me.ElGroupBox6.Controls.Add(Me.TableLayoutPanel8)
        Me.ElGroupBox6.Controls.Add(Me.btnUserAccess)
        Me.ElGroupBox6.Location = New System.Drawing.Point(477, 7)
        Me.ElGroupBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox6.Name = "ElGroupBox6"
        Me.ElGroupBox6.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElGroupBox6.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox6.Size = New System.Drawing.Size(476, 160)
        Me.ElGroupBox6.StyleManager = Me.KStyleManager1
        Me.ElGroupBox6.TabIndex = 10
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.32198!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.67802!))
        Me.TableLayoutPanel8.Controls.Add(Me.ElLabel14, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.ElLabel15, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.txtServerName4, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.txtSAPassword4, 1, 1)
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(21, 38)
        Me.TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 2
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(433, 69)
        Me.TableLayoutPanel8.TabIndex = 12
        '
        'ElLabel14
        '
        Me.ElLabel14.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel14.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel14.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel14.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel14.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel14.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel14.Name = "ElLabel14"
        Me.ElLabel14.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElLabel14.Size = New System.Drawing.Size(226, 34)
        Me.ElLabel14.StyleManager = Me.KStyleManager1
        Me.ElLabel14.TabIndex = 0
        Me.ElLabel14.TabStop = False
        Me.ElLabel14.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel14.TextStyle.Text = "Server Name"
        '
        'ElLabel15
        '
        Me.ElLabel15.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel15.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel15.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel15.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel15.Location = New System.Drawing.Point(0, 34)
        Me.ElLabel15.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel15.Name = "ElLabel15"
        Me.ElLabel15.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElLabel15.Size = New System.Drawing.Size(226, 35)
        Me.ElLabel15.StyleManager = Me.KStyleManager1
        Me.ElLabel15.TabIndex = 1
        Me.ElLabel15.TabStop = False
        Me.ElLabel15.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel15.TextStyle.Text = "SA Password"
        '
        'txtServerName4
        '
        Me.txtServerName4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtServerName4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtServerName4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerName4.Location = New System.Drawing.Point(226, 0)
        Me.txtServerName4.Margin = New System.Windows.Forms.Padding(0)
        Me.txtServerName4.Multiline = True
        Me.txtServerName4.Name = "txtServerName4"
        Me.txtServerName4.Size = New System.Drawing.Size(207, 34)
        Me.txtServerName4.TabIndex = 4
        '
        'txtSAPassword4
        '
        Me.txtSAPassword4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSAPassword4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSAPassword4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPassword4.Location = New System.Drawing.Point(226, 34)
        Me.txtSAPassword4.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSAPassword4.Multiline = False
        Me.txtSAPassword4.Name = "txtSAPassword4"
        Me.txtSAPassword4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSAPassword4.Size = New System.Drawing.Size(207, 35)
        Me.txtSAPassword4.TabIndex = 5
        '
        'btnUserAccess
        '
        Me.btnUserAccess.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUserAccess.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUserAccess.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUserAccess.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUserAccess.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUserAccess.Location = New System.Drawing.Point(248, 116)
        Me.btnUserAccess.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUserAccess.Name = "btnUserAccess"
        Me.btnUserAccess.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnUserAccess.Size = New System.Drawing.Size(209, 28)
        Me.btnUserAccess.StyleManager = Me.KStyleManager1
        Me.btnUserAccess.TabIndex = 8
        Me.btnUserAccess.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnUserAccess.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnUserAccess.TextStyle.Text = "Get Existing Users"
        '
        'btnSaveDatabaseAccess
        '
        Me.btnSaveDatabaseAccess.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveDatabaseAccess.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveDatabaseAccess.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveDatabaseAccess.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveDatabaseAccess.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveDatabaseAccess.Location = New System.Drawing.Point(758, 525)
        Me.btnSaveDatabaseAccess.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveDatabaseAccess.Name = "btnSaveDatabaseAccess"
        Me.btnSaveDatabaseAccess.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnSaveDatabaseAccess.Size = New System.Drawing.Size(260, 28)
        Me.btnSaveDatabaseAccess.StyleManager = Me.KStyleManager1
        Me.btnSaveDatabaseAccess.TabIndex = 7
        Me.btnSaveDatabaseAccess.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveDatabaseAccess.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveDatabaseAccess.TextStyle.Text = "Save Changes"
        '
        'lbUserDatabaseAccess
        '
        Me.lbUserDatabaseAccess.CheckOnClick = True
        Me.lbUserDatabaseAccess.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbUserDatabaseAccess.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbUserDatabaseAccess.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbUserDatabaseAccess.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbUserDatabaseAccess.Expanded = True
        Me.lbUserDatabaseAccess.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbUserDatabaseAccess.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbUserDatabaseAccess.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbUserDatabaseAccess.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbUserDatabaseAccess.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbUserDatabaseAccess.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbUserDatabaseAccess.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbUserDatabaseAccess.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbUserDatabaseAccess.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.lbUserDatabaseAccess.FooterStyle.Visible = False
        Me.lbUserDatabaseAccess.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbUserDatabaseAccess.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbUserDatabaseAccess.HeaderStyle.Height = 24
        Me.lbUserDatabaseAccess.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbUserDatabaseAccess.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbUserDatabaseAccess.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbUserDatabaseAccess.HeaderStyle.TextStyle.Text = "Document Databases Accessable By User"
        Me.lbUserDatabaseAccess.ItemForeColor = System.Drawing.Color.Black
        Me.lbUserDatabaseAccess.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbUserDatabaseAccess.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbUserDatabaseAccess.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbUserDatabaseAccess.ListBoxType = Draterio.Windows.Forms.v1.EntryLib.ListBoxTypes.ListBoxCheckStyle
        Me.lbUserDatabaseAccess.Location = New System.Drawing.Point(477, 175)
        Me.lbUserDatabaseAccess.Margin = New System.Windows.Forms.Padding(4)
        Me.lbUserDatabaseAccess.Name = "lbUserDatabaseAccess"
        Me.lbUserDatabaseAccess.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbUserDatabaseAccess.Size = New System.Drawing.Size(539, 341)
        Me.lbUserDatabaseAccess.StyleManager = Me.KStyleManager1
        Me.lbUserDatabaseAccess.TabIndex = 3
        '
        'lbExistingUsers2
        '
        Me.lbExistingUsers2.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbExistingUsers2.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbExistingUsers2.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbExistingUsers2.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbExistingUsers2.Expanded = True
        Me.lbExistingUsers2.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbExistingUsers2.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbExistingUsers2.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbExistingUsers2.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbExistingUsers2.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbExistingUsers2.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbExistingUsers2.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbExistingUsers2.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbExistingUsers2.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.lbExistingUsers2.FooterStyle.Visible = False
        Me.lbExistingUsers2.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbExistingUsers2.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbExistingUsers2.HeaderStyle.Height = 24
        Me.lbExistingUsers2.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbExistingUsers2.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbExistingUsers2.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbExistingUsers2.HeaderStyle.TextStyle.Text = "Existing Users"
        Me.lbExistingUsers2.ItemForeColor = System.Drawing.Color.Black
        Me.lbExistingUsers2.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbExistingUsers2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbExistingUsers2.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbExistingUsers2.Location = New System.Drawing.Point(25, 7)
        Me.lbExistingUsers2.Margin = New System.Windows.Forms.Padding(4)
        Me.lbExistingUsers2.Name = "lbExistingUsers2"
        Me.lbExistingUsers2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbExistingUsers2.Size = New System.Drawing.Size(407, 545)
        Me.lbExistingUsers2.StyleManager = Me.KStyleManager1
        Me.lbExistingUsers2.TabIndex = 2
        '
        'tabDeleted
        '
        Me.tabDeleted.BackgroundImageStyle.FadeStart = 100
        Me.tabDeleted.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.tabDeleted.CaptionTextStyle.Text = "Deleted Items"
        Me.tabDeleted.Controls.Add(Me.ElGroupBox9)
        Me.tabDeleted.Location = New System.Drawing.Point(1, 26)
        Me.tabDeleted.Margin = New System.Windows.Forms.Padding(4)
        Me.tabDeleted.Name = "tabDeleted"
        Me.tabDeleted.Size = New System.Drawing.Size(1359, 602)
        Me.tabDeleted.StyleManager = Me.KStyleManager1
        Me.tabDeleted.Visible = False
        '
        'ElGroupBox9
        '
        Me.ElGroupBox9.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElGroupBox9.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElGroupBox9.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox9.CaptionStyle.Size = New System.Drawing.Size(280, 24)
        Me.ElGroupBox9.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox9.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox9.CaptionStyle.TextStyle.Text = "Purge Deleted Items From Database"
        Me.ElGroupBox9.Controls.Add(Me.llListView1)
        Me.ElGroupBox9.Controls.Add(Me.btnUnCheckAll)
        Me.ElGroupBox9.Controls.Add(Me.btnCheckAll)
        Me.ElGroupBox9.Controls.Add(Me.btnPurge)
        Me.ElGroupBox9.Controls.Add(Me.lbDBsToPurge)
        Me.ElGroupBox9.Controls.Add(Me.btnDatabasesToPurge)
        Me.ElGroupBox9.Location = New System.Drawing.Point(25, 22)
        Me.ElGroupBox9.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox9.Name = "ElGroupBox9"
        Me.ElGroupBox9.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElGroupBox9.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox9.Size = New System.Drawing.Size(1308, 555)
        Me.ElGroupBox9.StyleManager = Me.KStyleManager1
        Me.ElGroupBox9.TabIndex = 2
        '
        'llListView1
        '
        Me.llListView1.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.llListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llListView1.CheckBoxes = True
        Me.llListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1, Me.columnHeader2, Me.columnHeader3, Me.columnHeader4})
        Me.llListView1.ControlFirstCreation = False
        Me.llListView1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llListView1.FullRowSelect = True
        Me.llListView1.HotTracking = True
        Me.llListView1.HoverSelection = True
        Me.llListView1.Location = New System.Drawing.Point(481, 98)
        Me.llListView1.Margin = New System.Windows.Forms.Padding(4)
        Me.llListView1.Name = "llListView1"
        Me.llListView1.OwnerDraw = True
        Me.llListView1.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.llListView1.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.llListView1.Size = New System.Drawing.Size(791, 396)
        Me.llListView1.StyleManager = Me.KStyleManager1
        Me.llListView1.TabIndex = 21
        Me.llListView1.UseCompatibleStateImageBehavior = False
        Me.llListView1.View = System.Windows.Forms.View.Details
        '
        'columnHeader1
        '
        Me.columnHeader1.Width = 0
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "Document Title"
        Me.columnHeader2.Width = 350
        '
        'columnHeader3
        '
        Me.columnHeader3.Text = "File Name"
        Me.columnHeader3.Width = 105
        '
        'columnHeader4
        '
        Me.columnHeader4.Text = "Ext"
        Me.columnHeader4.Width = 40
        '
        'btnUnCheckAll
        '
        Me.btnUnCheckAll.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUnCheckAll.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUnCheckAll.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUnCheckAll.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnUnCheckAll.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUnCheckAll.Location = New System.Drawing.Point(955, 53)
        Me.btnUnCheckAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUnCheckAll.Name = "btnUnCheckAll"
        Me.btnUnCheckAll.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnUnCheckAll.Size = New System.Drawing.Size(319, 28)
        Me.btnUnCheckAll.StyleManager = Me.KStyleManager1
        Me.btnUnCheckAll.TabIndex = 20
        Me.btnUnCheckAll.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnUnCheckAll.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnUnCheckAll.TextStyle.Text = "Un-Check All Items"
        '
        'btnCheckAll
        '
        Me.btnCheckAll.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCheckAll.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCheckAll.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCheckAll.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCheckAll.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckAll.Location = New System.Drawing.Point(481, 53)
        Me.btnCheckAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnCheckAll.Size = New System.Drawing.Size(319, 28)
        Me.btnCheckAll.StyleManager = Me.KStyleManager1
        Me.btnCheckAll.TabIndex = 19
        Me.btnCheckAll.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnCheckAll.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnCheckAll.TextStyle.Text = "Check All Items"
        '
        'btnPurge
        '
        Me.btnPurge.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnPurge.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnPurge.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnPurge.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnPurge.Enabled = False
        Me.btnPurge.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPurge.Location = New System.Drawing.Point(873, 506)
        Me.btnPurge.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPurge.Name = "btnPurge"
        Me.btnPurge.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnPurge.Size = New System.Drawing.Size(400, 28)
        Me.btnPurge.StyleManager = Me.KStyleManager1
        Me.btnPurge.TabIndex = 13
        Me.btnPurge.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnPurge.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnPurge.TextStyle.Text = "Purge Deleted Items"
        '
        'lbDBsToPurge
        '
        Me.lbDBsToPurge.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbDBsToPurge.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbDBsToPurge.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbDBsToPurge.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbDBsToPurge.Expanded = True
        Me.lbDBsToPurge.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbDBsToPurge.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbDBsToPurge.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbDBsToPurge.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbDBsToPurge.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbDBsToPurge.FooterStyle.Height = 20
        Me.lbDBsToPurge.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbDBsToPurge.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbDBsToPurge.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbDBsToPurge.FooterStyle.TextStyle.Text = "Select Database For Backup"
        Me.lbDBsToPurge.HeaderStyle.FlashStyle.PaintType =  _
        Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbDBsToPurge.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType( _
        CType(253, Byte),Integer), CType(CType(240, Byte),Integer), CType(CType(191, Byte),Integer))
        Me.lbDBsToPurge.HeaderStyle.Height = 24
        Me.lbDBsToPurge.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbDBsToPurge.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbDBsToPurge.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbDBsToPurge.HeaderStyle.TextStyle.Text = "Available Databases"
        Me.lbDBsToPurge.ItemForeColor = System.Drawing.Color.Black
        Me.lbDBsToPurge.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbDBsToPurge.ItemSelectionStyle.SelectedStyle. _
        BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ItemSelectionStyle.SelectedStyle. _
        BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ItemSelectionStyle.SelectedStyle. _
        BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ItemSelectionStyle.SelectedStyle. _
        BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbDBsToPurge.ItemSelectionStyle.SelectedStyle. _
        BorderStyle.EdgeRadius = 4
        Me.lbDBsToPurge.Location = New System.Drawing.Point(28, 98)
        Me.lbDBsToPurge.Margin = New System.Windows.Forms.Padding(4)
        Me.lbDBsToPurge.Name = "lbDBsToPurge"
        Me.lbDBsToPurge.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.lbDBsToPurge.Size = New System.Drawing.Size(400, 432)
        Me.lbDBsToPurge.StyleManager = Me.KStyleManager1
        Me.lbDBsToPurge.TabIndex = 2
        '
        'btnDatabasesToPurge
        '
        Me.btnDatabasesToPurge.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDatabasesToPurge.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDatabasesToPurge.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDatabasesToPurge.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDatabasesToPurge.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDatabasesToPurge.Location = New System.Drawing.Point(28, 53)
        Me.btnDatabasesToPurge.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDatabasesToPurge.Name = "btnDatabasesToPurge"
        Me.btnDatabasesToPurge.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnDatabasesToPurge.Size = New System.Drawing.Size(400, 28)
        Me.btnDatabasesToPurge.StyleManager = Me.KStyleManager1
        Me.btnDatabasesToPurge.TabIndex = 1
        Me.btnDatabasesToPurge.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnDatabasesToPurge.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnDatabasesToPurge.TextStyle.Text = "Get All Databases"
        '
        'ElModalBox1
        '
        Me.ElModalBox1.CloseOnClick = False
        Me.ElModalBox1.StyleManager = Me.KStyleManager1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1361, 678)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximumSize = New System.Drawing.Size(1379, 725)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VelriTo 2012 Database Management Console"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(false)
        CType(Me.ElLabel1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElTab1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElTab1.ResumeLayout(false)
        CType(Me.ElTabPage1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElTabPage1.ResumeLayout(false)
        Me.ElTabPage1.PerformLayout
        Me.TableLayoutPanel2.ResumeLayout(false)
        Me.TableLayoutPanel2.PerformLayout
        CType(Me.ElLabel2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElGroupBox7,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox7.ResumeLayout(false)
        CType(Me.btnEncrypt,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnTextcn,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElGroupBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox1.ResumeLayout(false)
        Me.TableLayoutPanel3.ResumeLayout(false)
        Me.TableLayoutPanel3.PerformLayout
        CType(Me.lblServerName,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblAlreadyExists,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElProgress_Master,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnCreateMasterDB,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElTabPage2,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElTabPage2.ResumeLayout(false)
        CType(Me.elBoxChangeOwnership,System.ComponentModel.ISupportInitialize).EndInit
        Me.elBoxChangeOwnership.ResumeLayout(false)
        Me.elBoxChangeOwnership.PerformLayout
        CType(Me.btnDeleteDatabase,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElGroupBox2,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox2.ResumeLayout(false)
        Me.TableLayoutPanel5.ResumeLayout(false)
        Me.TableLayoutPanel5.PerformLayout
        CType(Me.ElLabel7,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel8,System.ComponentModel.ISupportInitialize).EndInit
        Me.TableLayoutPanel4.ResumeLayout(false)
        Me.TableLayoutPanel4.PerformLayout
        CType(Me.ElLabel3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel6,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElProgress_DocumentDB,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnGetExistingDBs,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElButton1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lbExistingDocumentDatabases,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TabDatabaseBackup,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabDatabaseBackup.ResumeLayout(false)
        CType(Me.ElGroupBox8,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox8.ResumeLayout(false)
        Me.TableLayoutPanel9.ResumeLayout(false)
        Me.TableLayoutPanel9.PerformLayout
        CType(Me.ElLabel20,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel16,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel18,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnSelectBackupLocation,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel17,System.ComponentModel.ISupportInitialize).EndInit
        Me.TableLayoutPanel10.ResumeLayout(false)
        Me.TableLayoutPanel10.PerformLayout
        CType(Me.ElLabel19,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lblBackupProgress,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnBackupDB,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lbDatabasesForBackup,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnGetAllDatabases,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElTabPage3,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElTabPage3.ResumeLayout(false)
        CType(Me.ElGroupBox5,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox5.ResumeLayout(false)
        Me.TableLayoutPanel6.ResumeLayout(false)
        Me.TableLayoutPanel6.PerformLayout
        CType(Me.ElLabel9,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel10,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnGetUsers,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElGroupBox3,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox3.ResumeLayout(false)
        Me.TableLayoutPanel7.ResumeLayout(false)
        Me.TableLayoutPanel7.PerformLayout
        CType(Me.ElLabel11,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel12,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel13,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.chkAdministrator,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnAddUser,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElGroupBox4,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox4.ResumeLayout(false)
        CType(Me.btnDeleteUser,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnSaveUserInfo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lbExistingUsers,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElTabPage4,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElTabPage4.ResumeLayout(false)
        CType(Me.ElGroupBox6,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox6.ResumeLayout(false)
        Me.TableLayoutPanel8.ResumeLayout(false)
        Me.TableLayoutPanel8.PerformLayout
        CType(Me.ElLabel14,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ElLabel15,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnUserAccess,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnSaveDatabaseAccess,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lbUserDatabaseAccess,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lbExistingUsers2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.tabDeleted,System.ComponentModel.ISupportInitialize).EndInit
        Me.tabDeleted.ResumeLayout(false)
        CType(Me.ElGroupBox9,System.ComponentModel.ISupportInitialize).EndInit
        Me.ElGroupBox9.ResumeLayout(false)
        CType(Me.llListView1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnUnCheckAll,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnCheckAll,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnPurge,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.lbDBsToPurge,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.btnDatabasesToPurge,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

    End Sub
End Class
