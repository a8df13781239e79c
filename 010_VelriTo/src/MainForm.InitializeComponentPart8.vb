Imports Microsoft.Win32
Imports Draterio.Windows.Forms.v1.EntryLib


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        '
        'TableLayoutPanel13
        '
        TableLayoutPanel13.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel13.Name = "TableLayoutPanel13"
        TableLayoutPanel13.RowCount = 1
        TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel13.Size = New System.Drawing.Size(303, 34)
        TableLayoutPanel13.TabIndex = 22
        '
        'txtDateUploaded
        '
        txtDateUploaded.BorderStyle = System.Windows.Forms.BorderStyle.None
        txtDateUploaded.Dock = System.Windows.Forms.DockStyle.Fill
        txtDateUploaded.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtDateUploaded.Location = New System.Drawing.Point(151, 0)
        txtDateUploaded.Margin = New System.Windows.Forms.Padding(0)
        txtDateUploaded.Multiline = True
        txtDateUploaded.Name = "txtDateUploaded"
        txtDateUploaded.Size = New System.Drawing.Size(152, 34)
        txtDateUploaded.TabIndex = 0
        '
        'ElLabel6
        '
        ElLabel6.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel6.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel6.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel6.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel6.Dock = System.Windows.Forms.DockStyle.Fill
        ElLabel6.Location = New System.Drawing.Point(0, 0)
        ElLabel6.Margin = New System.Windows.Forms.Padding(0)
        ElLabel6.Name = "ElLabel6"
        ElLabel6.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        ElLabel6.Size = New System.Drawing.Size(151, 34)
        ElLabel6.StyleManager = Me.KStyleManager1
        ElLabel6.TabIndex = 1
        ElLabel6.TabStop = False
        ElLabel6.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        ElLabel6.TextStyle.Text = "Upload Date"
        '
        'TableLayoutPanel16
        '
        TableLayoutPanel16.ColumnCount = 2
        TableLayoutPanel16.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel16.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel16.Controls.Add(txtFileDate, 1, 0)
        TableLayoutPanel16.Controls.Add(ElLabel9, 0, 0)
        TableLayoutPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel16.Location = New System.Drawing.Point(329, 34)
        TableLayoutPanel16.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel16.Name = "TableLayoutPanel16"
        TableLayoutPanel16.RowCount = 1
        TableLayoutPanel16.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel16.Size = New System.Drawing.Size(303, 34)
        TableLayoutPanel16.TabIndex = 23
        '
        'txtFileDate
        '
        txtFileDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        txtFileDate.Dock = System.Windows.Forms.DockStyle.Fill
        txtFileDate.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtFileDate.Location = New System.Drawing.Point(151, 0)
        txtFileDate.Margin = New System.Windows.Forms.Padding(0)
        txtFileDate.Multiline = True
        txtFileDate.Name = "txtFileDate"
        txtFileDate.Size = New System.Drawing.Size(152, 34)
        txtFileDate.TabIndex = 0
        '
        'ElLabel9
        '
        ElLabel9.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel9.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel9.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel9.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel9.Dock = System.Windows.Forms.DockStyle.Fill
        ElLabel9.Location = New System.Drawing.Point(0, 0)
        ElLabel9.Margin = New System.Windows.Forms.Padding(0)
        ElLabel9.Name = "ElLabel9"
        ElLabel9.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        ElLabel9.Size = New System.Drawing.Size(151, 34)
        ElLabel9.StyleManager = Me.KStyleManager1
        ElLabel9.TabIndex = 1
        ElLabel9.TabStop = False
        ElLabel9.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        ElLabel9.TextStyle.Text = "File Date"
        '
        'TableLayoutPanel17
        '
        TableLayoutPanel17.ColumnCount = 2
        TableLayoutPanel17.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 29.27928!))
        TableLayoutPanel17.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.72072!))
        TableLayoutPanel17.Controls.Add(txtFileAge, 1, 0)
        TableLayoutPanel17.Controls.Add(ElLabel10, 0, 0)
        TableLayoutPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel17.Location = New System.Drawing.Point(0, 101)
        TableLayoutPanel17.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel17.Name = "TableLayoutPanel17"
        TableLayoutPanel17.RowCount = 1
        TableLayoutPanel17.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel17.Size = New System.Drawing.Size(302, 31)
        TableLayoutPanel17.TabIndex = 24
        '
        'txtFileAge
        '
        txtFileAge.BorderStyle = System.Windows.Forms.BorderStyle.None
        txtFileAge.Dock = System.Windows.Forms.DockStyle.Fill
        txtFileAge.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtFileAge.Location = New System.Drawing.Point(88, 0)
        txtFileAge.Margin = New System.Windows.Forms.Padding(0)
        txtFileAge.Multiline = True
        txtFileAge.Name = "txtFileAge"
        txtFileAge.Size = New System.Drawing.Size(214, 31)
        txtFileAge.TabIndex = 0
        '
        'ElLabel10
        '
        ElLabel10.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel10.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel10.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel10.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel10.Dock = System.Windows.Forms.DockStyle.Fill
        ElLabel10.Location = New System.Drawing.Point(0, 0)
        ElLabel10.Margin = New System.Windows.Forms.Padding(0)
        ElLabel10.Name = "ElLabel10"
        ElLabel10.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        ElLabel10.Size = New System.Drawing.Size(88, 31)
        ElLabel10.StyleManager = Me.KStyleManager1
        ElLabel10.TabIndex = 1
        ElLabel10.TabStop = False
        ElLabel10.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        ElLabel10.TextStyle.Text = "Age"
        '
        'TableLayoutPanel18
        '
        TableLayoutPanel18.ColumnCount = 2
        TableLayoutPanel18.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel18.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel18.Controls.Add(txtOwner, 1, 0)
        TableLayoutPanel18.Controls.Add(lblOwner, 0, 0)
        TableLayoutPanel18.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel18.Location = New System.Drawing.Point(329, 101)
        TableLayoutPanel18.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel18.Name = "TableLayoutPanel18"
        TableLayoutPanel18.RowCount = 1
        TableLayoutPanel18.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel18.Size = New System.Drawing.Size(303, 31)
        TableLayoutPanel18.TabIndex = 25
        '
        'txtOwner
        '
        txtOwner.BorderStyle = System.Windows.Forms.BorderStyle.None
        txtOwner.Dock = System.Windows.Forms.DockStyle.Fill
        txtOwner.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtOwner.Location = New System.Drawing.Point(151, 0)
        txtOwner.Margin = New System.Windows.Forms.Padding(0)
        txtOwner.Multiline = True
        txtOwner.Name = "txtOwner"
        txtOwner.Size = New System.Drawing.Size(152, 31)
        txtOwner.TabIndex = 0
        '
        'lblOwner
        '
        lblOwner.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lblOwner.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lblOwner.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lblOwner.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lblOwner.Dock = System.Windows.Forms.DockStyle.Fill
        lblOwner.Location = New System.Drawing.Point(0, 0)
        lblOwner.Margin = New System.Windows.Forms.Padding(0)
        lblOwner.Name = "lblOwner"
        lblOwner.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lblOwner.Size = New System.Drawing.Size(151, 31)
        lblOwner.StyleManager = Me.KStyleManager1
        lblOwner.TabIndex = 1
        lblOwner.TabStop = False
        lblOwner.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        lblOwner.TextStyle.Text = "Owner"
        '
        'ElDivider1
        '
        TableLayoutPanel3.SetColumnSpan(ElDivider1, 3)
        ElDivider1.Dock = System.Windows.Forms.DockStyle.Fill
        ElDivider1.Location = New System.Drawing.Point(0, 132)
        ElDivider1.Margin = New System.Windows.Forms.Padding(0)
        ElDivider1.Name = "ElDivider1"
        ElDivider1.Size = New System.Drawing.Size(632, 22)
        ElDivider1.TabIndex = 26
        '
        'TableLayoutPanel8
        '
        TableLayoutPanel8.ColumnCount = 1
        TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel8.Controls.Add(btnSaveFileDetails, 0, 1)
        TableLayoutPanel8.Controls.Add(lbTags, 0, 0)
        TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel8.Location = New System.Drawing.Point(632, 0)
        TableLayoutPanel8.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel8.Name = "TableLayoutPanel8"
        TableLayoutPanel8.RowCount = 2
        TableLayoutPanel2.SetRowSpan(TableLayoutPanel8, 4)
        TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 84.0!))
        TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        TableLayoutPanel8.Size = New System.Drawing.Size(206, 272)
        TableLayoutPanel8.TabIndex = 92
        '
        'lbTags
        '
        lbTags.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        lbTags.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbTags.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        lbTags.DescriptionForeColor = System.Drawing.Color.Gray
        lbTags.Dock = System.Windows.Forms.DockStyle.Fill
        lbTags.Expanded = True
        lbTags.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbTags.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        lbTags.FooterStyle.FlashStyle.GradientAngle = 0.0!
        lbTags.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbTags.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbTags.FooterStyle.Height = 20
        lbTags.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbTags.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        lbTags.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbTags.FooterStyle.TextStyle.Text = "Footer of ElListBox5"
        lbTags.FooterStyle.Visible = False
        lbTags.HeaderStyle.ButtonStyle.Buttons.Add(Me.HeaderButton1)
        lbTags.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbTags.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbTags.HeaderStyle.Height = 30
        lbTags.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbTags.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbTags.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbTags.HeaderStyle.TextStyle.Text = "Document Tags"
        lbTags.ItemForeColor = System.Drawing.Color.Black
        lbTags.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbTags.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        lbTags.Location = New System.Drawing.Point(3, 2)
        lbTags.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        lbTags.Name = "lbTags"
        lbTags.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbTags.Size = New System.Drawing.Size(200, 224)
        lbTags.StyleManager = Me.KStyleManager1
        lbTags.TabIndex = 1
        '
        'HeaderButton1
        '
        Me.HeaderButton1.Name = "HeaderButton1"
        Me.HeaderButton1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.HeaderButton1.StyleManager = Me.KStyleManager1
        Me.HeaderButton1.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        '
        'TableLayoutPanel11
        '
        TableLayoutPanel11.ColumnCount = 2
        TableLayoutPanel2.SetColumnSpan(TableLayoutPanel11, 3)
        TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        TableLayoutPanel11.Controls.Add(ElLabel4, 0, 0)
        TableLayoutPanel11.Controls.Add(txtTitle, 1, 0)
        TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel11.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel11.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel11.Name = "TableLayoutPanel11"
        TableLayoutPanel11.RowCount = 1
        TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel11.Size = New System.Drawing.Size(632, 33)
        TableLayoutPanel11.TabIndex = 93
        '
        'ElLabel4
        '
        ElLabel4.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel4.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel4.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel4.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        ElLabel4.Location = New System.Drawing.Point(0, 0)
        ElLabel4.Margin = New System.Windows.Forms.Padding(0)
        ElLabel4.Name = "ElLabel4"
        ElLabel4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        ElLabel4.Size = New System.Drawing.Size(126, 33)
        ElLabel4.StyleManager = Me.KStyleManager1
        ElLabel4.TabIndex = 0
        ElLabel4.TabStop = False
        ElLabel4.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        ElLabel4.TextStyle.Text = "Title"
        '
        'txtTitle
        '
        txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        txtTitle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtTitle.Location = New System.Drawing.Point(126, 0)
        txtTitle.Margin = New System.Windows.Forms.Padding(0)
        txtTitle.Multiline = True
        txtTitle.Name = "txtTitle"
        txtTitle.Size = New System.Drawing.Size(506, 33)
        txtTitle.TabIndex = 1
        '
        'lbNodeFileDownload
        '
        lbNodeFileDownload.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        lbNodeFileDownload.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFileDownload.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        lbNodeFileDownload.DescriptionForeColor = System.Drawing.Color.Gray
        lbNodeFileDownload.Expanded = True
        lbNodeFileDownload.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbNodeFileDownload.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        lbNodeFileDownload.FooterStyle.FlashStyle.GradientAngle = 0.0!
        lbNodeFileDownload.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbNodeFileDownload.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbNodeFileDownload.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFileDownload.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        lbNodeFileDownload.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbNodeFileDownload.FooterStyle.Visible = False
        lbNodeFileDownload.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbNodeFileDownload.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbNodeFileDownload.HeaderStyle.Height = 24
        lbNodeFileDownload.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFileDownload.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbNodeFileDownload.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbNodeFileDownload.HeaderStyle.TextStyle.Text = "lbNodeFileDownload"
        lbNodeFileDownload.ItemForeColor = System.Drawing.Color.Black
        lbNodeFileDownload.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        lbNodeFileDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFileDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        lbNodeFileDownload.Location = New System.Drawing.Point(627, 4)
        lbNodeFileDownload.Margin = New System.Windows.Forms.Padding(4)
        lbNodeFileDownload.Name = "lbNodeFileDownload"
        lbNodeFileDownload.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFileDownload.Size = New System.Drawing.Size(168, 129)
        lbNodeFileDownload.StyleManager = Me.KStyleManager1
        lbNodeFileDownload.TabIndex = 90
        lbNodeFileDownload.Visible = False
        '
        'lbNodeFolderDownload
        '
        lbNodeFolderDownload.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        lbNodeFolderDownload.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFolderDownload.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        lbNodeFolderDownload.DescriptionForeColor = System.Drawing.Color.Gray
        lbNodeFolderDownload.Expanded = True
        lbNodeFolderDownload.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbNodeFolderDownload.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        lbNodeFolderDownload.FooterStyle.FlashStyle.GradientAngle = 0.0!
        lbNodeFolderDownload.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbNodeFolderDownload.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbNodeFolderDownload.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFolderDownload.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        lbNodeFolderDownload.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbNodeFolderDownload.FooterStyle.Visible = False
        lbNodeFolderDownload.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbNodeFolderDownload.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbNodeFolderDownload.HeaderStyle.Height = 24
        lbNodeFolderDownload.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFolderDownload.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbNodeFolderDownload.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbNodeFolderDownload.HeaderStyle.TextStyle.Text = "lbNodeFolderDownload"
        lbNodeFolderDownload.ItemForeColor = System.Drawing.Color.Black
        lbNodeFolderDownload.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        lbNodeFolderDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbNodeFolderDownload.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        lbNodeFolderDownload.Location = New System.Drawing.Point(803, 4)
        lbNodeFolderDownload.Margin = New System.Windows.Forms.Padding(4)
        lbNodeFolderDownload.Name = "lbNodeFolderDownload"
        lbNodeFolderDownload.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbNodeFolderDownload.Size = New System.Drawing.Size(153, 129)
        lbNodeFolderDownload.StyleManager = Me.KStyleManager1
        lbNodeFolderDownload.TabIndex = 91
        lbNodeFolderDownload.Visible = False
        '
        'Archive
        '
        Archive.BackgroundImageStyle.FadeStart = 100
        Archive.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Archive.CaptionTextStyle.Text = "Archive"
        Archive.Controls.Add(GridArchive)
        Archive.Controls.Add(lbxFolders)
        Archive.Controls.Add(lbxFiles)
        Archive.Location = New System.Drawing.Point(1, 25)
        Archive.Margin = New System.Windows.Forms.Padding(4)
        Archive.Name = "Archive"
        Archive.Size = New System.Drawing.Size(840, 304)
        Archive.StyleManager = Me.KStyleManager1
        '
        'GridArchive
        '
        GridArchive.AllowDrop = True
        GridArchive.AllowUserToAddRows = False
        GridArchive.AllowUserToDeleteRows = False
        GridArchive.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image14"), System.Drawing.Image)
        GridArchive.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        GridArchive.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle40.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle40.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        GridArchive.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle40
        GridArchive.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        GridArchive.ContextMenuStrip = Me.ContextMenuStrip_ArchiveGrid
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        GridArchive.DefaultCellStyle = DataGridViewCellStyle39
        GridArchive.Dock = System.Windows.Forms.DockStyle.Fill
        GridArchive.FrozenBackgroundStyle.GradientAngle = 0.0!
        GridArchive.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        GridArchive.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        GridArchive.GridColor = System.Drawing.Color.LightGray
        GridArchive.Location = New System.Drawing.Point(0, 0)
        GridArchive.Margin = New System.Windows.Forms.Padding(0)
        GridArchive.Name = "GridArchive"
        GridArchive.ReadOnly = True
        GridArchive.RowHeadersVisible = False
        GridArchive.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GridArchive.RowTemplate.Height = 24
        GridArchive.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        GridArchive.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        GridArchive.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        GridArchive.Size = New System.Drawing.Size(840, 304)
        GridArchive.StyleManager = Me.KStyleManager1
        GridArchive.TabIndex = 90
        '
        'lbxFolders
        '
        lbxFolders.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        lbxFolders.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFolders.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        lbxFolders.DescriptionForeColor = System.Drawing.Color.Gray
        lbxFolders.Expanded = True
        lbxFolders.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbxFolders.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        lbxFolders.FooterStyle.FlashStyle.GradientAngle = 0.0!
        lbxFolders.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbxFolders.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbxFolders.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFolders.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        lbxFolders.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbxFolders.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        lbxFolders.FooterStyle.Visible = False
        lbxFolders.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbxFolders.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbxFolders.HeaderStyle.Height = 24
        lbxFolders.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFolders.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbxFolders.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbxFolders.HeaderStyle.TextStyle.Text = "ElListBox1"
        lbxFolders.ItemForeColor = System.Drawing.Color.Black
        lbxFolders.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        lbxFolders.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFolders.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        lbxFolders.Location = New System.Drawing.Point(639, 4)
        lbxFolders.Margin = New System.Windows.Forms.Padding(4)
        lbxFolders.Name = "lbxFolders"
        lbxFolders.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFolders.Size = New System.Drawing.Size(173, 94)
        lbxFolders.StyleManager = Me.KStyleManager1
        lbxFolders.TabIndex = 88
        lbxFolders.Visible = False
        '
        'lbxFiles
        '
        lbxFiles.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        lbxFiles.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFiles.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        lbxFiles.DescriptionForeColor = System.Drawing.Color.Gray
        lbxFiles.Expanded = True
        lbxFiles.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbxFiles.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        lbxFiles.FooterStyle.FlashStyle.GradientAngle = 0.0!
        lbxFiles.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbxFiles.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbxFiles.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFiles.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        lbxFiles.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbxFiles.FooterStyle.TextStyle.Text = "Footer of ElListBox1"
        lbxFiles.FooterStyle.Visible = False
        lbxFiles.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        lbxFiles.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        lbxFiles.HeaderStyle.Height = 24
        lbxFiles.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFiles.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        lbxFiles.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        lbxFiles.HeaderStyle.TextStyle.Text = "ElListBox1"
        lbxFiles.ItemForeColor = System.Drawing.Color.Black
        lbxFiles.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        lbxFiles.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        lbxFiles.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        lbxFiles.Location = New System.Drawing.Point(820, 4)
        lbxFiles.Margin = New System.Windows.Forms.Padding(4)
        lbxFiles.Name = "lbxFiles"
        lbxFiles.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        lbxFiles.Size = New System.Drawing.Size(127, 94)
        lbxFiles.StyleManager = Me.KStyleManager1
        lbxFiles.TabIndex = 87
        lbxFiles.Visible = False
        '
        'ElTabPage12
        '
        ElTabPage12.BackgroundImageStyle.FadeStart = 100
        ElTabPage12.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        ElTabPage12.CaptionTextStyle.Text = "Whats Changed"
        ElTabPage12.Controls.Add(TableLayoutPanel5)
        ElTabPage12.Location = New System.Drawing.Point(1, 25)
        ElTabPage12.Margin = New System.Windows.Forms.Padding(4)
        ElTabPage12.Name = "ElTabPage12"
        ElTabPage12.Size = New System.Drawing.Size(840, 304)
        ElTabPage12.StyleManager = Me.KStyleManager1
        '
        'TableLayoutPanel5
        '
        TableLayoutPanel5.ColumnCount = 1
        TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel5.Controls.Add(ElLabel2, 0, 0)
        TableLayoutPanel5.Controls.Add(rtbWhatsChanged, 0, 1)
        TableLayoutPanel5.Controls.Add(TableLayoutPanel10, 0, 2)
        TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TableLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        TableLayoutPanel5.Name = "TableLayoutPanel5"
        TableLayoutPanel5.RowCount = 3
        TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        TableLayoutPanel5.Size = New System.Drawing.Size(840, 304)
        TableLayoutPanel5.TabIndex = 1
        '
        'ElLabel2
        '
        ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Sharp
        ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        ElLabel2.Location = New System.Drawing.Point(0, 0)
        ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        ElLabel2.Name = "ElLabel2"
        ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        ElLabel2.Size = New System.Drawing.Size(840, 49)
        ElLabel2.StyleManager = Me.KStyleManager1
        ElLabel2.TabIndex = 0
        ElLabel2.TabStop = False
        ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        ElLabel2.TextStyle.Text = "Use the text area below to describe what was changed in this new version...."
        '
        'rtbWhatsChanged
        '
        rtbWhatsChanged.BorderStyle = System.Windows.Forms.BorderStyle.None
        rtbWhatsChanged.Dock = System.Windows.Forms.DockStyle.Fill
        rtbWhatsChanged.Location = New System.Drawing.Point(0, 49)
        rtbWhatsChanged.Margin = New System.Windows.Forms.Padding(0)
        rtbWhatsChanged.Name = "rtbWhatsChanged"
        rtbWhatsChanged.Size = New System.Drawing.Size(840, 218)
        rtbWhatsChanged.TabIndex = 1
        rtbWhatsChanged.Text = ""
        '
        'TableLayoutPanel10
        '
        TableLayoutPanel10.ColumnCount = 3
        TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        TableLayoutPanel10.Controls.Add(btnSaveWhatsNew, 2, 0)
        TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel10.Location = New System.Drawing.Point(0, 267)
    End Sub
End Class
