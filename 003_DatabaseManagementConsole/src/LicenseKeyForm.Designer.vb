<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseKeyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseKeyForm))
        Dim PaintStyle1 As Draterio.Windows.Forms.v1.Common.PaintStyle = New Draterio.Windows.Forms.v1.Common.PaintStyle
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.txtLicense = New Draterio.Windows.Forms.v1.EntryLib.ELEntryBox
        Me.btnAuthenticate = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELPanel
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.licensedToText = New Draterio.Windows.Forms.v1.EntryLib.ELEntryBox
        Me.lblDaysInUse = New System.Windows.Forms.Label
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLicense, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAuthenticate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElPanel1.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.licensedToText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BackgroundImageStyle.Alpha = 100
        Me.KFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.None
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Default
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Default
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'txtLicense
        '
        Me.txtLicense.CaptionStyle.CaptionSize = 120
        Me.txtLicense.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.txtLicense.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.txtLicense.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.txtLicense.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicense.CaptionStyle.TextStyle.Text = "License"
        Me.txtLicense.EditBoxStyle.BorderStyle.BorderType = Draterio.Windows.Forms.v1.Common.BorderTypes.StandardBorder
        Me.txtLicense.EditBoxStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicense.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLicense.EditBoxStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Silver
        Me.txtLicense.Location = New System.Drawing.Point(12, 82)
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.Size = New System.Drawing.Size(665, 29)
        Me.txtLicense.StyleManager = Me.KStyleManager1
        Me.txtLicense.TabIndex = 7
        Me.txtLicense.ValidationStyle.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtLicense.Value = ""
        '
        'btnAuthenticate
        '
        Me.btnAuthenticate.BorderStyle.EdgeRadius = 7
        Me.btnAuthenticate.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.btnAuthenticate.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnAuthenticate.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnAuthenticate.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.btnAuthenticate.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAuthenticate.Location = New System.Drawing.Point(274, 125)
        Me.btnAuthenticate.Name = "btnAuthenticate"
        Me.btnAuthenticate.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.btnAuthenticate.Size = New System.Drawing.Size(227, 23)
        Me.btnAuthenticate.StyleManager = Me.KStyleManager1
        Me.btnAuthenticate.TabIndex = 6
        Me.btnAuthenticate.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuthenticate.TextStyle.Text = "Authenticate &License"
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.EdgeRadius = 7
        Me.btnClose.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.btnClose.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnClose.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnClose.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(517, 125)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.btnClose.Size = New System.Drawing.Size(160, 23)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 11
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.TextStyle.Text = "&Continue Trial"
        '
        'ElPanel1
        '
        Me.ElPanel1.BackgroundStyle.GradientAngle = 45.0!
        Me.ElPanel1.Controls.Add(Me.lblDaysInUse)
        Me.ElPanel1.Controls.Add(Me.ElLabel2)
        Me.ElPanel1.Controls.Add(Me.licensedToText)
        Me.ElPanel1.Controls.Add(Me.txtLicense)
        Me.ElPanel1.Controls.Add(Me.btnClose)
        Me.ElPanel1.Controls.Add(Me.btnAuthenticate)
        Me.ElPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ElPanel1.Name = "ElPanel1"
        Me.ElPanel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElPanel1.Size = New System.Drawing.Size(689, 160)
        Me.ElPanel1.TabIndex = 12
        '
        'ElLabel2
        '
        Me.ElLabel2.BackgroundImageStyle.Alpha = 90
        Me.ElLabel2.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.ElLabel2.BackgroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElLabel2.BackgroundImageStyle.ImageIndent = New System.Drawing.Point(10, 0)
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Default
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Default
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Default
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Default
        Me.ElLabel2.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.AntiAlias
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Top
        PaintStyle1.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        PaintStyle1.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElLabel2.FlashStyle = PaintStyle1
        Me.ElLabel2.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.ElLabel2.Size = New System.Drawing.Size(689, 37)
        Me.ElLabel2.TabIndex = 16
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElLabel2.TextStyle.Text = "Please enter you license information"
        Me.ElLabel2.TextStyle.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.ElLabel2.TextStyle.TextIndent.Left = 40
        '
        'licensedToText
        '
        Me.licensedToText.CaptionStyle.CaptionSize = 120
        Me.licensedToText.CaptionStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.licensedToText.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.licensedToText.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Gray
        Me.licensedToText.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.licensedToText.CaptionStyle.TextStyle.Text = "Licensed To"
        Me.licensedToText.EditBoxStyle.BorderStyle.BorderType = Draterio.Windows.Forms.v1.Common.BorderTypes.StandardBorder
        Me.licensedToText.EditBoxStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.licensedToText.EditBoxStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.licensedToText.EditBoxStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Silver
        Me.licensedToText.Location = New System.Drawing.Point(12, 43)
        Me.licensedToText.Name = "licensedToText"
        Me.licensedToText.Size = New System.Drawing.Size(477, 29)
        Me.licensedToText.StyleManager = Me.KStyleManager1
        Me.licensedToText.TabIndex = 14
        Me.licensedToText.ValidationStyle.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.licensedToText.Value = ""
        '
        'lblDaysInUse
        '
        Me.lblDaysInUse.AutoSize = True
        Me.lblDaysInUse.BackColor = System.Drawing.Color.Transparent
        Me.lblDaysInUse.Location = New System.Drawing.Point(12, 125)
        Me.lblDaysInUse.Name = "lblDaysInUse"
        Me.lblDaysInUse.Size = New System.Drawing.Size(98, 16)
        Me.lblDaysInUse.TabIndex = 18
        Me.lblDaysInUse.Text = "Days In Use: "
        '
        'LicenseKeyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(689, 160)
        Me.Controls.Add(Me.ElPanel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "LicenseKeyForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Key Entry Form"
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLicense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAuthenticate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElPanel1.ResumeLayout(False)
        Me.ElPanel1.PerformLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.licensedToText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents txtLicense As Draterio.Windows.Forms.v1.EntryLib.ELEntryBox
    Friend WithEvents btnAuthenticate As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    Friend WithEvents ElPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELPanel
    Friend WithEvents licensedToText As Draterio.Windows.Forms.v1.EntryLib.ELEntryBox
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents lblDaysInUse As System.Windows.Forms.Label
End Class
