<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TagMaintenance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TagMaintenance))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lbTags = New Draterio.Windows.Forms.v1.EntryLib.ELListBox
        Me.btnDelete = New Draterio.Windows.Forms.v1.Common.HeaderButton
        Me.btnAddNew = New Draterio.Windows.Forms.v1.Common.HeaderButton
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.txtTagName = New System.Windows.Forms.TextBox
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.btnSaveTag = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.KRichToolTip1 = New Draterio.Windows.Forms.v1.Common.KRichToolTip(Me.components)
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.lbTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSaveTag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KRichToolTip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KFormManager1.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KFormManager1.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KFormManager1.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lbTags, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(365, 508)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lbTags
        '
        Me.lbTags.CheckOnClick = True
        Me.lbTags.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ContainerStyle.BorderStyle.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ContainerStyle.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.lbTags.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTags.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTags.Expanded = True
        Me.lbTags.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTags.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbTags.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbTags.FooterStyle.FlashStyle.PaintType = CType(1, Draterio.Windows.Forms.v1.Common.PaintTypes)
        Me.lbTags.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTags.FooterStyle.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.lbTags.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTags.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTags.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.lbTags.FooterStyle.Visible = False
        Me.lbTags.HeaderStyle.ButtonStyle.Buttons.Add(Me.btnDelete)
        Me.lbTags.HeaderStyle.ButtonStyle.Buttons.Add(Me.btnAddNew)
        Me.lbTags.HeaderStyle.FlashStyle.PaintType = CType(1, Draterio.Windows.Forms.v1.Common.PaintTypes)
        Me.lbTags.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTags.HeaderStyle.Height = 32
        Me.lbTags.HeaderStyle.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.lbTags.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTags.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTags.HeaderStyle.TextStyle.Text = "Document Tags"
        Me.lbTags.ItemForeColor = System.Drawing.Color.Black
        Me.lbTags.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbTags.ListBoxType = CType(1, Draterio.Windows.Forms.v1.EntryLib.ListBoxTypes)
        Me.lbTags.Location = New System.Drawing.Point(0, 76)
        Me.lbTags.Margin = New System.Windows.Forms.Padding(0)
        Me.lbTags.Name = "lbTags"
        Me.lbTags.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.lbTags.Size = New System.Drawing.Size(365, 402)
        Me.lbTags.StyleManager = Me.KStyleManager1
        Me.lbTags.TabIndex = 4
        '
        'btnDelete
        '
        Me.btnDelete.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.btnDelete.StyleManager = Me.KStyleManager1
        Me.btnDelete.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        '
        'btnAddNew
        '
        Me.btnAddNew.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.btnAddNew.StyleManager = Me.KStyleManager1
        Me.btnAddNew.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 176.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 122.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnClose, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 478)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(365, 30)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnClose.BorderStyle.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnClose.BorderStyle.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnClose.BorderStyle.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(243, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.btnClose.Size = New System.Drawing.Size(122, 30)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 1
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose.TextStyle.Text = "&Close"
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.ElLabel1.Size = New System.Drawing.Size(365, 48)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 1
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "Manage Document Tags"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.20158!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.79842!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.txtTagName, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnSaveTag, 2, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 48)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(365, 28)
        Me.TableLayoutPanel3.TabIndex = 5
        '
        'txtTagName
        '
        Me.txtTagName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTagName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTagName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagName.Location = New System.Drawing.Point(106, 0)
        Me.txtTagName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTagName.Multiline = True
        Me.txtTagName.Name = "txtTagName"
        Me.txtTagName.Size = New System.Drawing.Size(215, 28)
        Me.txtTagName.TabIndex = 0
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.ElLabel2.Size = New System.Drawing.Size(106, 28)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 1
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Tag Name"
        '
        'btnSaveTag
        '
        Me.btnSaveTag.BorderStyle.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnSaveTag.BorderStyle.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnSaveTag.BorderStyle.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnSaveTag.BorderStyle.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.btnSaveTag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSaveTag.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.btnSaveTag.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSaveTag.Location = New System.Drawing.Point(321, 0)
        Me.btnSaveTag.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSaveTag.Name = "btnSaveTag"
        Me.btnSaveTag.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.btnSaveTag.Size = New System.Drawing.Size(44, 28)
        Me.btnSaveTag.StyleManager = Me.KStyleManager1
        Me.btnSaveTag.TabIndex = 2
        Me.btnSaveTag.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveTag.TextStyle.ForeColor = System.Drawing.Color.Black
        '
        'KRichToolTip1
        '
        Me.KRichToolTip1.StyleManager = Me.KStyleManager1
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.BottomLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.BottomRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.TopLeft = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.TopRight = CType(0, Draterio.Windows.Forms.v1.Common.BorderShapes)
        Me.KRichToolTip1.ToolTipStyle.MiddleTextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.KRichToolTip1.ToolTipStyle.Office2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        '
        'TagMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 508)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "TagMaintenance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.lbTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSaveTag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KRichToolTip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents lbTags As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents btnDelete As Draterio.Windows.Forms.v1.Common.HeaderButton
    Friend WithEvents btnAddNew As Draterio.Windows.Forms.v1.Common.HeaderButton
    Friend WithEvents KRichToolTip1 As Draterio.Windows.Forms.v1.Common.KRichToolTip
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtTagName As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents btnSaveTag As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
