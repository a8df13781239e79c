<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class AboutBox1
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
  Friend WithEvents LabelProductName As System.Windows.Forms.Label
  Friend WithEvents LabelCompanyName As System.Windows.Forms.Label
  Friend WithEvents OKButton As System.Windows.Forms.Button
  Friend WithEvents LabelCopyright As System.Windows.Forms.Label

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox1))
    Me.LabelProductName = New System.Windows.Forms.Label()
    Me.LabelCopyright = New System.Windows.Forms.Label()
    Me.LabelCompanyName = New System.Windows.Forms.Label()
    Me.OKButton = New System.Windows.Forms.Button()
    Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.TextBoxDescription = New System.Windows.Forms.RichTextBox()
    Me.ElRichPanel2 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel()
    Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    Me.lblVersion = New System.Windows.Forms.Label()
    CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ElRichPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ElRichPanel2.SuspendLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'LabelProductName
    '
    Me.LabelProductName.BackColor = System.Drawing.Color.Transparent
    Me.LabelProductName.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelProductName.ForeColor = System.Drawing.Color.Black
    Me.LabelProductName.Location = New System.Drawing.Point(36, 33)
    Me.LabelProductName.Margin = New System.Windows.Forms.Padding(8, 0, 4, 0)
    Me.LabelProductName.Name = "LabelProductName"
    Me.LabelProductName.Size = New System.Drawing.Size(480, 60)
    Me.LabelProductName.TabIndex = 0
    Me.LabelProductName.Text = "Product Name"
    Me.LabelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LabelCopyright
    '
    Me.LabelCopyright.AutoSize = True
    Me.LabelCopyright.BackColor = System.Drawing.Color.Transparent
    Me.LabelCopyright.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelCopyright.ForeColor = System.Drawing.Color.Black
    Me.LabelCopyright.Location = New System.Drawing.Point(37, 130)
    Me.LabelCopyright.Margin = New System.Windows.Forms.Padding(8, 0, 4, 0)
    Me.LabelCopyright.MaximumSize = New System.Drawing.Size(0, 21)
    Me.LabelCopyright.Name = "LabelCopyright"
    Me.LabelCopyright.Size = New System.Drawing.Size(93, 20)
    Me.LabelCopyright.TabIndex = 0
    Me.LabelCopyright.Text = "Copyright"
    Me.LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LabelCompanyName
    '
    Me.LabelCompanyName.AutoSize = True
    Me.LabelCompanyName.BackColor = System.Drawing.Color.Transparent
    Me.LabelCompanyName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelCompanyName.ForeColor = System.Drawing.Color.Black
    Me.LabelCompanyName.Location = New System.Drawing.Point(37, 98)
    Me.LabelCompanyName.Margin = New System.Windows.Forms.Padding(8, 0, 4, 0)
    Me.LabelCompanyName.MaximumSize = New System.Drawing.Size(0, 21)
    Me.LabelCompanyName.Name = "LabelCompanyName"
    Me.LabelCompanyName.Size = New System.Drawing.Size(146, 20)
    Me.LabelCompanyName.TabIndex = 0
    Me.LabelCompanyName.Text = "Company Name"
    Me.LabelCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'OKButton
    '
    Me.OKButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.OKButton.Location = New System.Drawing.Point(1095, 628)
    Me.OKButton.Margin = New System.Windows.Forms.Padding(4)
    Me.OKButton.Name = "OKButton"
    Me.OKButton.Size = New System.Drawing.Size(100, 30)
    Me.OKButton.TabIndex = 0
    Me.OKButton.Text = "&OK"
    '
    'KFormManager1
    '
    Me.KFormManager1.BackgroundImageStyle.Alpha = 100
    Me.KFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.DrawDefault
    Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangular
    Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangular
    Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
    Me.KFormManager1.MainContainer = Me
    Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
    '
    'PictureBox1
    '
    Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(993, 39)
    Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(177, 160)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.PictureBox1.TabIndex = 1
    Me.PictureBox1.TabStop = False
    '
    'TextBoxDescription
    '
    Me.TextBoxDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.TextBoxDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.TextBoxDescription.Location = New System.Drawing.Point(41, 250)
    Me.TextBoxDescription.Margin = New System.Windows.Forms.Padding(4)
    Me.TextBoxDescription.Name = "TextBoxDescription"
    Me.TextBoxDescription.Size = New System.Drawing.Size(1128, 163)
    Me.TextBoxDescription.TabIndex = 3
    Me.TextBoxDescription.Text = ""
    '
    'ElRichPanel2
    '
    Me.ElRichPanel2.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
    Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangular
    Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangular
    Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangular
    Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangular
    Me.ElRichPanel2.ContainerStyle.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
    Me.ElRichPanel2.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Green
    Me.ElRichPanel2.Controls.Add(Me.LinkLabel2)
    Me.ElRichPanel2.Controls.Add(Me.PictureBox2)
    Me.ElRichPanel2.Controls.Add(Me.lblVersion)
    Me.ElRichPanel2.Controls.Add(Me.LabelProductName)
    Me.ElRichPanel2.Controls.Add(Me.OKButton)
    Me.ElRichPanel2.Controls.Add(Me.LabelCopyright)
    Me.ElRichPanel2.Controls.Add(Me.TextBoxDescription)
    Me.ElRichPanel2.Controls.Add(Me.LabelCompanyName)
    Me.ElRichPanel2.Controls.Add(Me.PictureBox1)
    Me.ElRichPanel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ElRichPanel2.Expanded = True
    Me.ElRichPanel2.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
    Me.ElRichPanel2.FooterStyle.FlashStyle.GradientAngle = 0.0!
    Me.ElRichPanel2.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
    Me.ElRichPanel2.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
    Me.ElRichPanel2.FooterStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.ElRichPanel2.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Green
    Me.ElRichPanel2.FooterStyle.TextStyle.Text = "Footer of ElRichPanel2"
    Me.ElRichPanel2.FooterStyle.Visible = False
    Me.ElRichPanel2.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
    Me.ElRichPanel2.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
    Me.ElRichPanel2.HeaderStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.ElRichPanel2.HeaderStyle.Height = 24
    Me.ElRichPanel2.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Green
    Me.ElRichPanel2.HeaderStyle.TextStyle.Text = "About My Book Library"
    Me.ElRichPanel2.HeaderStyle.Visible = False
    Me.ElRichPanel2.Location = New System.Drawing.Point(0, 0)
    Me.ElRichPanel2.Margin = New System.Windows.Forms.Padding(0)
    Me.ElRichPanel2.Name = "ElRichPanel2"
    Me.ElRichPanel2.Padding = New System.Windows.Forms.Padding(1)
    Me.ElRichPanel2.Size = New System.Drawing.Size(1231, 721)
    Me.ElRichPanel2.TabIndex = 8
    '
    'LinkLabel2
    '
    Me.LinkLabel2.AutoSize = True
    Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
    Me.LinkLabel2.Cursor = System.Windows.Forms.Cursors.Hand
    Me.LinkLabel2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LinkLabel2.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel2.Location = New System.Drawing.Point(37, 215)
    Me.LinkLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.LinkLabel2.Name = "LinkLabel2"
    Me.LinkLabel2.Size = New System.Drawing.Size(281, 20)
    Me.LinkLabel2.TabIndex = 12
    Me.LinkLabel2.TabStop = True
    Me.LinkLabel2.Text = "http://www.sampleapps.example"
    '
    'PictureBox2
    '
    Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
    Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
    Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
    Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
    Me.PictureBox2.Location = New System.Drawing.Point(472, 440)
    Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(346, 233)
    Me.PictureBox2.TabIndex = 10
    Me.PictureBox2.TabStop = False
    '
    'lblVersion
    '
    Me.lblVersion.AutoSize = True
    Me.lblVersion.BackColor = System.Drawing.Color.Transparent
    Me.lblVersion.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblVersion.ForeColor = System.Drawing.Color.Black
    Me.lblVersion.Location = New System.Drawing.Point(37, 180)
    Me.lblVersion.Margin = New System.Windows.Forms.Padding(8, 0, 4, 0)
    Me.lblVersion.MaximumSize = New System.Drawing.Size(0, 21)
    Me.lblVersion.Name = "lblVersion"
    Me.lblVersion.Size = New System.Drawing.Size(73, 20)
    Me.lblVersion.TabIndex = 9
    Me.lblVersion.Text = "Version"
    Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'AboutBox1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.CancelButton = Me.OKButton
    Me.ClientSize = New System.Drawing.Size(1231, 721)
    Me.Controls.Add(Me.ElRichPanel2)
    Me.DoubleBuffered = True
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.Name = "AboutBox1"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "About"
    CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ElRichPanel2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ElRichPanel2.ResumeLayout(False)
    Me.ElRichPanel2.PerformLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents TextBoxDescription As System.Windows.Forms.RichTextBox
  Friend WithEvents ElRichPanel2 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
  Friend WithEvents lblVersion As System.Windows.Forms.Label
  Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
  Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel

End Class
