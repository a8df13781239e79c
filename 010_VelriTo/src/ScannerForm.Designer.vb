<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScannerForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScannerForm))
        Dim KRichToolTipItem2 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem()
        Dim KRichToolTipItem3 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem()
        Dim KRichToolTipItem5 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem()
        Dim KRichToolTipItem6 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem()
        Dim KRichToolTipItem7 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem()
        Dim KRichToolTipItem4 As Draterio.Windows.Forms.v1.Common.KRichToolTipItem = New Draterio.Windows.Forms.v1.Common.KRichToolTipItem()
        Me.DynamicDotNetTwain1 = New Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain()
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.btnBeginScan = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.ElGroupBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.optPDF = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton()
        Me.optBMP = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton()
        Me.optTIFF = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton()
        Me.optJPEG = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton()
        Me.optPNG = New Draterio.Windows.Forms.v1.EntryLib.ELRadioButton()
        Me.ElGroupBox2 = New Draterio.Windows.Forms.v1.EntryLib.ELGroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkRotate180 = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.chkDuplex = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.chkIfUseADF = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.chkIfShowUI = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.chkCloseOnLastImage = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnFlip = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnRemoveCurrent = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.cmdRotateRight = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.cmdRotateLeft = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.dynamicDotNetTwainView = New Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain()
        Me.ElRichPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel()
        Me.txtDesc = New System.Windows.Forms.RichTextBox()
        Me.lbTwainDevices = New Draterio.Windows.Forms.v1.EntryLib.ELListBox()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblNumScanned = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtPagesToScan = New System.Windows.Forms.TextBox()
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.chkForceSave = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.KRichToolTip1 = New Draterio.Windows.Forms.v1.Common.KRichToolTip(Me.components)
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBeginScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.optPDF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optBMP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optTIFF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optJPEG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optPNG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElGroupBox2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.chkRotate180, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDuplex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIfUseADF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkIfShowUI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCloseOnLastImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.btnFlip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRemoveCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRotateRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRotateLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel1.SuspendLayout()
        CType(Me.lbTwainDevices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.lblNumScanned, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkForceSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KRichToolTip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'DynamicDotNetTwain1
        '
        Me.DynamicDotNetTwain1.HookMessage = True
        Me.DynamicDotNetTwain1.Location = New System.Drawing.Point(384, 73)
        Me.DynamicDotNetTwain1.Margin = New System.Windows.Forms.Padding(4)
        Me.DynamicDotNetTwain1.Name = "DynamicDotNetTwain1"
        Me.DynamicDotNetTwain1.PDFMarginBottom = CType(0UI, UInteger)
        Me.DynamicDotNetTwain1.PDFMarginLeft = CType(0UI, UInteger)
        Me.DynamicDotNetTwain1.PDFMarginRight = CType(0UI, UInteger)
        Me.DynamicDotNetTwain1.PDFMarginTop = CType(0UI, UInteger)
        Me.DynamicDotNetTwain1.Size = New System.Drawing.Size(19, 279)
        Me.DynamicDotNetTwain1.TabIndex = 0
        Me.DynamicDotNetTwain1.Visible = False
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
        'btnBeginScan
        '
        Me.btnBeginScan.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnBeginScan.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnBeginScan.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnBeginScan.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnBeginScan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnBeginScan.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.btnBeginScan.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBeginScan.Location = New System.Drawing.Point(687, 0)
        Me.btnBeginScan.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBeginScan.Name = "btnBeginScan"
        Me.btnBeginScan.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnBeginScan.Size = New System.Drawing.Size(147, 57)
        Me.btnBeginScan.StyleManager = Me.KStyleManager1
        Me.btnBeginScan.TabIndex = 2
        Me.btnBeginScan.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnBeginScan.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnBeginScan.TextStyle.Text = "&Scan"
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(834, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnClose.Size = New System.Drawing.Size(158, 57)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 3
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose.TextStyle.Text = "&Close"
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElLabel1, 3)
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image7"), System.Drawing.Image)
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel1.Size = New System.Drawing.Size(992, 39)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 6
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "Document Scan"
        '
        'ElGroupBox1
        '
        Me.ElGroupBox1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.CaptionStyle.Align = System.Drawing.ContentAlignment.TopLeft
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox1.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox1.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox1.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox1.CaptionStyle.TextStyle.Text = "Options"
        Me.ElGroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.ElGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElGroupBox1.Location = New System.Drawing.Point(0, 39)
        Me.ElGroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElGroupBox1.Name = "ElGroupBox1"
        Me.ElGroupBox1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox1.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox1.Size = New System.Drawing.Size(309, 210)
        Me.ElGroupBox1.StyleManager = Me.KStyleManager1
        Me.ElGroupBox1.TabIndex = 7
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.optPDF, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.optBMP, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.optTIFF, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.optJPEG, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.optPNG, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 27)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(301, 180)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'optPDF
        '
        Me.optPDF.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPDF.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPDF.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPDF.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPDF.Checked = True
        Me.optPDF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optPDF.Location = New System.Drawing.Point(0, 136)
        Me.optPDF.Margin = New System.Windows.Forms.Padding(0)
        Me.optPDF.Name = "optPDF"
        Me.optPDF.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.optPDF.Size = New System.Drawing.Size(301, 44)
        Me.optPDF.StyleManager = Me.KStyleManager1
        Me.optPDF.TabIndex = 5
        Me.optPDF.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPDF.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.optPDF.TextStyle.Text = "Save As PDF File"
        Me.optPDF.Value = True
        '
        'optBMP
        '
        Me.optBMP.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optBMP.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optBMP.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optBMP.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optBMP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optBMP.Location = New System.Drawing.Point(0, 0)
        Me.optBMP.Margin = New System.Windows.Forms.Padding(0)
        Me.optBMP.Name = "optBMP"
        Me.optBMP.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.optBMP.Size = New System.Drawing.Size(301, 34)
        Me.optBMP.StyleManager = Me.KStyleManager1
        Me.optBMP.TabIndex = 2
        Me.optBMP.TabStop = False
        Me.optBMP.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBMP.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.optBMP.TextStyle.Text = "Save As BMP (Bitmap) File"
        Me.optBMP.Value = False
        '
        'optTIFF
        '
        Me.optTIFF.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optTIFF.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optTIFF.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optTIFF.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optTIFF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optTIFF.Location = New System.Drawing.Point(0, 102)
        Me.optTIFF.Margin = New System.Windows.Forms.Padding(0)
        Me.optTIFF.Name = "optTIFF"
        Me.optTIFF.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.optTIFF.Size = New System.Drawing.Size(301, 34)
        Me.optTIFF.StyleManager = Me.KStyleManager1
        Me.optTIFF.TabIndex = 4
        Me.optTIFF.TabStop = False
        Me.optTIFF.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTIFF.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.optTIFF.TextStyle.Text = "Save As TIFF File"
        Me.optTIFF.Value = False
        '
        'optJPEG
        '
        Me.optJPEG.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optJPEG.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optJPEG.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optJPEG.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optJPEG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optJPEG.Location = New System.Drawing.Point(0, 34)
        Me.optJPEG.Margin = New System.Windows.Forms.Padding(0)
        Me.optJPEG.Name = "optJPEG"
        Me.optJPEG.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.optJPEG.Size = New System.Drawing.Size(301, 34)
        Me.optJPEG.StyleManager = Me.KStyleManager1
        Me.optJPEG.TabIndex = 3
        Me.optJPEG.TabStop = False
        Me.optJPEG.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optJPEG.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.optJPEG.TextStyle.Text = "Save As JPG File"
        Me.optJPEG.Value = False
        '
        'optPNG
        '
        Me.optPNG.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPNG.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPNG.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPNG.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.optPNG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optPNG.Location = New System.Drawing.Point(0, 68)
        Me.optPNG.Margin = New System.Windows.Forms.Padding(0)
        Me.optPNG.Name = "optPNG"
        Me.optPNG.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.optPNG.Size = New System.Drawing.Size(301, 34)
        Me.optPNG.StyleManager = Me.KStyleManager1
        Me.optPNG.TabIndex = 4
        Me.optPNG.TabStop = False
        Me.optPNG.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPNG.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.optPNG.TextStyle.Text = "Save As PNG File"
        Me.optPNG.Value = False
        '
        'ElGroupBox2
        '
        Me.ElGroupBox2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.CaptionStyle.Align = System.Drawing.ContentAlignment.TopLeft
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.CaptionStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElGroupBox2.CaptionStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox2.CaptionStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElGroupBox2.CaptionStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElGroupBox2.CaptionStyle.TextStyle.Text = "Settings"
        Me.ElGroupBox2.Controls.Add(Me.TableLayoutPanel3)
        Me.ElGroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElGroupBox2.Location = New System.Drawing.Point(309, 39)
        Me.ElGroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElGroupBox2.Name = "ElGroupBox2"
        Me.ElGroupBox2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElGroupBox2.Padding = New System.Windows.Forms.Padding(4, 27, 4, 3)
        Me.ElGroupBox2.Size = New System.Drawing.Size(361, 210)
        Me.ElGroupBox2.StyleManager = Me.KStyleManager1
        Me.ElGroupBox2.TabIndex = 8
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.chkRotate180, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.chkDuplex, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.chkIfUseADF, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.chkIfShowUI, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkCloseOnLastImage, 0, 3)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(4, 27)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(353, 180)
        Me.TableLayoutPanel3.TabIndex = 1
        '
        'chkRotate180
        '
        Me.chkRotate180.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkRotate180.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkRotate180.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkRotate180.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkRotate180.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkRotate180.Location = New System.Drawing.Point(0, 138)
        Me.chkRotate180.Margin = New System.Windows.Forms.Padding(0)
        Me.chkRotate180.Name = "chkRotate180"
        Me.chkRotate180.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem2.MiddleImage.Image = CType(resources.GetObject("resource.Image8"), System.Drawing.Image)
        KRichToolTipItem2.MiddleText = "Use this feature when scanning books or magazines."
        Me.KRichToolTip1.SetRichToolTip(Me.chkRotate180, KRichToolTipItem2)
        Me.chkRotate180.Size = New System.Drawing.Size(353, 42)
        Me.chkRotate180.StyleManager = Me.KStyleManager1
        Me.chkRotate180.TabIndex = 4
        Me.chkRotate180.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRotate180.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkRotate180.TextStyle.Text = "Automatically rotate even pages 180"
        Me.chkRotate180.Value = False
        '
        'chkDuplex
        '
        Me.chkDuplex.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkDuplex.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkDuplex.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkDuplex.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkDuplex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkDuplex.Location = New System.Drawing.Point(0, 72)
        Me.chkDuplex.Margin = New System.Windows.Forms.Padding(0)
        Me.chkDuplex.Name = "chkDuplex"
        Me.chkDuplex.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem3.MiddleImage.Image = CType(resources.GetObject("resource.Image9"), System.Drawing.Image)
        KRichToolTipItem3.MiddleText = "If your scanner is capable of Duplex Scanning.  Check this checkbox to enable Dup" & _
    "lex Scanning."
        Me.KRichToolTip1.SetRichToolTip(Me.chkDuplex, KRichToolTipItem3)
        Me.chkDuplex.Size = New System.Drawing.Size(353, 33)
        Me.chkDuplex.StyleManager = Me.KStyleManager1
        Me.chkDuplex.TabIndex = 2
        Me.chkDuplex.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDuplex.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkDuplex.TextStyle.Text = "Perform Scan Using Duplex."
        Me.chkDuplex.Value = False
        '
        'chkIfUseADF
        '
        Me.chkIfUseADF.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfUseADF.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfUseADF.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfUseADF.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfUseADF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkIfUseADF.Location = New System.Drawing.Point(0, 39)
        Me.chkIfUseADF.Margin = New System.Windows.Forms.Padding(0)
        Me.chkIfUseADF.Name = "chkIfUseADF"
        Me.chkIfUseADF.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem5.MiddleImage.Image = CType(resources.GetObject("resource.Image10"), System.Drawing.Image)
        KRichToolTipItem5.MiddleText = "Indicates that your scanner should use the ADF.  Scanner must be equiped with an " & _
    "Automatic Document Feeder."
        Me.KRichToolTip1.SetRichToolTip(Me.chkIfUseADF, KRichToolTipItem5)
        Me.chkIfUseADF.Size = New System.Drawing.Size(353, 33)
        Me.chkIfUseADF.StyleManager = Me.KStyleManager1
        Me.chkIfUseADF.TabIndex = 1
        Me.chkIfUseADF.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIfUseADF.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkIfUseADF.TextStyle.Text = "Use Automatic Document Feed."
        Me.chkIfUseADF.Value = False
        '
        'chkIfShowUI
        '
        Me.chkIfShowUI.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfShowUI.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfShowUI.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfShowUI.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkIfShowUI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkIfShowUI.Location = New System.Drawing.Point(0, 0)
        Me.chkIfShowUI.Margin = New System.Windows.Forms.Padding(0)
        Me.chkIfShowUI.Name = "chkIfShowUI"
        Me.chkIfShowUI.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem6.MiddleImage.Image = CType(resources.GetObject("resource.Image11"), System.Drawing.Image)
        KRichToolTipItem6.MiddleText = "Indicates whether or not to display the TWAIN Interface for each page being scann" & _
    "ed."
        Me.KRichToolTip1.SetRichToolTip(Me.chkIfShowUI, KRichToolTipItem6)
        Me.chkIfShowUI.Size = New System.Drawing.Size(353, 39)
        Me.chkIfShowUI.StyleManager = Me.KStyleManager1
        Me.chkIfShowUI.TabIndex = 0
        Me.chkIfShowUI.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIfShowUI.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkIfShowUI.TextStyle.Text = "Show TWAIN Interface for each page."
        Me.chkIfShowUI.Value = False
        '
        'chkCloseOnLastImage
        '
        Me.chkCloseOnLastImage.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkCloseOnLastImage.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkCloseOnLastImage.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkCloseOnLastImage.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkCloseOnLastImage.Checked = True
        Me.chkCloseOnLastImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCloseOnLastImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkCloseOnLastImage.Location = New System.Drawing.Point(0, 105)
        Me.chkCloseOnLastImage.Margin = New System.Windows.Forms.Padding(0)
        Me.chkCloseOnLastImage.Name = "chkCloseOnLastImage"
        Me.chkCloseOnLastImage.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem7.MiddleImage.Image = CType(resources.GetObject("resource.Image12"), System.Drawing.Image)
        KRichToolTipItem7.MiddleText = "Automatically save the file and close this form after the last image has been sca" & _
    "nned."
        Me.KRichToolTip1.SetRichToolTip(Me.chkCloseOnLastImage, KRichToolTipItem7)
        Me.chkCloseOnLastImage.Size = New System.Drawing.Size(353, 33)
        Me.chkCloseOnLastImage.StyleManager = Me.KStyleManager1
        Me.chkCloseOnLastImage.TabIndex = 3
        Me.chkCloseOnLastImage.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCloseOnLastImage.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkCloseOnLastImage.TextStyle.Text = "Automatically Save && Close "
        Me.chkCloseOnLastImage.Value = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.0961!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.9039!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 321.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel6, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ElGroupBox2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.dynamicDotNetTwainView, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElGroupBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElRichPanel1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lbTwainDevices, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel8, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 210.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 199.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(992, 529)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.btnFlip, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.btnRemoveCurrent, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdRotateRight, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdRotateLeft, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(670, 249)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 3
        Me.TableLayoutPanel1.SetRowSpan(Me.TableLayoutPanel6, 2)
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(322, 83)
        Me.TableLayoutPanel6.TabIndex = 11
        '
        'btnFlip
        '
        Me.btnFlip.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnFlip.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnFlip.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnFlip.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnFlip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFlip.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.btnFlip.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFlip.Location = New System.Drawing.Point(0, 41)
        Me.btnFlip.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFlip.Name = "btnFlip"
        Me.btnFlip.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnFlip.Size = New System.Drawing.Size(161, 41)
        Me.btnFlip.StyleManager = Me.KStyleManager1
        Me.btnFlip.TabIndex = 3
        Me.btnFlip.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnFlip.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnFlip.TextStyle.Text = "Flip"
        '
        'btnRemoveCurrent
        '
        Me.btnRemoveCurrent.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnRemoveCurrent.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnRemoveCurrent.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnRemoveCurrent.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.btnRemoveCurrent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRemoveCurrent.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.btnRemoveCurrent.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveCurrent.Location = New System.Drawing.Point(161, 41)
        Me.btnRemoveCurrent.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRemoveCurrent.Name = "btnRemoveCurrent"
        Me.btnRemoveCurrent.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnRemoveCurrent.Size = New System.Drawing.Size(161, 41)
        Me.btnRemoveCurrent.StyleManager = Me.KStyleManager1
        Me.btnRemoveCurrent.TabIndex = 2
        Me.btnRemoveCurrent.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnRemoveCurrent.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnRemoveCurrent.TextStyle.Text = "Remove"
        '
        'cmdRotateRight
        '
        Me.cmdRotateRight.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateRight.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateRight.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateRight.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRotateRight.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.cmdRotateRight.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRotateRight.Location = New System.Drawing.Point(161, 0)
        Me.cmdRotateRight.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRotateRight.Name = "cmdRotateRight"
        Me.cmdRotateRight.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.cmdRotateRight.Size = New System.Drawing.Size(161, 41)
        Me.cmdRotateRight.StyleManager = Me.KStyleManager1
        Me.cmdRotateRight.TabIndex = 1
        Me.cmdRotateRight.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cmdRotateRight.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cmdRotateRight.TextStyle.Text = "Rotate Right"
        '
        'cmdRotateLeft
        '
        Me.cmdRotateLeft.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateLeft.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateLeft.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateLeft.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.cmdRotateLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdRotateLeft.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image6"), System.Drawing.Image)
        Me.cmdRotateLeft.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRotateLeft.Location = New System.Drawing.Point(0, 0)
        Me.cmdRotateLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdRotateLeft.Name = "cmdRotateLeft"
        Me.cmdRotateLeft.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.cmdRotateLeft.Size = New System.Drawing.Size(161, 41)
        Me.cmdRotateLeft.StyleManager = Me.KStyleManager1
        Me.cmdRotateLeft.TabIndex = 0
        Me.cmdRotateLeft.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.cmdRotateLeft.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.cmdRotateLeft.TextStyle.Text = "Rotate Left"
        '
        'dynamicDotNetTwainView
        '
        Me.dynamicDotNetTwainView.AutoSize = True
        Me.dynamicDotNetTwainView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.dynamicDotNetTwainView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dynamicDotNetTwainView.HookMessage = True
        Me.dynamicDotNetTwainView.JPEGQuality = CType(100, Short)
        Me.dynamicDotNetTwainView.Location = New System.Drawing.Point(674, 43)
        Me.dynamicDotNetTwainView.Margin = New System.Windows.Forms.Padding(4)
        Me.dynamicDotNetTwainView.Name = "dynamicDotNetTwainView"
        Me.dynamicDotNetTwainView.PDFMarginBottom = CType(0UI, UInteger)
        Me.dynamicDotNetTwainView.PDFMarginLeft = CType(0UI, UInteger)
        Me.dynamicDotNetTwainView.PDFMarginRight = CType(0UI, UInteger)
        Me.dynamicDotNetTwainView.PDFMarginTop = CType(0UI, UInteger)
        Me.dynamicDotNetTwainView.Size = New System.Drawing.Size(314, 202)
        Me.dynamicDotNetTwainView.TabIndex = 10
        '
        'ElRichPanel1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElRichPanel1, 2)
        Me.ElRichPanel1.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel1.Controls.Add(Me.txtDesc)
        Me.ElRichPanel1.Expanded = True
        Me.ElRichPanel1.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.ElRichPanel1.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.ElRichPanel1.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.ElRichPanel1.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel1.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel1.FooterStyle.TextStyle.Text = "Footer of ElRichPanel1"
        Me.ElRichPanel1.FooterStyle.Visible = False
        Me.ElRichPanel1.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.ElRichPanel1.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.HeaderStyle.Height = 24
        Me.ElRichPanel1.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElRichPanel1.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel1.HeaderStyle.TextStyle.Text = "Description / Keywords"
        Me.ElRichPanel1.Location = New System.Drawing.Point(0, 282)
        Me.ElRichPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel1.Name = "ElRichPanel1"
        Me.ElRichPanel1.Padding = New System.Windows.Forms.Padding(1, 25, 1, 1)
        Me.TableLayoutPanel1.SetRowSpan(Me.ElRichPanel1, 2)
        Me.ElRichPanel1.Size = New System.Drawing.Size(670, 187)
        Me.ElRichPanel1.StyleManager = Me.KStyleManager1
        Me.ElRichPanel1.TabIndex = 12
        Me.ElRichPanel1.TabStop = False
        '
        'txtDesc
        '
        Me.txtDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDesc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDesc.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesc.Location = New System.Drawing.Point(1, 25)
        Me.txtDesc.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(668, 161)
        Me.txtDesc.TabIndex = 1
        Me.txtDesc.Text = ""
        '
        'lbTwainDevices
        '
        Me.lbTwainDevices.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbTwainDevices.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbTwainDevices.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTwainDevices.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbTwainDevices.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbTwainDevices.Expanded = True
        Me.lbTwainDevices.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTwainDevices.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbTwainDevices.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbTwainDevices.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.lbTwainDevices.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTwainDevices.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbTwainDevices.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTwainDevices.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTwainDevices.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        Me.lbTwainDevices.FooterStyle.Visible = False
        Me.lbTwainDevices.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.lbTwainDevices.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTwainDevices.HeaderStyle.Height = 24
        Me.lbTwainDevices.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbTwainDevices.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTwainDevices.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTwainDevices.HeaderStyle.TextStyle.Text = "TWAIN Devices"
        Me.lbTwainDevices.ItemForeColor = System.Drawing.Color.Black
        Me.lbTwainDevices.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbTwainDevices.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lbTwainDevices.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbTwainDevices.Location = New System.Drawing.Point(670, 332)
        Me.lbTwainDevices.Margin = New System.Windows.Forms.Padding(0)
        Me.lbTwainDevices.Name = "lbTwainDevices"
        Me.lbTwainDevices.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbTwainDevices.Size = New System.Drawing.Size(322, 137)
        Me.lbTwainDevices.StyleManager = Me.KStyleManager1
        Me.lbTwainDevices.TabIndex = 13
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel8, 2)
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.25651!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.74348!))
        Me.TableLayoutPanel8.Controls.Add(Me.txtFileName, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.ElLabel3, 0, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(0, 249)
        Me.TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(670, 33)
        Me.TableLayoutPanel8.TabIndex = 14
        '
        'txtFileName
        '
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(189, 0)
        Me.txtFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileName.Multiline = True
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(481, 33)
        Me.txtFileName.TabIndex = 0
        '
        'ElLabel3
        '
        Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel3.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel3.Name = "ElLabel3"
        Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel3.Size = New System.Drawing.Size(189, 33)
        Me.ElLabel3.StyleManager = Me.KStyleManager1
        Me.ElLabel3.TabIndex = 1
        Me.ElLabel3.TabStop = False
        Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel3.TextStyle.Text = "File Name"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.99361!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.00639!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.lblNumScanned, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(346, 0)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(341, 57)
        Me.TableLayoutPanel5.TabIndex = 11
        '
        'lblNumScanned
        '
        Me.lblNumScanned.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lblNumScanned.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lblNumScanned.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lblNumScanned.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lblNumScanned.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNumScanned.Location = New System.Drawing.Point(184, 0)
        Me.lblNumScanned.Margin = New System.Windows.Forms.Padding(0)
        Me.lblNumScanned.Name = "lblNumScanned"
        Me.lblNumScanned.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lblNumScanned.Size = New System.Drawing.Size(157, 57)
        Me.lblNumScanned.StyleManager = Me.KStyleManager1
        Me.lblNumScanned.TabIndex = 0
        Me.lblNumScanned.TabStop = False
        Me.lblNumScanned.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lblNumScanned.TextStyle.Text = "0 page(s) scanned"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 67.42424!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.57576!))
        Me.TableLayoutPanel4.Controls.Add(Me.txtPagesToScan, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(4, 4)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(176, 38)
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'txtPagesToScan
        '
        Me.txtPagesToScan.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPagesToScan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPagesToScan.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPagesToScan.Location = New System.Drawing.Point(118, 0)
        Me.txtPagesToScan.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPagesToScan.Multiline = True
        Me.txtPagesToScan.Name = "txtPagesToScan"
        Me.txtPagesToScan.Size = New System.Drawing.Size(58, 38)
        Me.txtPagesToScan.TabIndex = 0
        Me.txtPagesToScan.Text = "1"
        Me.txtPagesToScan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel2.Size = New System.Drawing.Size(118, 38)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 1
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Pages"
        '
        'chkForceSave
        '
        Me.chkForceSave.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkForceSave.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkForceSave.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkForceSave.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.chkForceSave.Location = New System.Drawing.Point(0, 0)
        Me.chkForceSave.Margin = New System.Windows.Forms.Padding(0)
        Me.chkForceSave.Name = "chkForceSave"
        Me.chkForceSave.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        KRichToolTipItem4.MiddleImage.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        KRichToolTipItem4.MiddleText = "If checked, the file will be saved after the current page is scanned."
        Me.KRichToolTip1.SetRichToolTip(Me.chkForceSave, KRichToolTipItem4)
        Me.chkForceSave.Size = New System.Drawing.Size(345, 47)
        Me.chkForceSave.StyleManager = Me.KStyleManager1
        Me.chkForceSave.TabIndex = 3
        Me.chkForceSave.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkForceSave.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkForceSave.TextStyle.Text = "Save File && Close after this page has been scanned."
        Me.chkForceSave.Value = False
        Me.chkForceSave.Visible = False
        '
        'KRichToolTip1
        '
        Me.KRichToolTip1.StyleManager = Me.KStyleManager1
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KRichToolTip1.ToolTipStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KRichToolTip1.ToolTipStyle.MiddleTextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.KRichToolTip1.ToolTipStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel7.ColumnCount = 4
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.3639!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.6361!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 147.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 157.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.btnBeginScan, 2, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.btnClose, 3, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel5, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.chkForceSave, 0, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(0, 472)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(992, 57)
        Me.TableLayoutPanel7.TabIndex = 10
        '
        'ScannerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(992, 529)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel7)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.DynamicDotNetTwain1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ScannerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBeginScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElGroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.optPDF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optBMP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optTIFF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optJPEG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optPNG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElGroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.chkRotate180, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDuplex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIfUseADF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkIfShowUI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCloseOnLastImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        CType(Me.btnFlip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRemoveCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRotateRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRotateLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel1.ResumeLayout(False)
        CType(Me.lbTwainDevices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel5.ResumeLayout(False)
        CType(Me.lblNumScanned, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkForceSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KRichToolTip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DynamicDotNetTwain1 As Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents btnBeginScan As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElGroupBox1 As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents optBMP As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents optPDF As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents optTIFF As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents optPNG As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents optJPEG As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElGroupBox2 As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkDuplex As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents chkIfUseADF As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents chkIfShowUI As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents KRichToolTip1 As Draterio.Windows.Forms.v1.Common.KRichToolTip
    Friend WithEvents dynamicDotNetTwainView As Dynamsoft.DotNet.TWAIN.DynamicDotNetTwain
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdRotateRight As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents cmdRotateLeft As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnFlip As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnRemoveCurrent As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents chkCloseOnLastImage As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents chkRotate180 As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents chkForceSave As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents lblNumScanned As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElRichPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents txtDesc As System.Windows.Forms.RichTextBox
    Friend WithEvents lbTwainDevices As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtPagesToScan As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel3 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
