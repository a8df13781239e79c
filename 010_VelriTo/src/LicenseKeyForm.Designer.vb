Imports Draterio.Windows.Forms.v1.Common
Imports Draterio.Windows.Forms.v1.EntryLib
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
        Dim PaintStyle1 As Draterio.Windows.Forms.v1.Common.PaintStyle = New Draterio.Windows.Forms.v1.Common.PaintStyle
        Dim PaintStyle2 As Draterio.Windows.Forms.v1.Common.PaintStyle = New Draterio.Windows.Forms.v1.Common.PaintStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseKeyForm))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.btnAuthenticate = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.licensedToText = New System.Windows.Forms.TextBox
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.lblDaysInUse = New System.Windows.Forms.Label
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAuthenticate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElPanel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'btnAuthenticate
        '
        Me.btnAuthenticate.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnAuthenticate.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnAuthenticate.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnAuthenticate.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnAuthenticate.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.btnAuthenticate.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAuthenticate.Location = New System.Drawing.Point(274, 125)
        Me.btnAuthenticate.Name = "btnAuthenticate"
        Me.btnAuthenticate.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnAuthenticate.Size = New System.Drawing.Size(227, 23)
        Me.btnAuthenticate.StyleManager = Me.KStyleManager1
        Me.btnAuthenticate.TabIndex = 2
        Me.btnAuthenticate.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnAuthenticate.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnAuthenticate.TextStyle.Text = "Authenticate &License"
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(517, 125)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnClose.Size = New System.Drawing.Size(160, 23)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 3
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose.TextStyle.Text = "&Continue Trial"
        '
        'ElPanel1
        '
        Me.ElPanel1.Controls.Add(Me.TableLayoutPanel1)
        Me.ElPanel1.Controls.Add(Me.lblDaysInUse)
        Me.ElPanel1.Controls.Add(Me.ElLabel2)
        Me.ElPanel1.Controls.Add(Me.btnClose)
        Me.ElPanel1.Controls.Add(Me.btnAuthenticate)
        Me.ElPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ElPanel1.Name = "ElPanel1"
        Me.ElPanel1.Size = New System.Drawing.Size(689, 160)
        Me.ElPanel1.StyleManager = Me.KStyleManager1
        Me.ElPanel1.TabIndex = 12
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.licensedToText, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtLicense, 1, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(15, 50)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(662, 60)
        Me.TableLayoutPanel1.TabIndex = 20
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel1.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.Faster
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        PaintStyle1.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        PaintStyle1.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElLabel1.FlashStyle = PaintStyle1
        Me.ElLabel1.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel1.Size = New System.Drawing.Size(150, 30)
        Me.ElLabel1.TabIndex = 0
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElLabel1.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElLabel1.TextStyle.Text = "User Name"
        '
        'ElLabel3
        '
        Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.Faster
        Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        PaintStyle2.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        PaintStyle2.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElLabel3.FlashStyle = PaintStyle2
        Me.ElLabel3.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElLabel3.Location = New System.Drawing.Point(0, 30)
        Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel3.Name = "ElLabel3"
        Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel3.Size = New System.Drawing.Size(150, 30)
        Me.ElLabel3.TabIndex = 1
        Me.ElLabel3.TabStop = False
        Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElLabel3.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElLabel3.TextStyle.Text = "License Key"
        '
        'licensedToText
        '
        Me.licensedToText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.licensedToText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.licensedToText.ForeColor = System.Drawing.Color.Black
        Me.licensedToText.Location = New System.Drawing.Point(150, 0)
        Me.licensedToText.Margin = New System.Windows.Forms.Padding(0)
        Me.licensedToText.Multiline = True
        Me.licensedToText.Name = "licensedToText"
        Me.licensedToText.Size = New System.Drawing.Size(512, 30)
        Me.licensedToText.TabIndex = 2
        '
        'txtLicense
        '
        Me.txtLicense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLicense.ForeColor = System.Drawing.Color.Black
        Me.txtLicense.Location = New System.Drawing.Point(150, 30)
        Me.txtLicense.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLicense.Multiline = True
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.Size = New System.Drawing.Size(512, 30)
        Me.txtLicense.TabIndex = 3
        '
        'lblDaysInUse
        '
        Me.lblDaysInUse.AutoSize = True
        Me.lblDaysInUse.BackColor = System.Drawing.Color.Transparent
        Me.lblDaysInUse.Location = New System.Drawing.Point(12, 125)
        Me.lblDaysInUse.Name = "lblDaysInUse"
        Me.lblDaysInUse.Size = New System.Drawing.Size(127, 20)
        Me.lblDaysInUse.TabIndex = 18
        Me.lblDaysInUse.Text = "Days In Use: "
        '
        'ElLabel2
        '
        Me.ElLabel2.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel2.Size = New System.Drawing.Size(689, 37)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 16
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Please enter you license information"
        '
        'LicenseKeyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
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
        CType(Me.btnAuthenticate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElPanel1.ResumeLayout(False)
        Me.ElPanel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As KFormManager
    Friend WithEvents btnAuthenticate As ELButton
    Friend WithEvents btnClose As ELButton
    Friend WithEvents ElPanel1 As ELPanel
    Friend WithEvents ElLabel2 As ELLabel
    Friend WithEvents lblDaysInUse As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel1 As ELLabel
    Friend WithEvents ElLabel3 As ELLabel
    Friend WithEvents licensedToText As System.Windows.Forms.TextBox
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents KStyleManager1 As KStyleManager

End Class
