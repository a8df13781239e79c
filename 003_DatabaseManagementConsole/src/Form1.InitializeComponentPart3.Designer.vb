Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Dim PaintStyle5 As Draterio.Windows.Forms.v1.Common.PaintStyle = New Draterio.Windows.Forms.v1.Common.PaintStyle()
        '
        'ElLabel19
        '
        Me.ElLabel19.Name = "ElLabel19"
        Me.ElLabel19.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel19.Size = New System.Drawing.Size(502, 34)
        Me.ElLabel19.StyleManager = Me.KStyleManager1
        Me.ElLabel19.TabIndex = 19
        Me.ElLabel19.TabStop = False
        Me.ElLabel19.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel19.TextStyle.Text = "Approximate Database File Size"
        '
        'lblBackupNotes
        '
        Me.lblBackupNotes.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackupNotes.Location = New System.Drawing.Point(498, 12)
        Me.lblBackupNotes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBackupNotes.Name = "lblBackupNotes"
        Me.lblBackupNotes.Size = New System.Drawing.Size(730, 85)
        Me.lblBackupNotes.TabIndex = 16
        '
        'lblBackupProgress
        '
        Me.lblBackupProgress.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.None
        PaintStyle5.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        PaintStyle5.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lblBackupProgress.FlashStyle = PaintStyle5
        Me.lblBackupProgress.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBackupProgress.Location = New System.Drawing.Point(501, 470)
        Me.lblBackupProgress.Margin = New System.Windows.Forms.Padding(4)
        Me.lblBackupProgress.Name = "lblBackupProgress"
        Me.lblBackupProgress.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lblBackupProgress.Size = New System.Drawing.Size(727, 28)
        Me.lblBackupProgress.StyleManager = Me.KStyleManager1
        Me.lblBackupProgress.TabIndex = 14
        Me.lblBackupProgress.TabStop = False
        '
        'btnBackupDB
        '
        Me.btnBackupDB.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnBackupDB.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnBackupDB.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnBackupDB.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnBackupDB.Enabled = False
        Me.btnBackupDB.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBackupDB.Location = New System.Drawing.Point(913, 506)
        Me.btnBackupDB.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBackupDB.Name = "btnBackupDB"
        Me.btnBackupDB.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnBackupDB.Size = New System.Drawing.Size(315, 28)
        Me.btnBackupDB.StyleManager = Me.KStyleManager1
        Me.btnBackupDB.TabIndex = 13
        Me.btnBackupDB.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnBackupDB.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnBackupDB.TextStyle.Text = "Click Here To Backup Database"
        '
        'lbDatabasesForBackup
        '
        Me.lbDatabasesForBackup.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbDatabasesForBackup.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbDatabasesForBackup.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbDatabasesForBackup.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbDatabasesForBackup.Expanded = True
        Me.lbDatabasesForBackup.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbDatabasesForBackup.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbDatabasesForBackup.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbDatabasesForBackup.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbDatabasesForBackup.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbDatabasesForBackup.FooterStyle.Height = 20
        Me.lbDatabasesForBackup.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbDatabasesForBackup.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbDatabasesForBackup.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbDatabasesForBackup.FooterStyle.TextStyle.Text = "Select Database For Backup"
        Me.lbDatabasesForBackup.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbDatabasesForBackup.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbDatabasesForBackup.HeaderStyle.Height = 24
        Me.lbDatabasesForBackup.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbDatabasesForBackup.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbDatabasesForBackup.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbDatabasesForBackup.HeaderStyle.TextStyle.Text = "Available Databases"
        Me.lbDatabasesForBackup.ItemForeColor = System.Drawing.Color.Black
        Me.lbDatabasesForBackup.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbDatabasesForBackup.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbDatabasesForBackup.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbDatabasesForBackup.Location = New System.Drawing.Point(28, 98)
        Me.lbDatabasesForBackup.Margin = New System.Windows.Forms.Padding(4)
        Me.lbDatabasesForBackup.Name = "lbDatabasesForBackup"
        Me.lbDatabasesForBackup.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbDatabasesForBackup.Size = New System.Drawing.Size(400, 432)
        Me.lbDatabasesForBackup.StyleManager = Me.KStyleManager1
        Me.lbDatabasesForBackup.TabIndex = 2
        '
        'btnGetAllDatabases
        '
        Me.btnGetAllDatabases.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetAllDatabases.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetAllDatabases.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetAllDatabases.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetAllDatabases.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGetAllDatabases.Location = New System.Drawing.Point(28, 53)
        Me.btnGetAllDatabases.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGetAllDatabases.Name = "btnGetAllDatabases"
        Me.btnGetAllDatabases.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnGetAllDatabases.Size = New System.Drawing.Size(400, 28)
        Me.btnGetAllDatabases.StyleManager = Me.KStyleManager1
        Me.btnGetAllDatabases.TabIndex = 1
        Me.btnGetAllDatabases.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnGetAllDatabases.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnGetAllDatabases.TextStyle.Text = "Get All Databases"
        '
        'ElTabPage3
        '
        Me.ElTabPage3.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage3.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage3.CaptionTextStyle.Text = "User Maintenance"
        Me.ElTabPage3.Controls.Add(Me.ElGroupBox5)
        Me.ElTabPage3.Controls.Add(Me.ElGroupBox3)
        Me.ElTabPage3.Controls.Add(Me.lbExistingUsers)
        Me.ElTabPage3.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage3.Name = "ElTabPage3"
        Me.ElTabPage3.Size = New System.Drawing.Size(1359, 602)
        Me.ElTabPage3.StyleManager = Me.KStyleManager1
        '
        'ElGroupBox5
        '
        Me.ElGroupBox5.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox5.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox5.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox5.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.ElGroupBox5.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox5.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox5.CaptionStyle.TextStyle.Text = "Login Parameters"
        Me.ElGroupBox5.Controls.Add(Me.TableLayoutPanel6)
        Me.ElGroupBox5.Controls.Add(Me.btnGetUsers)
        Me.ElGroupBox5.Location = New System.Drawing.Point(461, 22)
        Me.ElGroupBox5.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox5.Name = "ElGroupBox5"
        Me.ElGroupBox5.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox5.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox5.Size = New System.Drawing.Size(480, 171)
        Me.ElGroupBox5.StyleManager = Me.KStyleManager1
        Me.ElGroupBox5.TabIndex = 4
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.32198!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.67802!))
        Me.TableLayoutPanel6.Controls.Add(Me.ElLabel9, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.ElLabel10, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.txtServerName3, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.txtSAPassword3, 1, 1)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(25, 41)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(433, 69)
        Me.TableLayoutPanel6.TabIndex = 11
        '
        'ElLabel9
        '
        Me.ElLabel9.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel9.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel9.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel9.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel9.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel9.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel9.Name = "ElLabel9"
        Me.ElLabel9.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel9.Size = New System.Drawing.Size(226, 34)
        Me.ElLabel9.StyleManager = Me.KStyleManager1
        Me.ElLabel9.TabIndex = 0
        Me.ElLabel9.TabStop = False
        Me.ElLabel9.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel9.TextStyle.Text = "Server Name"
        '
        'ElLabel10
        '
        Me.ElLabel10.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel10.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel10.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel10.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel10.Location = New System.Drawing.Point(0, 34)
        Me.ElLabel10.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel10.Name = "ElLabel10"
        Me.ElLabel10.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel10.Size = New System.Drawing.Size(226, 35)
        Me.ElLabel10.StyleManager = Me.KStyleManager1
        Me.ElLabel10.TabIndex = 1
        Me.ElLabel10.TabStop = False
        Me.ElLabel10.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel10.TextStyle.Text = "SA Password"
        '
        'txtServerName3
        '
        Me.txtServerName3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtServerName3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtServerName3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerName3.Location = New System.Drawing.Point(226, 0)
        Me.txtServerName3.Margin = New System.Windows.Forms.Padding(0)
        Me.txtServerName3.Multiline = True
        Me.txtServerName3.Name = "txtServerName3"
        Me.txtServerName3.Size = New System.Drawing.Size(207, 34)
        Me.txtServerName3.TabIndex = 4
        '
        'txtSAPassword3
        '
        Me.txtSAPassword3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSAPassword3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSAPassword3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPassword3.Location = New System.Drawing.Point(226, 34)
        Me.txtSAPassword3.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSAPassword3.Multiline = False
        Me.txtSAPassword3.Name = "txtSAPassword3"
        Me.txtSAPassword3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSAPassword3.Size = New System.Drawing.Size(207, 35)
        Me.txtSAPassword3.TabIndex = 5
        '
        'btnGetUsers
        '
        Me.btnGetUsers.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetUsers.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetUsers.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetUsers.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnGetUsers.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGetUsers.Location = New System.Drawing.Point(249, 117)
        Me.btnGetUsers.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGetUsers.Name = "btnGetUsers"
        Me.btnGetUsers.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnGetUsers.Size = New System.Drawing.Size(209, 28)
        Me.btnGetUsers.StyleManager = Me.KStyleManager1
        Me.btnGetUsers.TabIndex = 8
        Me.btnGetUsers.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnGetUsers.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnGetUsers.TextStyle.Text = "Get Existing Users"
        '
        'ElGroupBox3
        '
        Me.ElGroupBox3.BackgroundImageStyle.Alpha = 80
        Me.ElGroupBox3.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.ElGroupBox3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox3.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox3.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.ElGroupBox3.CaptionStyle.Size = New System.Drawing.Size(200, 24)
        Me.ElGroupBox3.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox3.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox3.CaptionStyle.TextStyle.Text = "Add/Edit User"
        Me.ElGroupBox3.Controls.Add(Me.TableLayoutPanel7)
        Me.ElGroupBox3.Controls.Add(Me.chkAdministrator)
        Me.ElGroupBox3.Controls.Add(Me.btnAddUser)
        Me.ElGroupBox3.Controls.Add(Me.ElGroupBox4)
        Me.ElGroupBox3.Controls.Add(Me.btnSaveUserInfo)
        Me.ElGroupBox3.Location = New System.Drawing.Point(463, 201)
        Me.ElGroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox3.Name = "ElGroupBox3"
        Me.ElGroupBox3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox3.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox3.Size = New System.Drawing.Size(857, 352)
        Me.ElGroupBox3.StyleManager = Me.KStyleManager1
        Me.ElGroupBox3.TabIndex = 2
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.57143!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 51.42857!))
        Me.TableLayoutPanel7.Controls.Add(Me.ElLabel11, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.ElLabel12, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.ElLabel13, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.txtWindowsLogin, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.txtFirstName, 1, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.txtLastName, 1, 2)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(24, 52)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 3
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(467, 108)
        Me.TableLayoutPanel7.TabIndex = 10
        '
        'ElLabel11
        '
        Me.ElLabel11.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel11.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel11.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel11.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel11.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel11.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel11.Name = "ElLabel11"
        Me.ElLabel11.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel11.Size = New System.Drawing.Size(226, 34)
        Me.ElLabel11.StyleManager = Me.KStyleManager1
        Me.ElLabel11.TabIndex = 0
        Me.ElLabel11.TabStop = False
        Me.ElLabel11.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel11.TextStyle.Text = "Windows Login"
        '
        'ElLabel12
        '
        Me.ElLabel12.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel12.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel12.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel12.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel12.Location = New System.Drawing.Point(0, 34)
        Me.ElLabel12.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel12.Name = "ElLabel12"
        Me.ElLabel12.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel12.Size = New System.Drawing.Size(226, 34)
        Me.ElLabel12.StyleManager = Me.KStyleManager1
        Me.ElLabel12.TabIndex = 1
        Me.ElLabel12.TabStop = False
        Me.ElLabel12.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel12.TextStyle.Text = "First Name"
        '
        'ElLabel13
        '
        Me.ElLabel13.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel13.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel13.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel13.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElLabel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel13.Location = New System.Drawing.Point(0, 68)
        Me.ElLabel13.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel13.Name = "ElLabel13"
        Me.ElLabel13.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel13.Size = New System.Drawing.Size(226, 40)
        Me.ElLabel13.StyleManager = Me.KStyleManager1
        Me.ElLabel13.TabIndex = 2
        Me.ElLabel13.TabStop = False
        Me.ElLabel13.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel13.TextStyle.Text = "Last Name"
        '
        'txtWindowsLogin
        '
        Me.txtWindowsLogin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWindowsLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWindowsLogin.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWindowsLogin.Location = New System.Drawing.Point(226, 0)
        Me.txtWindowsLogin.Margin = New System.Windows.Forms.Padding(0)
        Me.txtWindowsLogin.Multiline = True
        Me.txtWindowsLogin.Name = "txtWindowsLogin"
        Me.txtWindowsLogin.Size = New System.Drawing.Size(241, 34)
        Me.txtWindowsLogin.TabIndex = 4
        '
        'txtFirstName
        '
        Me.txtFirstName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFirstName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirstName.Location = New System.Drawing.Point(226, 34)
        Me.txtFirstName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFirstName.Multiline = True
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(241, 34)
        Me.txtFirstName.TabIndex = 5
        '
        'txtLastName
        '
        Me.txtLastName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLastName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLastName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastName.Location = New System.Drawing.Point(226, 68)
        Me.txtLastName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLastName.Multiline = True
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(241, 40)
        Me.txtLastName.TabIndex = 6
        '
        'chkAdministrator
        '
        Me.chkAdministrator.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.chkAdministrator.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.chkAdministrator.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.chkAdministrator.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.chkAdministrator.Location = New System.Drawing.Point(24, 171)
        Me.chkAdministrator.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAdministrator.Name = "chkAdministrator"
        Me.chkAdministrator.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.chkAdministrator.Size = New System.Drawing.Size(467, 28)
        Me.chkAdministrator.StyleManager = Me.KStyleManager1
        Me.chkAdministrator.TabIndex = 11
        Me.chkAdministrator.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkAdministrator.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkAdministrator.TextStyle.Text = "This User Is An Administrator"
        Me.chkAdministrator.Value = False
        '
        'btnAddUser
        '
        Me.btnAddUser.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnAddUser.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnAddUser.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnAddUser.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnAddUser.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddUser.Location = New System.Drawing.Point(24, 207)
        Me.btnAddUser.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAddUser.Name = "btnAddUser"
        Me.btnAddUser.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnAddUser.Size = New System.Drawing.Size(125, 28)
        Me.btnAddUser.StyleManager = Me.KStyleManager1
        Me.btnAddUser.TabIndex = 9
        Me.btnAddUser.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnAddUser.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnAddUser.TextStyle.Text = "Add User"
        '
        'ElGroupBox4
        '
        Me.ElGroupBox4.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox4.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox4.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox4.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox4.CaptionStyle.Visible = False
        Me.ElGroupBox4.Controls.Add(Me.btnDeleteUser)
        Me.ElGroupBox4.Location = New System.Drawing.Point(133, 284)
        Me.ElGroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.ElGroupBox4.Name = "ElGroupBox4"
        Me.ElGroupBox4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox4.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ElGroupBox4.Size = New System.Drawing.Size(175, 60)
        Me.ElGroupBox4.StyleManager = Me.KStyleManager1
        Me.ElGroupBox4.TabIndex = 7
        '
        'btnDeleteUser
        '
        Me.btnDeleteUser.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnDeleteUser.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnDeleteUser.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnDeleteUser.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnDeleteUser.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteUser.Location = New System.Drawing.Point(12, 15)
        Me.btnDeleteUser.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDeleteUser.Name = "btnDeleteUser"
        Me.btnDeleteUser.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnDeleteUser.Size = New System.Drawing.Size(153, 28)
        Me.btnDeleteUser.StyleManager = Me.KStyleManager1
        Me.btnDeleteUser.TabIndex = 7
        Me.btnDeleteUser.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnDeleteUser.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteUser.TextStyle.Text = "Delete User"
        '
        'btnSaveUserInfo
        '
        Me.btnSaveUserInfo.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnSaveUserInfo.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnSaveUserInfo.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnSaveUserInfo.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.btnSaveUserInfo.Enabled = False
        Me.btnSaveUserInfo.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveUserInfo.Location = New System.Drawing.Point(295, 207)
        Me.btnSaveUserInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveUserInfo.Name = "btnSaveUserInfo"
        Me.btnSaveUserInfo.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnSaveUserInfo.Size = New System.Drawing.Size(196, 28)
        Me.btnSaveUserInfo.StyleManager = Me.KStyleManager1
        Me.btnSaveUserInfo.TabIndex = 6
        Me.btnSaveUserInfo.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveUserInfo.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveUserInfo.TextStyle.Text = "Save User Info"
        '
        'lbExistingUsers
        '
        Me.lbExistingUsers.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbExistingUsers.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbExistingUsers.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbExistingUsers.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbExistingUsers.Expanded = True
        Me.lbExistingUsers.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbExistingUsers.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbExistingUsers.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbExistingUsers.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbExistingUsers.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbExistingUsers.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbExistingUsers.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbExistingUsers.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbExistingUsers.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.lbExistingUsers.FooterStyle.Visible = False
        Me.lbExistingUsers.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbExistingUsers.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbExistingUsers.HeaderStyle.Height = 24
        Me.lbExistingUsers.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbExistingUsers.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbExistingUsers.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbExistingUsers.HeaderStyle.TextStyle.Text = "Existing Users"
        Me.lbExistingUsers.ItemForeColor = System.Drawing.Color.Black
        Me.lbExistingUsers.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbExistingUsers.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.lbExistingUsers.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbExistingUsers.Location = New System.Drawing.Point(25, 22)
        Me.lbExistingUsers.Margin = New System.Windows.Forms.Padding(4)
        Me.lbExistingUsers.Name = "lbExistingUsers"
        Me.lbExistingUsers.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbExistingUsers.Size = New System.Drawing.Size(407, 530)
        Me.lbExistingUsers.StyleManager = Me.KStyleManager1
        Me.lbExistingUsers.TabIndex = 1
        '
        'ElTabPage4
        '
        Me.ElTabPage4.BackgroundImageStyle.Alpha = 80
        Me.ElTabPage4.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage4.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.ElTabPage4.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage4.CaptionTextStyle.Text = "User Access"
        Me.ElTabPage4.Controls.Add(Me.ElGroupBox6)
        Me.ElTabPage4.Controls.Add(Me.btnSaveDatabaseAccess)
        Me.ElTabPage4.Controls.Add(Me.lbUserDatabaseAccess)
        Me.ElTabPage4.Controls.Add(Me.lbExistingUsers2)
        Me.ElTabPage4.Location = New System.Drawing.Point(1, 26)
        Me.ElTabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage4.Name = "ElTabPage4"
        Me.ElTabPage4.Size = New System.Drawing.Size(1359, 602)
        Me.ElTabPage4.StyleManager = Me.KStyleManager1
        '
        'ElGroupBox6
        '
        Me.ElGroupBox6.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Circle
        Me.ElGroupBox6.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
    End Sub

End Class
