Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        '
        'TrackBarPDFSize
        '
        Me.TrackBarPDFSize.Name = "TrackBarPDFSize"
        Me.TrackBarPDFSize.Size = New System.Drawing.Size(451, 56)
        Me.TrackBarPDFSize.TabIndex = 18
        Me.TrackBarPDFSize.TickFrequency = 5
        Me.TrackBarPDFSize.Value = 20
        '
        'chkParsePDFs
        '
        Me.chkParsePDFs.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkParsePDFs.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkParsePDFs.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkParsePDFs.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkParsePDFs.Location = New System.Drawing.Point(88, 178)
        Me.chkParsePDFs.Margin = New System.Windows.Forms.Padding(4)
        Me.chkParsePDFs.Name = "chkParsePDFs"
        Me.chkParsePDFs.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.chkParsePDFs.Size = New System.Drawing.Size(896, 28)
        Me.chkParsePDFs.StyleManager = Me.KStyleManager1
        Me.chkParsePDFs.TabIndex = 16
        Me.chkParsePDFs.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkParsePDFs.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkParsePDFs.TextStyle.Text = "Turn Off PDF Parsing (File inserted rapidly, but keyword search will not search it" & _
            "s contents.)"
        Me.chkParsePDFs.Value = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(716, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(411, 150)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'btnCloseParseFailure
        '
        Me.btnCloseParseFailure.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCloseParseFailure.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCloseParseFailure.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCloseParseFailure.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCloseParseFailure.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCloseParseFailure.Location = New System.Drawing.Point(1007, 219)
        Me.btnCloseParseFailure.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCloseParseFailure.Name = "btnCloseParseFailure"
        Me.btnCloseParseFailure.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnCloseParseFailure.Size = New System.Drawing.Size(95, 32)
        Me.btnCloseParseFailure.StyleManager = Me.KStyleManager1
        Me.btnCloseParseFailure.TabIndex = 13
        Me.btnCloseParseFailure.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnCloseParseFailure.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnCloseParseFailure.TextStyle.Text = "&Close"
        '
        'btnSaveParseFailure
        '
        Me.btnSaveParseFailure.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveParseFailure.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveParseFailure.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveParseFailure.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveParseFailure.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveParseFailure.Location = New System.Drawing.Point(901, 219)
        Me.btnSaveParseFailure.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveParseFailure.Name = "btnSaveParseFailure"
        Me.btnSaveParseFailure.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnSaveParseFailure.Size = New System.Drawing.Size(99, 32)
        Me.btnSaveParseFailure.StyleManager = Me.KStyleManager1
        Me.btnSaveParseFailure.TabIndex = 12
        Me.btnSaveParseFailure.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveParseFailure.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveParseFailure.TextStyle.Text = "&Save"
        '
        'btnSaveExitParseFailure
        '
        Me.btnSaveExitParseFailure.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveExitParseFailure.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveExitParseFailure.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveExitParseFailure.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnSaveExitParseFailure.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveExitParseFailure.Location = New System.Drawing.Point(768, 219)
        Me.btnSaveExitParseFailure.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveExitParseFailure.Name = "btnSaveExitParseFailure"
        Me.btnSaveExitParseFailure.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.btnSaveExitParseFailure.Size = New System.Drawing.Size(127, 32)
        Me.btnSaveExitParseFailure.StyleManager = Me.KStyleManager1
        Me.btnSaveExitParseFailure.TabIndex = 11
        Me.btnSaveExitParseFailure.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveExitParseFailure.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveExitParseFailure.TextStyle.Text = "Save && E&xit"
        '
        'chkWarnOnParsingFailure
        '
        Me.chkWarnOnParsingFailure.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkWarnOnParsingFailure.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkWarnOnParsingFailure.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkWarnOnParsingFailure.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkWarnOnParsingFailure.Location = New System.Drawing.Point(87, 140)
        Me.chkWarnOnParsingFailure.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkWarnOnParsingFailure.Name = "chkWarnOnParsingFailure"
        Me.chkWarnOnParsingFailure.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.chkWarnOnParsingFailure.Size = New System.Drawing.Size(452, 28)
        Me.chkWarnOnParsingFailure.StyleManager = Me.KStyleManager1
        Me.chkWarnOnParsingFailure.TabIndex = 8
        Me.chkWarnOnParsingFailure.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkWarnOnParsingFailure.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkWarnOnParsingFailure.TextStyle.Text = "Warn me when a parsing failure occurs"
        Me.chkWarnOnParsingFailure.Value = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(84, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(193, 18)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Parser Warning Option"
        '
        'ElTabPage13
        '
        Me.ElTabPage13.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage13.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage13.CaptionTextStyle.Text = "Email Settings"
        Me.ElTabPage13.Controls.Add(Me.chkHideEmailTabs)
        Me.ElTabPage13.Controls.Add(Me.ElButton2)
        Me.ElTabPage13.Controls.Add(Me.ElButton3)
        Me.ElTabPage13.Controls.Add(Me.ElButton4)
        Me.ElTabPage13.Controls.Add(Me.Label5)
        Me.ElTabPage13.Controls.Add(Me.Label6)
        Me.ElTabPage13.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage13.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage13.Name = "ElTabPage13"
        Me.ElTabPage13.Size = New System.Drawing.Size(838, 269)
        Me.ElTabPage13.StyleManager = Me.KStyleManager1
        Me.ElTabPage13.Visible = False
        '
        'chkHideEmailTabs
        '
        Me.chkHideEmailTabs.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkHideEmailTabs.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkHideEmailTabs.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkHideEmailTabs.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkHideEmailTabs.Location = New System.Drawing.Point(32, 107)
        Me.chkHideEmailTabs.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkHideEmailTabs.Name = "chkHideEmailTabs"
        Me.chkHideEmailTabs.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.chkHideEmailTabs.Size = New System.Drawing.Size(531, 28)
        Me.chkHideEmailTabs.StyleManager = Me.KStyleManager1
        Me.chkHideEmailTabs.TabIndex = 21
        Me.chkHideEmailTabs.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkHideEmailTabs.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkHideEmailTabs.TextStyle.Text = "I don't use Microsoft Outlook - Hide the email tabs."
        Me.chkHideEmailTabs.Value = False
        '
        'ElButton2
        '
        Me.ElButton2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton2.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton2.Location = New System.Drawing.Point(1008, 213)
        Me.ElButton2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ElButton2.Name = "ElButton2"
        Me.ElButton2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElButton2.Size = New System.Drawing.Size(95, 32)
        Me.ElButton2.StyleManager = Me.KStyleManager1
        Me.ElButton2.TabIndex = 19
        Me.ElButton2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElButton2.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElButton2.TextStyle.Text = "&Close"
        '
        'ElButton3
        '
        Me.ElButton3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton3.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton3.Location = New System.Drawing.Point(903, 213)
        Me.ElButton3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ElButton3.Name = "ElButton3"
        Me.ElButton3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElButton3.Size = New System.Drawing.Size(99, 32)
        Me.ElButton3.StyleManager = Me.KStyleManager1
        Me.ElButton3.TabIndex = 18
        Me.ElButton3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElButton3.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElButton3.TextStyle.Text = "&Save"
        '
        'ElButton4
        '
        Me.ElButton4.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton4.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton4.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton4.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElButton4.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton4.Location = New System.Drawing.Point(769, 213)
        Me.ElButton4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ElButton4.Name = "ElButton4"
        Me.ElButton4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElButton4.Size = New System.Drawing.Size(127, 32)
        Me.ElButton4.StyleManager = Me.KStyleManager1
        Me.ElButton4.TabIndex = 17
        Me.ElButton4.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElButton4.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElButton4.TextStyle.Text = "Save && E&xit"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(28, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(853, 55)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "If you don't use Microsoft Outlook, you may not want to see the 'Email Tabs' - us" & _
            "e the switch below to turn on or off the visibility of the tabs."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(28, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 18)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Email Tabs"
        '
        'ElTabPage3
        '
        Me.ElTabPage3.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage3.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image12"), System.Drawing.Image)
        Me.ElTabPage3.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage3.CaptionTextStyle.Text = "Working"
        Me.ElTabPage3.Controls.Add(Me.Label2)
        Me.ElTabPage3.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage3.Name = "ElTabPage3"
        Me.ElTabPage3.Size = New System.Drawing.Size(840, 295)
        Me.ElTabPage3.StyleManager = Me.KStyleManager1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(855, 25)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 29)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Working..."
        '
        'ElTab2
        '
        Me.ElTab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab2.Location = New System.Drawing.Point(0, 321)
        Me.ElTab2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab2.MaximumSize = New System.Drawing.Size(0, 431)
        Me.ElTab2.Name = "ElTab2"
        Me.ElTab2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElTab2.Size = New System.Drawing.Size(842, 330)
        Me.ElTab2.StyleManager = Me.KStyleManager1
        Me.ElTab2.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElTab2.TabIndex = 93
        Me.ElTab2.TabPages.Add(Me.ElTabPage4)
        Me.ElTab2.TabPages.Add(Me.Archive)
        Me.ElTab2.TabPages.Add(Me.ElTabPage12)
        '
        'ElTabPage4
        '
        Me.ElTabPage4.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage4.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage4.CaptionTextStyle.Text = "File Details"
        Me.ElTabPage4.Controls.Add(Me.ElRichPanel2)
        Me.ElTabPage4.Controls.Add(Me.lbNodeFileDownload)
        Me.ElTabPage4.Controls.Add(Me.lbNodeFolderDownload)
        Me.ElTabPage4.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage4.Name = "ElTabPage4"
        Me.ElTabPage4.Size = New System.Drawing.Size(840, 304)
        Me.ElTabPage4.StyleManager = Me.KStyleManager1
        '
        'ElRichPanel2
        '
        Me.ElRichPanel2.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel2.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel2.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel2.Controls.Add(Me.TableLayoutPanel2)
        Me.ElRichPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel2.Expanded = True
        Me.ElRichPanel2.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.ElRichPanel2.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.ElRichPanel2.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel2.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel2.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel2.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel2.FooterStyle.TextStyle.Text = "Footer of ElRichPanel2"
        Me.ElRichPanel2.FooterStyle.Visible = False
        Me.ElRichPanel2.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel2.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel2.HeaderStyle.Height = 30
        Me.ElRichPanel2.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel2.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel2.HeaderStyle.TextStyle.Text = "Information About This File"
        Me.ElRichPanel2.Location = New System.Drawing.Point(0, 0)
        Me.ElRichPanel2.Margin = New System.Windows.Forms.Padding(4)
        Me.ElRichPanel2.Name = "ElRichPanel2"
        Me.ElRichPanel2.Padding = New System.Windows.Forms.Padding(1, 31, 1, 1)
        Me.ElRichPanel2.Size = New System.Drawing.Size(840, 304)
        Me.ElRichPanel2.StyleManager = Me.KStyleManager1
        Me.ElRichPanel2.TabIndex = 93
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 205.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ElRichPanel3, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel8, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel11, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1, 31)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(838, 272)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'ElRichPanel3
        '
        Me.TableLayoutPanel2.SetColumnSpan(Me.ElRichPanel3, 3)
        Me.ElRichPanel3.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel3.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel3.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel3.Controls.Add(Me.txtDescription)
        Me.ElRichPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel3.Expanded = True
        Me.ElRichPanel3.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.ElRichPanel3.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.ElRichPanel3.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel3.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel3.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel3.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel3.FooterStyle.TextStyle.Text = "Footer of ElRichPanel3"
        Me.ElRichPanel3.FooterStyle.Visible = False
        Me.ElRichPanel3.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel3.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel3.HeaderStyle.Height = 24
        Me.ElRichPanel3.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElRichPanel3.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel3.HeaderStyle.TextStyle.Text = "Description"
        Me.ElRichPanel3.Location = New System.Drawing.Point(0, 33)
        Me.ElRichPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel3.Name = "ElRichPanel3"
        Me.ElRichPanel3.Padding = New System.Windows.Forms.Padding(1, 25, 1, 1)
        Me.TableLayoutPanel2.SetRowSpan(Me.ElRichPanel3, 2)
        Me.ElRichPanel3.Size = New System.Drawing.Size(632, 85)
        Me.ElRichPanel3.StyleManager = Me.KStyleManager1
        Me.ElRichPanel3.TabIndex = 12
        '
        'txtDescription
        '
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(1, 25)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(630, 59)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = ""
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel2.SetColumnSpan(Me.TableLayoutPanel3, 3)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Images241, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Images721, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lnkURL, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel12, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel13, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel16, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel17, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel18, 2, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.ElDivider1, 0, 4)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 118)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(632, 154)
        Me.TableLayoutPanel3.TabIndex = 91
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel14, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel15, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 34)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(302, 34)
        Me.TableLayoutPanel4.TabIndex = 12
        '
        'TableLayoutPanel14
        '
        Me.TableLayoutPanel14.ColumnCount = 2
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.58065!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 57.41935!))
        Me.TableLayoutPanel14.Controls.Add(Me.txtFileSize, 1, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.ElLabel7, 0, 0)
        Me.TableLayoutPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel14.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel14.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        Me.TableLayoutPanel14.RowCount = 1
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel14.Size = New System.Drawing.Size(211, 34)
        Me.TableLayoutPanel14.TabIndex = 14
        '
        'txtFileSize
        '
        Me.txtFileSize.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileSize.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileSize.Location = New System.Drawing.Point(89, 0)
        Me.txtFileSize.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileSize.Multiline = True
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.Size = New System.Drawing.Size(122, 34)
        Me.txtFileSize.TabIndex = 0
        '
        'ElLabel7
        '
        Me.ElLabel7.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel7.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel7.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel7.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel7.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel7.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel7.Name = "ElLabel7"
        Me.ElLabel7.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel7.Size = New System.Drawing.Size(89, 34)
        Me.ElLabel7.StyleManager = Me.KStyleManager1
        Me.ElLabel7.TabIndex = 1
        Me.ElLabel7.TabStop = False
        Me.ElLabel7.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel7.TextStyle.Text = "File Size"
        '
        'TableLayoutPanel15
        '
        Me.TableLayoutPanel15.ColumnCount = 2
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel15.Controls.Add(Me.txtVersion, 1, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.ElLabel8, 0, 0)
        Me.TableLayoutPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel15.Location = New System.Drawing.Point(211, 0)
        Me.TableLayoutPanel15.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        Me.TableLayoutPanel15.RowCount = 1
        Me.TableLayoutPanel15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel15.Size = New System.Drawing.Size(91, 34)
        Me.TableLayoutPanel15.TabIndex = 15
        '
        'txtVersion
        '
        Me.txtVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtVersion.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersion.Location = New System.Drawing.Point(45, 0)
        Me.txtVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.txtVersion.Multiline = True
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(46, 34)
        Me.txtVersion.TabIndex = 0
        Me.txtVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ElLabel8
        '
        Me.ElLabel8.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel8.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel8.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel8.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel8.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel8.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel8.Name = "ElLabel8"
        Me.ElLabel8.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel8.Size = New System.Drawing.Size(45, 34)
        Me.ElLabel8.StyleManager = Me.KStyleManager1
        Me.ElLabel8.TabIndex = 1
        Me.ElLabel8.TabStop = False
        Me.ElLabel8.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel8.TextStyle.Text = "Ver."
        '
        'Images241
        '
        Me.Images241.BackgroundImage = CType(resources.GetObject("Images241.BackgroundImage"), System.Drawing.Image)
        Me.Images241.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Images241.Location = New System.Drawing.Point(307, 39)
        Me.Images241.Margin = New System.Windows.Forms.Padding(5)
        Me.Images241.Name = "Images241"
        Me.Images241.Size = New System.Drawing.Size(16, 24)
        Me.Images241.TabIndex = 15
        Me.Images241.Visible = False
        '
        'Images721
        '
        Me.Images721.BackgroundImage = CType(resources.GetObject("Images721.BackgroundImage"), System.Drawing.Image)
        Me.Images721.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Images721.Location = New System.Drawing.Point(307, 5)
        Me.Images721.Margin = New System.Windows.Forms.Padding(5)
        Me.Images721.Name = "Images721"
        Me.Images721.Size = New System.Drawing.Size(16, 24)
        Me.Images721.TabIndex = 16
        Me.Images721.Visible = False
        '
        'lnkURL
        '
        Me.lnkURL.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.lnkURL, 3)
        Me.lnkURL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lnkURL.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkURL.Location = New System.Drawing.Point(4, 68)
        Me.lnkURL.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lnkURL.Name = "lnkURL"
        Me.lnkURL.Size = New System.Drawing.Size(624, 33)
        Me.lnkURL.TabIndex = 17
        Me.lnkURL.Visible = False
        '
        'TableLayoutPanel12
        '
        Me.TableLayoutPanel12.ColumnCount = 2
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.18018!))
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.81982!))
        Me.TableLayoutPanel12.Controls.Add(Me.txtFileName, 1, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.ElLabel5, 0, 0)
        Me.TableLayoutPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel12.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel12.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        Me.TableLayoutPanel12.RowCount = 1
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel12.Size = New System.Drawing.Size(302, 34)
        Me.TableLayoutPanel12.TabIndex = 21
        '
        'txtFileName
        '
        Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFileName.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(91, 0)
        Me.txtFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFileName.Multiline = True
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(211, 34)
        Me.txtFileName.TabIndex = 0
        '
        'ElLabel5
        '
        Me.ElLabel5.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel5.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel5.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel5.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel5.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel5.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel5.Name = "ElLabel5"
        Me.ElLabel5.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Black
        Me.ElLabel5.Size = New System.Drawing.Size(91, 34)
        Me.ElLabel5.StyleManager = Me.KStyleManager1
        Me.ElLabel5.TabIndex = 1
        Me.ElLabel5.TabStop = False
        Me.ElLabel5.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel5.TextStyle.Text = "File Name"
        '
        'TableLayoutPanel13
        '
        Me.TableLayoutPanel13.ColumnCount = 2
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel13.Controls.Add(Me.txtDateUploaded, 1, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.ElLabel6, 0, 0)
        Me.TableLayoutPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel13.Location = New System.Drawing.Point(329, 0)
    End Sub

End Class
