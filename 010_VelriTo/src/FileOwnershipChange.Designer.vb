<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileOwnershipChange
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ELListBoxSelectionStyles1 As Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxSelectionStyles()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileOwnershipChange))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.elBoxChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cboUsers = New Draterio.Windows.Forms.v1.EntryLib.ELComboBox()
        Me.chkIncludeArchiveFiles = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.btnChangeOwnership = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.chkPublic = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.txtCurrentOwnerName = New System.Windows.Forms.TextBox()
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.ElProgress1 = New Draterio.Windows.Forms.v1.EntryLib.ELProgress()
        Me.btnClose2 = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.elBoxChangeOwnership.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIncludeArchiveFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnChangeOwnership, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPublic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BackgroundImageStyle.Alpha = 100
        Me.KFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.None
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.02929!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 62.97071!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 182.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.elBoxChangeOwnership, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ElProgress1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnClose2, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(637, 257)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'elBoxChangeOwnership
        '
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.CaptionStyle.Align = System.Drawing.ContentAlignment.BottomLeft
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.elBoxChangeOwnership.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.elBoxChangeOwnership.CaptionStyle.PositionIndent = New System.Drawing.Point(0, 0)
        Me.elBoxChangeOwnership.CaptionStyle.Size = New System.Drawing.Size(250, 24)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.elBoxChangeOwnership.CaptionStyle.TextStyle.Text = "Owner Re-Assignment"
        Me.TableLayoutPanel1.SetColumnSpan(Me.elBoxChangeOwnership, 4)
        Me.elBoxChangeOwnership.Controls.Add(Me.TableLayoutPanel2)
        Me.elBoxChangeOwnership.Dock = System.Windows.Forms.DockStyle.Fill
        Me.elBoxChangeOwnership.Location = New System.Drawing.Point(0, 49)
        Me.elBoxChangeOwnership.Margin = New System.Windows.Forms.Padding(0)
        Me.elBoxChangeOwnership.Name = "elBoxChangeOwnership"
        Me.elBoxChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.elBoxChangeOwnership.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.elBoxChangeOwnership.Size = New System.Drawing.Size(637, 143)
        Me.elBoxChangeOwnership.StyleManager = Me.KStyleManager1
        Me.elBoxChangeOwnership.TabIndex = 10
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cboUsers, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkIncludeArchiveFiles, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnChangeOwnership, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.chkPublic, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 27)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(629, 113)
        Me.TableLayoutPanel2.TabIndex = 25
        '
        'cboUsers
        '
        Me.cboUsers.ButtonStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.ButtonStyle.Name = ""
        Me.cboUsers.ButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.ButtonStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.ButtonStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.cboUsers.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.cboUsers.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cboUsers.CaptionStyle.TextStyle.Text = "Users"
        Me.cboUsers.CheckedDisplaySeparator = ","c
        Me.TableLayoutPanel2.SetColumnSpan(Me.cboUsers, 2)
        Me.cboUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboUsers.DropDownBackgroundOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.DropDownBackgroundStyle.GradientAngle = 45.0!
        Me.cboUsers.DropDownDescriptionFont = New System.Drawing.Font("Verdana", 10.2!)
        Me.cboUsers.DropDownItemOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.HotTrackStyle.BorderStyle.EdgeRadius = CType(4, Byte)
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        ELListBoxSelectionStyles1.SelectedStyle.BorderStyle.EdgeRadius = CType(4, Byte)
        Me.cboUsers.DropDownItemSelectionStyle = ELListBoxSelectionStyles1
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.EditBoxStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.cboUsers.EditBoxStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUsers.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUsers.EditBoxStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.cboUsers.Enabled = False
        Me.cboUsers.Location = New System.Drawing.Point(0, 28)
        Me.cboUsers.Margin = New System.Windows.Forms.Padding(0)
        Me.cboUsers.Name = "cboUsers"
        Me.cboUsers.Size = New System.Drawing.Size(629, 32)
        Me.cboUsers.StyleManager = Me.KStyleManager1
        Me.cboUsers.TabIndex = 15
        '
        'chkIncludeArchiveFiles
        '
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkIncludeArchiveFiles.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkIncludeArchiveFiles.Checked = True
        Me.chkIncludeArchiveFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeArchiveFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkIncludeArchiveFiles.Location = New System.Drawing.Point(0, 56)
        Me.chkIncludeArchiveFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.chkIncludeArchiveFiles.Name = "chkIncludeArchiveFiles"
        Me.chkIncludeArchiveFiles.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.chkIncludeArchiveFiles.Size = New System.Drawing.Size(314, 30)
        Me.chkIncludeArchiveFiles.StyleManager = Me.KStyleManager1
        Me.chkIncludeArchiveFiles.TabIndex = 17
        Me.chkIncludeArchiveFiles.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkIncludeArchiveFiles.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkIncludeArchiveFiles.TextStyle.Text = "Including Archived Files"
        Me.chkIncludeArchiveFiles.Value = True
        '
        'btnChangeOwnership
        '
        Me.btnChangeOwnership.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnChangeOwnership.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnChangeOwnership.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnChangeOwnership.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnChangeOwnership.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnChangeOwnership.Enabled = False
        Me.btnChangeOwnership.Location = New System.Drawing.Point(314, 86)
        Me.btnChangeOwnership.Margin = New System.Windows.Forms.Padding(0)
        Me.btnChangeOwnership.Name = "btnChangeOwnership"
        Me.btnChangeOwnership.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnChangeOwnership.Size = New System.Drawing.Size(315, 30)
        Me.btnChangeOwnership.StyleManager = Me.KStyleManager1
        Me.btnChangeOwnership.TabIndex = 13
        Me.btnChangeOwnership.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnChangeOwnership.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnChangeOwnership.TextStyle.Text = "&Confirm Change"
        '
        'chkPublic
        '
        Me.chkPublic.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkPublic.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkPublic.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkPublic.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.chkPublic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkPublic.Location = New System.Drawing.Point(0, 86)
        Me.chkPublic.Margin = New System.Windows.Forms.Padding(0)
        Me.chkPublic.Name = "chkPublic"
        Me.chkPublic.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.chkPublic.Size = New System.Drawing.Size(314, 30)
        Me.chkPublic.StyleManager = Me.KStyleManager1
        Me.chkPublic.TabIndex = 21
        Me.chkPublic.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkPublic.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkPublic.TextStyle.Text = "Make Public"
        Me.chkPublic.Value = False
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel2.SetColumnSpan(Me.TableLayoutPanel3, 2)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.51064!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.48936!))
        Me.TableLayoutPanel3.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtCurrentOwnerName, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(629, 28)
        Me.TableLayoutPanel3.TabIndex = 22
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel2.Size = New System.Drawing.Size(179, 34)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 0
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Current Owner"
        '
        'txtCurrentOwnerName
        '
        Me.txtCurrentOwnerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCurrentOwnerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCurrentOwnerName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurrentOwnerName.Location = New System.Drawing.Point(179, 0)
        Me.txtCurrentOwnerName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCurrentOwnerName.Multiline = True
        Me.txtCurrentOwnerName.Name = "txtCurrentOwnerName"
        Me.txtCurrentOwnerName.Size = New System.Drawing.Size(450, 34)
        Me.txtCurrentOwnerName.TabIndex = 23
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElLabel1, 4)
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel1.Size = New System.Drawing.Size(637, 49)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 2
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "File Ownership Change"
        '
        'ElProgress1
        '
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.ElProgress1.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.ElProgress1.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElProgress1, 4)
        Me.ElProgress1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElProgress1.Location = New System.Drawing.Point(0, 232)
        Me.ElProgress1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElProgress1.Name = "ElProgress1"
        Me.ElProgress1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElProgress1.Size = New System.Drawing.Size(637, 25)
        Me.ElProgress1.StyleManager = Me.KStyleManager1
        Me.ElProgress1.TabIndex = 3
        '
        'btnClose2
        '
        Me.btnClose2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnClose2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnClose2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnClose2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Flat
        Me.btnClose2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose2.Location = New System.Drawing.Point(454, 192)
        Me.btnClose2.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose2.Name = "btnClose2"
        Me.btnClose2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnClose2.Size = New System.Drawing.Size(183, 40)
        Me.btnClose2.StyleManager = Me.KStyleManager1
        Me.btnClose2.TabIndex = 9
        Me.btnClose2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose2.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose2.TextStyle.Text = "&Close"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 192)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(387, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Ownership Of All Selected Files Will Change"
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'FileOwnershipChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 257)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FileOwnershipChange"
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.elBoxChangeOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        Me.elBoxChangeOwnership.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.cboUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIncludeArchiveFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnChangeOwnership, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPublic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElProgress1 As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents btnClose2 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents elBoxChangeOwnership As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents cboUsers As Draterio.Windows.Forms.v1.EntryLib.ELComboBox
    Friend WithEvents btnChangeOwnership As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents chkIncludeArchiveFiles As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkPublic As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtCurrentOwnerName As System.Windows.Forms.TextBox
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
