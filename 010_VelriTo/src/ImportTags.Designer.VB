<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportTags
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportTags))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lbTags = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.btnCancel = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnImport = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnSelectDatabase = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.chkSelectAll = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.lbTags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnImport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelectDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSelectAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.04878!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.95122!))
        Me.TableLayoutPanel1.Controls.Add(Me.lbTags, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSelectAll, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(308, 395)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lbTags
        '
        Me.lbTags.CheckOnClick = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbTags, 2)
        Me.lbTags.ContainerStyle.BackgroundStyle.GradientAngle = 45
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.lbTags.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTags.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTags.Expanded = True
        Me.lbTags.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTags.FooterStyle.BackgroundStyle.GradientAngle = 0
        Me.lbTags.FooterStyle.FlashStyle.GradientAngle = 0
        Me.lbTags.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbTags.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTags.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.lbTags.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTags.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTags.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.lbTags.FooterStyle.Visible = False
        Me.lbTags.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbTags.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTags.HeaderStyle.Height = 24
        Me.lbTags.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.lbTags.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTags.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTags.HeaderStyle.TextStyle.Text = "Select Document Tags To Import"
        Me.lbTags.ItemForeColor = System.Drawing.Color.Black
        Me.lbTags.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbTags.ListBoxType = Draterio.Windows.Forms.v1.EntryLib.ListBoxTypes.CheckBox
        Me.lbTags.Location = New System.Drawing.Point(0, 41)
        Me.lbTags.Margin = New System.Windows.Forms.Padding(0)
        Me.lbTags.Name = "lbTags"
        Me.lbTags.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.lbTags.Size = New System.Drawing.Size(308, 322)
        Me.lbTags.StyleManager = Me.KStyleManager1
        Me.lbTags.TabIndex = 0
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElLabel1, 2)
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.ElLabel1.Size = New System.Drawing.Size(308, 41)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 1
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "Import Document Tags"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnImport, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSelectDatabase, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(86, 363)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(222, 32)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCancel.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCancel.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCancel.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnCancel.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(132, 0)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.btnCancel.Size = New System.Drawing.Size(94, 32)
        Me.btnCancel.StyleManager = Me.KStyleManager1
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnCancel.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.TextStyle.Text = "&Cancel"
        '
        'btnImport
        '
        Me.btnImport.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnImport.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnImport.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnImport.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnImport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnImport.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.btnImport.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImport.Location = New System.Drawing.Point(38, 0)
        Me.btnImport.Margin = New System.Windows.Forms.Padding(0)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.btnImport.Size = New System.Drawing.Size(94, 32)
        Me.btnImport.StyleManager = Me.KStyleManager1
        Me.btnImport.TabIndex = 2
        Me.btnImport.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnImport.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnImport.TextStyle.Text = "Import"
        '
        'btnSelectDatabase
        '
        Me.btnSelectDatabase.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSelectDatabase.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSelectDatabase.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSelectDatabase.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSelectDatabase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSelectDatabase.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.btnSelectDatabase.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelectDatabase.Location = New System.Drawing.Point(0, 0)
        Me.btnSelectDatabase.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSelectDatabase.Name = "btnSelectDatabase"
        Me.btnSelectDatabase.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.btnSelectDatabase.Size = New System.Drawing.Size(38, 32)
        Me.btnSelectDatabase.StyleManager = Me.KStyleManager1
        Me.btnSelectDatabase.TabIndex = 3
        Me.btnSelectDatabase.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSelectDatabase.TextStyle.ForeColor = System.Drawing.Color.Black
        '
        'chkSelectAll
        '
        Me.chkSelectAll.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkSelectAll.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkSelectAll.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkSelectAll.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.chkSelectAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSelectAll.Location = New System.Drawing.Point(0, 363)
        Me.chkSelectAll.Margin = New System.Windows.Forms.Padding(0)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.chkSelectAll.Size = New System.Drawing.Size(86, 32)
        Me.chkSelectAll.StyleManager = Me.KStyleManager1
        Me.chkSelectAll.TabIndex = 3
        Me.chkSelectAll.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkSelectAll.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkSelectAll.TextStyle.Text = "Select All"
        Me.chkSelectAll.Value = False
        '
        'ImportTags
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(308, 395)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "ImportTags"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.lbTags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnImport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelectDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSelectAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbTags As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnImport As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnCancel As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents chkSelectAll As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents btnSelectDatabase As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
