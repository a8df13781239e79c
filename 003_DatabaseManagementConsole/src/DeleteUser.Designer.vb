<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeleteUser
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeleteUser))
        Dim tmpDropDownItemSelectionStyle As Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles()
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElRichLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELRichLabel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.elBoxChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboUsers = New Draterio.Windows.Forms.v1.EntryLib.ELComboBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElRichLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELRichLabel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.lbCurrentAction = New Draterio.Windows.Forms.v1.EntryLib.ELListBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDelete = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ElRichLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.elBoxChangeOwnership.SuspendLayout()
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.ElRichLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbCurrentAction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.btnDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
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
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.14499!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.85501!))
        Me.TableLayoutPanel1.Controls.Add(Me.ElRichLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1159, 587)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ElRichLabel1
        '
        Me.ElRichLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElRichLabel1, 2)
        Me.ElRichLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichLabel1.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElRichLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElRichLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichLabel1.Name = "ElRichLabel1"
        Me.ElRichLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichLabel1.Size = New System.Drawing.Size(1159, 49)
        Me.ElRichLabel1.StyleManager = Me.KStyleManager1
        Me.ElRichLabel1.TabIndex = 0
        Me.ElRichLabel1.Text = "Delete User!"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 49)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.TableLayoutPanel1.SetRowSpan(Me.RichTextBox1, 2)
        Me.RichTextBox1.Size = New System.Drawing.Size(534, 538)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = ""
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.elBoxChangeOwnership, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbCurrentAction, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(534, 49)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(625, 501)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'elBoxChangeOwnership
        '
        Me.elBoxChangeOwnership.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.elBoxChangeOwnership.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.elBoxChangeOwnership.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.elBoxChangeOwnership.CaptionStyle.Size = New System.Drawing.Size(300, 24)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Text = "Change File && Folder Ownership"
        Me.elBoxChangeOwnership.Controls.Add(Me.Label1)
        Me.elBoxChangeOwnership.Controls.Add(Me.cboUsers)
        Me.elBoxChangeOwnership.Dock = System.Windows.Forms.DockStyle.Fill
        Me.elBoxChangeOwnership.Location = New System.Drawing.Point(0, 165)
        Me.elBoxChangeOwnership.Margin = New System.Windows.Forms.Padding(0)
        Me.elBoxChangeOwnership.Name = "elBoxChangeOwnership"
        Me.elBoxChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.elBoxChangeOwnership.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.elBoxChangeOwnership.Size = New System.Drawing.Size(625, 165)
        Me.elBoxChangeOwnership.StyleManager = Me.KStyleManager1
        Me.elBoxChangeOwnership.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(194, 86)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(263, 20)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "New Owner Of Folders && Files"
        '
        'cboUsers
        '
        Me.cboUsers.ButtonStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.ButtonStyle.Name = ""
        Me.cboUsers.ButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.ButtonStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.ButtonStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidBrush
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
        tmpDropDownItemSelectionStyle.HotTrackStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.HotTrackStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.HotTrackStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.HotTrackStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        tmpDropDownItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        tmpDropDownItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.cboUsers.DropDownItemSelectionStyle = tmpDropDownItemSelectionStyle
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.cboUsers.EditBoxStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUsers.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUsers.EditBoxStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.Location = New System.Drawing.Point(105, 54)
        Me.cboUsers.Margin = New System.Windows.Forms.Padding(4)
        Me.cboUsers.Name = "cboUsers"
        Me.cboUsers.Size = New System.Drawing.Size(360, 32)
        Me.cboUsers.StyleManager = Me.KStyleManager1
        Me.cboUsers.TabIndex = 15
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.ElRichLabel2, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel5, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel6, 0, 2)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 4
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(625, 165)
        Me.TableLayoutPanel4.TabIndex = 5
        '
        'ElRichLabel2
        '
        Me.ElRichLabel2.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.ElRichLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElRichLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichLabel2.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElRichLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElRichLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichLabel2.Name = "ElRichLabel2"
        Me.ElRichLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichLabel2.Size = New System.Drawing.Size(625, 72)
        Me.ElRichLabel2.StyleManager = Me.KStyleManager1
        Me.ElRichLabel2.TabIndex = 0
        Me.ElRichLabel2.Text = "User Selected For Deletion"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel4.SetColumnSpan(Me.TableLayoutPanel5, 2)
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.52!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 64.48!))
        Me.TableLayoutPanel5.Controls.Add(Me.txtFirstName, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 72)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(625, 34)
        Me.TableLayoutPanel5.TabIndex = 3
        '
        'txtFirstName
        '
        Me.txtFirstName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFirstName.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirstName.Location = New System.Drawing.Point(222, 0)
        Me.txtFirstName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFirstName.Multiline = True
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(403, 34)
        Me.txtFirstName.TabIndex = 0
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
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel1.Size = New System.Drawing.Size(222, 34)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 1
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "First Name"
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel4.SetColumnSpan(Me.TableLayoutPanel6, 2)
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.52!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 64.48!))
        Me.TableLayoutPanel6.Controls.Add(Me.txtLastName, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 106)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(625, 34)
        Me.TableLayoutPanel6.TabIndex = 4
        '
        'txtLastName
        '
        Me.txtLastName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLastName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLastName.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastName.Location = New System.Drawing.Point(222, 0)
        Me.txtLastName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLastName.Multiline = True
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(403, 34)
        Me.txtLastName.TabIndex = 0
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
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel2.Size = New System.Drawing.Size(222, 34)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 1
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Last Name"
        '
        'lbCurrentAction
        '
        Me.lbCurrentAction.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbCurrentAction.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.lbCurrentAction.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbCurrentAction.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbCurrentAction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbCurrentAction.Expanded = True
        Me.lbCurrentAction.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbCurrentAction.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbCurrentAction.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbCurrentAction.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidBrush
        Me.lbCurrentAction.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbCurrentAction.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.lbCurrentAction.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbCurrentAction.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbCurrentAction.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidBrush
        Me.lbCurrentAction.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbCurrentAction.HeaderStyle.Height = 24
        Me.lbCurrentAction.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.lbCurrentAction.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbCurrentAction.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbCurrentAction.HeaderStyle.TextStyle.Text = "Current Action"
        Me.lbCurrentAction.ItemForeColor = System.Drawing.Color.Black
        Me.lbCurrentAction.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbCurrentAction.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbCurrentAction.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbCurrentAction.Location = New System.Drawing.Point(0, 330)
        Me.lbCurrentAction.Margin = New System.Windows.Forms.Padding(0)
        Me.lbCurrentAction.Name = "lbCurrentAction"
        Me.lbCurrentAction.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.lbCurrentAction.Size = New System.Drawing.Size(625, 171)
        Me.lbCurrentAction.StyleManager = Me.KStyleManager1
        Me.lbCurrentAction.TabIndex = 6
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.btnDelete, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnClose, 2, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(534, 550)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(625, 37)
        Me.TableLayoutPanel3.TabIndex = 3
        '
        'btnDelete
        '
        Me.btnDelete.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDelete.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDelete.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDelete.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDelete.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(305, 0)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnDelete.Size = New System.Drawing.Size(160, 37)
        Me.btnDelete.StyleManager = Me.KStyleManager1
        Me.btnDelete.TabIndex = 13
        Me.btnDelete.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnDelete.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnDelete.TextStyle.Text = "&Delete"
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(465, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnClose.Size = New System.Drawing.Size(160, 37)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 14
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose.TextStyle.Text = "&Close"
        '
        'DeleteUser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1159, 587)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "DeleteUser"
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.ElRichLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        Me.elBoxChangeOwnership.ResumeLayout(False)
        Me.elBoxChangeOwnership.PerformLayout()
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.ElRichLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbCurrentAction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.btnDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElRichLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELRichLabel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents elBoxChangeOwnership As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents cboUsers As Draterio.Windows.Forms.v1.EntryLib.ELComboBox
    Friend WithEvents btnDelete As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbCurrentAction As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ElRichLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELRichLabel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
End Class
