Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()

        '
        'elBoxChangeOwnership
        '
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.elBoxChangeOwnership.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.elBoxChangeOwnership.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.elBoxChangeOwnership.CaptionStyle.Size = New System.Drawing.Size(240, 24)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Text = "Delete Selected Database"
        Me.elBoxChangeOwnership.Controls.Add(Me.lblDatabaseName)
        Me.elBoxChangeOwnership.Controls.Add(Me.btnDeleteDatabase)
        Me.elBoxChangeOwnership.Location = New System.Drawing.Point(25, 484)
        Me.elBoxChangeOwnership.Margin = New System.Windows.Forms.Padding(0)
        Me.elBoxChangeOwnership.Name = "elBoxChangeOwnership"
        Me.elBoxChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.elBoxChangeOwnership.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.elBoxChangeOwnership.Size = New System.Drawing.Size(552, 117)
        Me.elBoxChangeOwnership.StyleManager = Me.KStyleManager1
        Me.elBoxChangeOwnership.TabIndex = 5
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.AutoSize = True
        Me.lblDatabaseName.Location = New System.Drawing.Point(8, 85)
        Me.lblDatabaseName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.Size = New System.Drawing.Size(20, 17)
        Me.lblDatabaseName.TabIndex = 20
        Me.lblDatabaseName.Text = "..."
        '
        'btnDeleteDatabase
        '
        Me.btnDeleteDatabase.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnDeleteDatabase.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnDeleteDatabase.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnDeleteDatabase.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnDeleteDatabase.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteDatabase.Location = New System.Drawing.Point(127, 44)
        Me.btnDeleteDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDeleteDatabase.Name = "btnDeleteDatabase"
        Me.btnDeleteDatabase.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.btnDeleteDatabase.Size = New System.Drawing.Size(260, 28)
        Me.btnDeleteDatabase.StyleManager = Me.KStyleManager1
        Me.btnDeleteDatabase.TabIndex = 19
        Me.btnDeleteDatabase.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnDeleteDatabase.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteDatabase.TextStyle.Text = "Delete Database"
        '
        'RichTextBox2
        '
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.Location = New System.Drawing.Point(25, 22)
        Me.RichTextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(552, 442)
        Me.RichTextBox2.TabIndex = 3
        Me.RichTextBox2.Text = ""
        '
        'ElGroupBox2
        '
        Me.ElGroupBox2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox2.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElGroupBox2.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox2.CaptionStyle.Size = New System.Drawing.Size(240, 24)
        Me.ElGroupBox2.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox2.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox2.CaptionStyle.TextStyle.Text = "Create New Document Database"
        Me.ElGroupBox2.Controls.Add(Me.TableLayoutPanel5)
        Me.ElGroupBox2.Controls.Add(Me.TableLayoutPanel4)
        Me.ElGroupBox2.Controls.Add(Me.ElProgress_DocumentDB)
        Me.ElGroupBox2.Controls.Add(Me.btnGetExistingDBs)
        Me.ElGroupBox2.Controls.Add(Me.ElButton1)
        Me.ElGroupBox2.Location = New System.Drawing.Point(620, 22)
        Me.ElGroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox2.Name = "ElGroupBox2"
        Me.ElGroupBox2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElGroupBox2.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox2.Size = New System.Drawing.Size(700, 315)
        Me.ElGroupBox2.StyleManager = Me.KStyleManager1
        Me.ElGroupBox2.TabIndex = 2
        Me.ElGroupBox2.TabStop = False
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.32198!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.67802!))
        Me.TableLayoutPanel5.Controls.Add(Me.ElLabel7, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.ElLabel8, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.txtDocumentDBName, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtDBAlias, 1, 1)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(25, 137)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(648, 69)
        Me.TableLayoutPanel5.TabIndex = 11
        '
        'ElLabel7
        '
        Me.ElLabel7.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel7.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel7.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel7.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel7.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel7.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel7.Name = "ElLabel7"
        Me.ElLabel7.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel7.Size = New System.Drawing.Size(339, 34)
        Me.ElLabel7.StyleManager = Me.KStyleManager1
        Me.ElLabel7.TabIndex = 0
        Me.ElLabel7.TabStop = False
        Me.ElLabel7.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel7.TextStyle.Text = "Name of Document Database"
        '
        'ElLabel8
        '
        Me.ElLabel8.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel8.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel8.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel8.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel8.Location = New System.Drawing.Point(0, 34)
        Me.ElLabel8.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel8.Name = "ElLabel8"
        Me.ElLabel8.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel8.Size = New System.Drawing.Size(339, 35)
        Me.ElLabel8.StyleManager = Me.KStyleManager1
        Me.ElLabel8.TabIndex = 1
        Me.ElLabel8.TabStop = False
        Me.ElLabel8.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel8.TextStyle.Text = "Alias For Document Database"
        '
        'txtDocumentDBName
        '
        Me.txtDocumentDBName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDocumentDBName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDocumentDBName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDocumentDBName.Location = New System.Drawing.Point(339, 0)
        Me.txtDocumentDBName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDocumentDBName.Multiline = True
        Me.txtDocumentDBName.Name = "txtDocumentDBName"
        Me.txtDocumentDBName.Size = New System.Drawing.Size(309, 34)
        Me.txtDocumentDBName.TabIndex = 4
        '
        'txtDBAlias
        '
        Me.txtDBAlias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDBAlias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDBAlias.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDBAlias.Location = New System.Drawing.Point(339, 34)
        Me.txtDBAlias.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDBAlias.Multiline = True
        Me.txtDBAlias.Name = "txtDBAlias"
        Me.txtDBAlias.Size = New System.Drawing.Size(309, 35)
        Me.txtDBAlias.TabIndex = 5
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.32198!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.67802!))
        Me.TableLayoutPanel4.Controls.Add(Me.ElLabel3, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.ElLabel6, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.txtServerName2, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txtSAPassword2, 1, 1)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(25, 38)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(431, 69)
        Me.TableLayoutPanel4.TabIndex = 10
        '
        'ElLabel3
        '
        Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel3.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel3.Name = "ElLabel3"
        Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel3.Size = New System.Drawing.Size(225, 34)
        Me.ElLabel3.StyleManager = Me.KStyleManager1
        Me.ElLabel3.TabIndex = 0
        Me.ElLabel3.TabStop = False
        Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel3.TextStyle.Text = "Server Name"
        '
        'ElLabel6
        '
        Me.ElLabel6.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel6.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel6.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel6.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel6.Location = New System.Drawing.Point(0, 34)
        Me.ElLabel6.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel6.Name = "ElLabel6"
        Me.ElLabel6.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel6.Size = New System.Drawing.Size(225, 35)
        Me.ElLabel6.StyleManager = Me.KStyleManager1
        Me.ElLabel6.TabIndex = 1
        Me.ElLabel6.TabStop = False
        Me.ElLabel6.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel6.TextStyle.Text = "SA Password"
        '
        'txtServerName2
        '
        Me.txtServerName2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtServerName2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtServerName2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerName2.Location = New System.Drawing.Point(225, 0)
        Me.txtServerName2.Margin = New System.Windows.Forms.Padding(0)
        Me.txtServerName2.Multiline = True
        Me.txtServerName2.Name = "txtServerName2"
        Me.txtServerName2.Size = New System.Drawing.Size(206, 34)
        Me.txtServerName2.TabIndex = 4
        '
        'txtSAPassword2
        '
        Me.txtSAPassword2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSAPassword2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSAPassword2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPassword2.Location = New System.Drawing.Point(225, 34)
        Me.txtSAPassword2.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSAPassword2.Multiline = False
        Me.txtSAPassword2.Name = "txtSAPassword2"
        Me.txtSAPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSAPassword2.Size = New System.Drawing.Size(206, 35)
        Me.txtSAPassword2.TabIndex = 5
        '
        'ElProgress_DocumentDB
        '
        Me.ElProgress_DocumentDB.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElProgress_DocumentDB.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElProgress_DocumentDB.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElProgress_DocumentDB.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElProgress_DocumentDB.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.ElProgress_DocumentDB.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ElProgress_DocumentDB.Location = New System.Drawing.Point(25, 262)
        Me.ElProgress_DocumentDB.Margin = New System.Windows.Forms.Padding(4)
        Me.ElProgress_DocumentDB.Name = "ElProgress_DocumentDB"
        Me.ElProgress_DocumentDB.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElProgress_DocumentDB.Size = New System.Drawing.Size(648, 28)
        Me.ElProgress_DocumentDB.StyleManager = Me.KStyleManager1
        Me.ElProgress_DocumentDB.TabIndex = 8
        '
        'btnGetExistingDBs
        '
        Me.btnGetExistingDBs.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnGetExistingDBs.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnGetExistingDBs.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnGetExistingDBs.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnGetExistingDBs.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGetExistingDBs.Location = New System.Drawing.Point(464, 74)
        Me.btnGetExistingDBs.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGetExistingDBs.Name = "btnGetExistingDBs"
        Me.btnGetExistingDBs.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.btnGetExistingDBs.Size = New System.Drawing.Size(209, 28)
        Me.btnGetExistingDBs.StyleManager = Me.KStyleManager1
        Me.btnGetExistingDBs.TabIndex = 5
        Me.btnGetExistingDBs.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnGetExistingDBs.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnGetExistingDBs.TextStyle.Text = "Get Existing DBs"
        '
        'ElButton1
        '
        Me.ElButton1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElButton1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElButton1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElButton1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElButton1.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton1.Location = New System.Drawing.Point(383, 226)
        Me.ElButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElButton1.Name = "ElButton1"
        Me.ElButton1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElButton1.Size = New System.Drawing.Size(291, 28)
        Me.ElButton1.StyleManager = Me.KStyleManager1
        Me.ElButton1.TabIndex = 6
        Me.ElButton1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElButton1.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElButton1.TextStyle.Text = "Create Document Database"
        '
        'lbExistingDocumentDatabases
        '
        Me.lbExistingDocumentDatabases.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbExistingDocumentDatabases.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.lbExistingDocumentDatabases.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbExistingDocumentDatabases.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbExistingDocumentDatabases.Expanded = True
        Me.lbExistingDocumentDatabases.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbExistingDocumentDatabases.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbExistingDocumentDatabases.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbExistingDocumentDatabases.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbExistingDocumentDatabases.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbExistingDocumentDatabases.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.lbExistingDocumentDatabases.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbExistingDocumentDatabases.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbExistingDocumentDatabases.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.lbExistingDocumentDatabases.FooterStyle.Visible = False
        Me.lbExistingDocumentDatabases.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbExistingDocumentDatabases.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbExistingDocumentDatabases.HeaderStyle.Height = 24
        Me.lbExistingDocumentDatabases.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.lbExistingDocumentDatabases.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbExistingDocumentDatabases.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbExistingDocumentDatabases.HeaderStyle.TextStyle.Text = "Existing Document Databases"
        Me.lbExistingDocumentDatabases.ItemForeColor = System.Drawing.Color.Black
        Me.lbExistingDocumentDatabases.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbExistingDocumentDatabases.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.lbExistingDocumentDatabases.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbExistingDocumentDatabases.Location = New System.Drawing.Point(620, 348)
        Me.lbExistingDocumentDatabases.Margin = New System.Windows.Forms.Padding(4)
        Me.lbExistingDocumentDatabases.Name = "lbExistingDocumentDatabases"
        Me.lbExistingDocumentDatabases.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.lbExistingDocumentDatabases.Size = New System.Drawing.Size(700, 249)
        Me.lbExistingDocumentDatabases.StyleManager = Me.KStyleManager1
        Me.lbExistingDocumentDatabases.TabIndex = 1
        Me.lbExistingDocumentDatabases.TabStop = False
        '
        'TabDatabaseBackup
        '
        Me.TabDatabaseBackup.BackgroundImageStyle.FadeStart = 100
        Me.TabDatabaseBackup.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.TabDatabaseBackup.CaptionTextStyle.Text = "Database Backup"
        Me.TabDatabaseBackup.Controls.Add(Me.ElGroupBox8)
        Me.TabDatabaseBackup.Location = New System.Drawing.Point(1, 26)
        Me.TabDatabaseBackup.Margin = New System.Windows.Forms.Padding(4)
        Me.TabDatabaseBackup.Name = "TabDatabaseBackup"
        Me.TabDatabaseBackup.Size = New System.Drawing.Size(1359, 602)
        Me.TabDatabaseBackup.StyleManager = Me.KStyleManager1
        '
        'ElGroupBox8
        '
        Me.ElGroupBox8.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElGroupBox8.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElGroupBox8.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox8.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.ElGroupBox8.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox8.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox8.CaptionStyle.TextStyle.Text = "Database Backup"
        Me.ElGroupBox8.Controls.Add(Me.TableLayoutPanel9)
        Me.ElGroupBox8.Controls.Add(Me.lblBackupNotes)
        Me.ElGroupBox8.Controls.Add(Me.lblBackupProgress)
        Me.ElGroupBox8.Controls.Add(Me.btnBackupDB)
        Me.ElGroupBox8.Controls.Add(Me.lbDatabasesForBackup)
        Me.ElGroupBox8.Controls.Add(Me.btnGetAllDatabases)
        Me.ElGroupBox8.Location = New System.Drawing.Point(25, 22)
        Me.ElGroupBox8.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox8.Name = "ElGroupBox8"
        Me.ElGroupBox8.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElGroupBox8.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox8.Size = New System.Drawing.Size(1308, 555)
        Me.ElGroupBox8.StyleManager = Me.KStyleManager1
        Me.ElGroupBox8.TabIndex = 1
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 1
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.txtBackupLocation, 0, 9)
        Me.TableLayoutPanel9.Controls.Add(Me.ElLabel20, 0, 8)
        Me.TableLayoutPanel9.Controls.Add(Me.ElLabel16, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.ElLabel18, 0, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.txtLogLocation, 0, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.txtDBLocation, 0, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSelectBackupLocation, 0, 7)
        Me.TableLayoutPanel9.Controls.Add(Me.ElLabel17, 0, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.txtDBForBackup, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.TableLayoutPanel10, 0, 6)
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(501, 118)
        Me.TableLayoutPanel9.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 10
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(727, 345)
        Me.TableLayoutPanel9.TabIndex = 18
        '
        'txtBackupLocation
        '
        Me.txtBackupLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBackupLocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBackupLocation.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackupLocation.Location = New System.Drawing.Point(0, 306)
        Me.txtBackupLocation.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBackupLocation.Multiline = True
        Me.txtBackupLocation.Name = "txtBackupLocation"
        Me.txtBackupLocation.Size = New System.Drawing.Size(727, 39)
        Me.txtBackupLocation.TabIndex = 14
        '
        'ElLabel20
        '
        Me.ElLabel20.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel20.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel20.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel20.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel20.Location = New System.Drawing.Point(0, 272)
        Me.ElLabel20.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel20.Name = "ElLabel20"
        Me.ElLabel20.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel20.Size = New System.Drawing.Size(727, 34)
        Me.ElLabel20.StyleManager = Me.KStyleManager1
        Me.ElLabel20.TabIndex = 13
        Me.ElLabel20.TabStop = False
        Me.ElLabel20.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel20.TextStyle.Text = "Backup Location"
        '
        'ElLabel16
        '
        Me.ElLabel16.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel16.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel16.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel16.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel16.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel16.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel16.Name = "ElLabel16"
        Me.ElLabel16.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel16.Size = New System.Drawing.Size(727, 34)
        Me.ElLabel16.StyleManager = Me.KStyleManager1
        Me.ElLabel16.TabIndex = 0
        Me.ElLabel16.TabStop = False
        Me.ElLabel16.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel16.TextStyle.Text = "Name of Document Database"
        '
        'ElLabel18
        '
        Me.ElLabel18.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel18.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel18.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel18.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel18.Location = New System.Drawing.Point(0, 136)
        Me.ElLabel18.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel18.Name = "ElLabel18"
        Me.ElLabel18.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel18.Size = New System.Drawing.Size(727, 34)
        Me.ElLabel18.StyleManager = Me.KStyleManager1
        Me.ElLabel18.TabIndex = 2
        Me.ElLabel18.TabStop = False
        Me.ElLabel18.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel18.TextStyle.Text = "Database Log File"
        '
        'txtLogLocation
        '
        Me.txtLogLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLogLocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLogLocation.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogLocation.Location = New System.Drawing.Point(0, 170)
        Me.txtLogLocation.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLogLocation.Multiline = True
        Me.txtLogLocation.Name = "txtLogLocation"
        Me.txtLogLocation.ReadOnly = True
        Me.txtLogLocation.Size = New System.Drawing.Size(727, 34)
        Me.txtLogLocation.TabIndex = 6
        '
        'txtDBLocation
        '
        Me.txtDBLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDBLocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDBLocation.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDBLocation.Location = New System.Drawing.Point(0, 102)
        Me.txtDBLocation.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDBLocation.Multiline = True
        Me.txtDBLocation.Name = "txtDBLocation"
        Me.txtDBLocation.ReadOnly = True
        Me.txtDBLocation.Size = New System.Drawing.Size(727, 34)
        Me.txtDBLocation.TabIndex = 5
        '
        'btnSelectBackupLocation
        '
        Me.btnSelectBackupLocation.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnSelectBackupLocation.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnSelectBackupLocation.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnSelectBackupLocation.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.btnSelectBackupLocation.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSelectBackupLocation.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectBackupLocation.Location = New System.Drawing.Point(0, 238)
        Me.btnSelectBackupLocation.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSelectBackupLocation.Name = "btnSelectBackupLocation"
        Me.btnSelectBackupLocation.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.btnSelectBackupLocation.Size = New System.Drawing.Size(400, 34)
        Me.btnSelectBackupLocation.StyleManager = Me.KStyleManager1
        Me.btnSelectBackupLocation.TabIndex = 12
        Me.btnSelectBackupLocation.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSelectBackupLocation.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSelectBackupLocation.TextStyle.Text = "Click Here To Select Backup Location"
        '
        'ElLabel17
        '
        Me.ElLabel17.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel17.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel17.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel17.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel17.Location = New System.Drawing.Point(0, 68)
        Me.ElLabel17.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel17.Name = "ElLabel17"
        Me.ElLabel17.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel17.Size = New System.Drawing.Size(727, 34)
        Me.ElLabel17.StyleManager = Me.KStyleManager1
        Me.ElLabel17.TabIndex = 1
        Me.ElLabel17.TabStop = False
        Me.ElLabel17.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel17.TextStyle.Text = "Database Location"
        '
        'txtDBForBackup
        '
        Me.txtDBForBackup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDBForBackup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDBForBackup.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDBForBackup.Location = New System.Drawing.Point(0, 34)
        Me.txtDBForBackup.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDBForBackup.Multiline = True
        Me.txtDBForBackup.Name = "txtDBForBackup"
        Me.txtDBForBackup.ReadOnly = True
        Me.txtDBForBackup.Size = New System.Drawing.Size(727, 34)
        Me.txtDBForBackup.TabIndex = 4
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 2
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.17431!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.82569!))
        Me.TableLayoutPanel10.Controls.Add(Me.txtDBSize, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.ElLabel19, 0, 0)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(0, 204)
        Me.TableLayoutPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 1
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(727, 34)
        Me.TableLayoutPanel10.TabIndex = 7
        '
        'txtDBSize
        '
        Me.txtDBSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDBSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDBSize.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDBSize.Location = New System.Drawing.Point(502, 0)
        Me.txtDBSize.Margin = New System.Windows.Forms.Padding(0)
        Me.txtDBSize.Multiline = True
        Me.txtDBSize.Name = "txtDBSize"
        Me.txtDBSize.ReadOnly = True
        Me.txtDBSize.Size = New System.Drawing.Size(225, 34)
        Me.txtDBSize.TabIndex = 19
        Me.txtDBSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ElLabel19
        '
        Me.ElLabel19.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel19.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel19.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel19.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        Me.ElLabel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel19.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel19.Margin = New System.Windows.Forms.Padding(0)
    End Sub

End Class
