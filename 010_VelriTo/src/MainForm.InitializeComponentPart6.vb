Option Strict On
Option Explicit On
Imports Draterio.Windows.Forms.v1
Imports System.IO
Imports System.Windows.Forms
Imports System.Text
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports System.Net.NetworkInformation


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        '
        'FoundFilesTab
        '
        Me.FoundFilesTab.Location = New System.Drawing.Point(1, 25)
        Me.FoundFilesTab.Margin = New System.Windows.Forms.Padding(4)
        Me.FoundFilesTab.Name = "FoundFilesTab"
        Me.FoundFilesTab.Size = New System.Drawing.Size(840, 295)
        Me.FoundFilesTab.StyleManager = Me.KStyleManager1
        '
        'ElTab5
        '
        Me.ElTab5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab5.Location = New System.Drawing.Point(0, 0)
        Me.ElTab5.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab5.Name = "ElTab5"
        Me.ElTab5.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElTab5.Size = New System.Drawing.Size(840, 295)
        Me.ElTab5.StyleManager = Me.KStyleManager1
        Me.ElTab5.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElTab5.TabIndex = 1
        Me.ElTab5.TabPages.Add(Me.ElTabPage10)
        Me.ElTab5.TabPages.Add(Me.ElTabPage11)
        '
        'ElTabPage10
        '
        Me.ElTabPage10.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage10.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage10.CaptionTextStyle.Text = "Found Files"
        Me.ElTabPage10.Controls.Add(Me.GridSearchFiles)
        Me.ElTabPage10.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage10.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage10.Name = "ElTabPage10"
        Me.ElTabPage10.Size = New System.Drawing.Size(838, 269)
        Me.ElTabPage10.StyleManager = Me.KStyleManager1
        '
        'GridSearchFiles
        '
        Me.GridSearchFiles.AllowUserToAddRows = False
        Me.GridSearchFiles.AllowUserToDeleteRows = False
        Me.GridSearchFiles.AllowUserToResizeRows = False
        Me.GridSearchFiles.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image6"), System.Drawing.Image)
        Me.GridSearchFiles.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridSearchFiles.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridSearchFiles.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridSearchFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSearchFiles.ContextMenuStrip = Me.ContextMenuStrip_SearchGrid
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridSearchFiles.DefaultCellStyle = DataGridViewCellStyle25
        Me.GridSearchFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSearchFiles.FrozenBackgroundStyle.GradientAngle = 0!
        Me.GridSearchFiles.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridSearchFiles.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridSearchFiles.GridColor = System.Drawing.Color.LightGray
        Me.GridSearchFiles.Location = New System.Drawing.Point(0, 0)
        Me.GridSearchFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.GridSearchFiles.Name = "GridSearchFiles"
        Me.GridSearchFiles.ReadOnly = True
        Me.GridSearchFiles.RowHeadersVisible = False
        Me.GridSearchFiles.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridSearchFiles.RowTemplate.Height = 24
        Me.GridSearchFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridSearchFiles.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridSearchFiles.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridSearchFiles.Size = New System.Drawing.Size(838, 269)
        Me.GridSearchFiles.StyleManager = Me.KStyleManager1
        Me.GridSearchFiles.TabIndex = 2
        '
        'ElTabPage11
        '
        Me.ElTabPage11.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage11.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage11.CaptionTextStyle.Text = "Found Emails"
        Me.ElTabPage11.Controls.Add(Me.GridSearchEmail)
        Me.ElTabPage11.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage11.Margin = New System.Windows.Forms.Padding(4)
        Me.ElTabPage11.Name = "ElTabPage11"
        Me.ElTabPage11.Size = New System.Drawing.Size(838, 269)
        Me.ElTabPage11.StyleManager = Me.KStyleManager1
        '
        'GridSearchEmail
        '
        Me.GridSearchEmail.AllowUserToAddRows = False
        Me.GridSearchEmail.AllowUserToDeleteRows = False
        Me.GridSearchEmail.AllowUserToResizeRows = False
        Me.GridSearchEmail.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image7"), System.Drawing.Image)
        Me.GridSearchEmail.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridSearchEmail.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridSearchEmail.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridSearchEmail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSearchEmail.ContextMenuStrip = Me.FoundEmailContextMenuStrip
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridSearchEmail.DefaultCellStyle = DataGridViewCellStyle26
        Me.GridSearchEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSearchEmail.FrozenBackgroundStyle.GradientAngle = 0!
        Me.GridSearchEmail.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridSearchEmail.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridSearchEmail.GridColor = System.Drawing.Color.LightGray
        Me.GridSearchEmail.Location = New System.Drawing.Point(0, 0)
        Me.GridSearchEmail.Margin = New System.Windows.Forms.Padding(0)
        Me.GridSearchEmail.Name = "GridSearchEmail"
        Me.GridSearchEmail.ReadOnly = True
        Me.GridSearchEmail.RowHeadersVisible = False
        Me.GridSearchEmail.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridSearchEmail.RowTemplate.Height = 24
        Me.GridSearchEmail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridSearchEmail.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridSearchEmail.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridSearchEmail.Size = New System.Drawing.Size(838, 269)
        Me.GridSearchEmail.StyleManager = Me.KStyleManager1
        Me.GridSearchEmail.TabIndex = 3
        '
        'ElTabPage7
        '
        Me.ElTabPage7.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage7.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage7.CaptionTextStyle.Text = "Tagged Files"
        Me.ElTabPage7.Controls.Add(Me.TableLayoutPanel9)
        Me.ElTabPage7.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage7.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ElTabPage7.Name = "ElTabPage7"
        Me.ElTabPage7.Size = New System.Drawing.Size(840, 295)
        Me.ElTabPage7.StyleManager = Me.KStyleManager1
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 2
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.49446!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 72.50554!))
        Me.TableLayoutPanel9.Controls.Add(Me.lbTagList, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.ElTab4, 1, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 1
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 295.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(840, 295)
        Me.TableLayoutPanel9.TabIndex = 4
        '
        'lbTagList
        '
        Me.lbTagList.CheckOnClick = True
        Me.lbTagList.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.lbTagList.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.lbTagList.DescriptionFont = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTagList.DescriptionForeColor = System.Drawing.Color.Gray
        Me.lbTagList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTagList.Expanded = True
        Me.lbTagList.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTagList.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.lbTagList.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.lbTagList.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.lbTagList.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTagList.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.lbTagList.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbTagList.FooterStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTagList.FooterStyle.TextStyle.Text = "Footer of ElListBox5"
        Me.lbTagList.FooterStyle.Visible = False
        Me.lbTagList.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.lbTagList.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbTagList.HeaderStyle.Height = 24
        Me.lbTagList.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.lbTagList.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbTagList.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbTagList.HeaderStyle.TextStyle.Text = "Document Tags"
        Me.lbTagList.ItemForeColor = System.Drawing.Color.Black
        Me.lbTagList.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbTagList.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.lbTagList.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbTagList.ListBoxType = Draterio.Windows.Forms.v1.EntryLib.ListBoxTypes.CheckBox
        Me.lbTagList.Location = New System.Drawing.Point(0, 0)
        Me.lbTagList.Margin = New System.Windows.Forms.Padding(0)
        Me.lbTagList.Name = "lbTagList"
        Me.lbTagList.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.lbTagList.Size = New System.Drawing.Size(230, 295)
        Me.lbTagList.StyleManager = Me.KStyleManager1
        Me.lbTagList.TabIndex = 4
        '
        'ElTab4
        '
        Me.ElTab4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab4.Location = New System.Drawing.Point(230, 0)
        Me.ElTab4.Margin = New System.Windows.Forms.Padding(0)
        Me.ElTab4.Name = "ElTab4"
        Me.ElTab4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElTab4.Size = New System.Drawing.Size(610, 295)
        Me.ElTab4.StyleManager = Me.KStyleManager1
        Me.ElTab4.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElTab4.TabIndex = 5
        Me.ElTab4.TabPages.Add(Me.AllTaggedDocuments)
        Me.ElTab4.TabPages.Add(Me.AllTaggedEmails)
        '
        'AllTaggedDocuments
        '
        Me.AllTaggedDocuments.BackgroundImageStyle.FadeStart = 100
        Me.AllTaggedDocuments.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.AllTaggedDocuments.CaptionTextStyle.Text = "File(s)"
        Me.AllTaggedDocuments.Controls.Add(Me.GridTaggedFiles)
        Me.AllTaggedDocuments.Location = New System.Drawing.Point(1, 25)
        Me.AllTaggedDocuments.Margin = New System.Windows.Forms.Padding(4)
        Me.AllTaggedDocuments.Name = "AllTaggedDocuments"
        Me.AllTaggedDocuments.Size = New System.Drawing.Size(608, 269)
        Me.AllTaggedDocuments.StyleManager = Me.KStyleManager1
        '
        'GridTaggedFiles
        '
        Me.GridTaggedFiles.AllowUserToAddRows = False
        Me.GridTaggedFiles.AllowUserToDeleteRows = False
        Me.GridTaggedFiles.AllowUserToResizeRows = False
        Me.GridTaggedFiles.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image8"), System.Drawing.Image)
        Me.GridTaggedFiles.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridTaggedFiles.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridTaggedFiles.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridTaggedFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridTaggedFiles.ContextMenuStrip = Me.ContextMenuStrip_gridTagged
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridTaggedFiles.DefaultCellStyle = DataGridViewCellStyle27
        Me.GridTaggedFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridTaggedFiles.FrozenBackgroundStyle.GradientAngle = 0!
        Me.GridTaggedFiles.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridTaggedFiles.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridTaggedFiles.GridColor = System.Drawing.Color.LightGray
        Me.GridTaggedFiles.Location = New System.Drawing.Point(0, 0)
        Me.GridTaggedFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.GridTaggedFiles.Name = "GridTaggedFiles"
        Me.GridTaggedFiles.ReadOnly = True
        Me.GridTaggedFiles.RowHeadersVisible = False
        Me.GridTaggedFiles.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridTaggedFiles.RowTemplate.Height = 24
        Me.GridTaggedFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridTaggedFiles.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridTaggedFiles.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridTaggedFiles.Size = New System.Drawing.Size(608, 269)
        Me.GridTaggedFiles.StyleManager = Me.KStyleManager1
        Me.GridTaggedFiles.TabIndex = 3
        '
        'AllTaggedEmails
        '
        Me.AllTaggedEmails.BackgroundImageStyle.FadeStart = 100
        Me.AllTaggedEmails.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.AllTaggedEmails.CaptionTextStyle.Text = "Email(s)"
        Me.AllTaggedEmails.Controls.Add(Me.GridTaggedEmails)
        Me.AllTaggedEmails.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AllTaggedEmails.Location = New System.Drawing.Point(1, 25)
        Me.AllTaggedEmails.Margin = New System.Windows.Forms.Padding(4)
        Me.AllTaggedEmails.Name = "AllTaggedEmails"
        Me.AllTaggedEmails.Size = New System.Drawing.Size(608, 269)
        Me.AllTaggedEmails.StyleManager = Me.KStyleManager1
        '
        'GridTaggedEmails
        '
        Me.GridTaggedEmails.AllowUserToAddRows = False
        Me.GridTaggedEmails.AllowUserToDeleteRows = False
        Me.GridTaggedEmails.AllowUserToResizeRows = False
        Me.GridTaggedEmails.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image9"), System.Drawing.Image)
        Me.GridTaggedEmails.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.GridTaggedEmails.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window
        Me.GridTaggedEmails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridTaggedEmails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridTaggedEmails.ContextMenuStrip = Me.ContextMenuStrip_GridTaggedEmails
        Me.GridTaggedEmails.Cursor = System.Windows.Forms.Cursors.Default
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridTaggedEmails.DefaultCellStyle = DataGridViewCellStyle28
        Me.GridTaggedEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridTaggedEmails.FrozenBackgroundStyle.GradientAngle = 0!
        Me.GridTaggedEmails.FrozenBackgroundStyle.GradientEndColor = System.Drawing.Color.WhiteSmoke
        Me.GridTaggedEmails.FrozenBackgroundStyle.GradientStartColor = System.Drawing.Color.Transparent
        Me.GridTaggedEmails.GridColor = System.Drawing.Color.LightGray
        Me.GridTaggedEmails.Location = New System.Drawing.Point(0, 0)
        Me.GridTaggedEmails.Margin = New System.Windows.Forms.Padding(0)
        Me.GridTaggedEmails.Name = "GridTaggedEmails"
        Me.GridTaggedEmails.ReadOnly = True
        Me.GridTaggedEmails.RowHeadersVisible = False
        Me.GridTaggedEmails.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridTaggedEmails.RowTemplate.Height = 24
        Me.GridTaggedEmails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridTaggedEmails.SelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.GridTaggedEmails.SelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.GridTaggedEmails.Size = New System.Drawing.Size(608, 269)
        Me.GridTaggedEmails.StyleManager = Me.KStyleManager1
        Me.GridTaggedEmails.TabIndex = 4
        Me.GridTaggedEmails.VirtualMode = True
        '
        'ElTabPage6
        '
        Me.ElTabPage6.BackgroundImageStyle.FadeStart = 100
        Me.ElTabPage6.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElTabPage6.CaptionTextStyle.Text = "Settings"
        Me.ElTabPage6.Controls.Add(Me.ElTab3)
        Me.ElTabPage6.Location = New System.Drawing.Point(1, 25)
        Me.ElTabPage6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ElTabPage6.Name = "ElTabPage6"
        Me.ElTabPage6.Size = New System.Drawing.Size(840, 295)
        Me.ElTabPage6.StyleManager = Me.KStyleManager1
        Me.ElTabPage6.Visible = False
        '
        'ElTab3
        '
        Me.ElTab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElTab3.Location = New System.Drawing.Point(0, 0)
        Me.ElTab3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ElTab3.Name = "ElTab3"
        Me.ElTab3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElTab3.Size = New System.Drawing.Size(840, 295)
        Me.ElTab3.StyleManager = Me.KStyleManager1
        Me.ElTab3.TabButtonStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElTab3.TabIndex = 8
        Me.ElTab3.TabPages.Add(Me.tabMaxFileSize)
        Me.ElTab3.TabPages.Add(Me.tabParsingOptions)
        Me.ElTab3.TabPages.Add(Me.ElTabPage13)
        '
        'tabMaxFileSize
        '
        Me.tabMaxFileSize.BackgroundImageStyle.FadeStart = 100
        Me.tabMaxFileSize.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.tabMaxFileSize.CaptionTextStyle.Text = "Maximum File Size"
        Me.tabMaxFileSize.Controls.Add(Me.txtMaxFileSize)
        Me.tabMaxFileSize.Controls.Add(Me.ElLabel12)
        Me.tabMaxFileSize.Controls.Add(Me.Label7)
        Me.tabMaxFileSize.Controls.Add(Me.rbAlwaysAdd)
        Me.tabMaxFileSize.Controls.Add(Me.lblMaxSizeMessage)
        Me.tabMaxFileSize.Controls.Add(Me.btnCloseMaxFileSize)
        Me.tabMaxFileSize.Controls.Add(Me.btnSaveMaxFileSize)
        Me.tabMaxFileSize.Controls.Add(Me.btnSaveExitMaxFileSize)
        Me.tabMaxFileSize.Controls.Add(Me.TrackBar1)
        Me.tabMaxFileSize.Controls.Add(Me.Label1)
        Me.tabMaxFileSize.Controls.Add(Me.rbWarnMaxFileSize)
        Me.tabMaxFileSize.Controls.Add(Me.rbPreventMaxFileSize)
        Me.tabMaxFileSize.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image10"), System.Drawing.Image)
        Me.tabMaxFileSize.Location = New System.Drawing.Point(1, 25)
        Me.tabMaxFileSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tabMaxFileSize.Name = "tabMaxFileSize"
        Me.tabMaxFileSize.Size = New System.Drawing.Size(838, 269)
        Me.tabMaxFileSize.StyleManager = Me.KStyleManager1
        '
        'txtMaxFileSize
        '
        Me.txtMaxFileSize.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMaxFileSize.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxFileSize.Location = New System.Drawing.Point(473, 69)
        Me.txtMaxFileSize.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaxFileSize.Multiline = True
        Me.txtMaxFileSize.Name = "txtMaxFileSize"
        Me.txtMaxFileSize.Size = New System.Drawing.Size(63, 28)
        Me.txtMaxFileSize.TabIndex = 17
        Me.txtMaxFileSize.Text = "20"
        Me.txtMaxFileSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ElLabel12
        '
        Me.ElLabel12.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel12.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel12.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel12.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel12.Location = New System.Drawing.Point(88, 69)
        Me.ElLabel12.Margin = New System.Windows.Forms.Padding(4)
        Me.ElLabel12.Name = "ElLabel12"
        Me.ElLabel12.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElLabel12.Size = New System.Drawing.Size(379, 28)
        Me.ElLabel12.StyleManager = Me.KStyleManager1
        Me.ElLabel12.TabIndex = 16
        Me.ElLabel12.TabStop = False
        Me.ElLabel12.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel12.TextStyle.Text = "Max File Size (MB)"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(555, 158)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(516, 26)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "These restrictions do not apply to the Professional and Enterprise Editions!"
        '
        'rbAlwaysAdd
        '
        Me.rbAlwaysAdd.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbAlwaysAdd.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbAlwaysAdd.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbAlwaysAdd.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbAlwaysAdd.Location = New System.Drawing.Point(17, 134)
        Me.rbAlwaysAdd.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.rbAlwaysAdd.Name = "rbAlwaysAdd"
        Me.rbAlwaysAdd.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.rbAlwaysAdd.Size = New System.Drawing.Size(521, 23)
        Me.rbAlwaysAdd.StyleManager = Me.KStyleManager1
        Me.rbAlwaysAdd.TabIndex = 12
        Me.rbAlwaysAdd.TabStop = False
        Me.rbAlwaysAdd.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.rbAlwaysAdd.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.rbAlwaysAdd.TextStyle.Text = "Always add the file regardless of the size."
        Me.rbAlwaysAdd.Value = False
        '
        'lblMaxSizeMessage
        '
        Me.lblMaxSizeMessage.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxSizeMessage.Location = New System.Drawing.Point(555, 117)
        Me.lblMaxSizeMessage.Name = "lblMaxSizeMessage"
        Me.lblMaxSizeMessage.Size = New System.Drawing.Size(516, 41)
        Me.lblMaxSizeMessage.TabIndex = 11
        Me.lblMaxSizeMessage.Text = "If the file exceeds the indicated size you will be asked whether or not the file " & _
            "should be allowed to be imported."
        '
        'btnCloseMaxFileSize
        '
        Me.btnCloseMaxFileSize.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCloseMaxFileSize.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCloseMaxFileSize.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCloseMaxFileSize.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnCloseMaxFileSize.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCloseMaxFileSize.Location = New System.Drawing.Point(976, 213)
        Me.btnCloseMaxFileSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCloseMaxFileSize.Name = "btnCloseMaxFileSize"
        Me.btnCloseMaxFileSize.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.btnCloseMaxFileSize.Size = New System.Drawing.Size(95, 32)
        Me.btnCloseMaxFileSize.StyleManager = Me.KStyleManager1
        Me.btnCloseMaxFileSize.TabIndex = 9
        Me.btnCloseMaxFileSize.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnCloseMaxFileSize.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnCloseMaxFileSize.TextStyle.Text = "&Close"
        '
        'btnSaveMaxFileSize
        '
        Me.btnSaveMaxFileSize.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveMaxFileSize.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveMaxFileSize.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveMaxFileSize.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveMaxFileSize.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveMaxFileSize.Location = New System.Drawing.Point(872, 213)
        Me.btnSaveMaxFileSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveMaxFileSize.Name = "btnSaveMaxFileSize"
        Me.btnSaveMaxFileSize.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.btnSaveMaxFileSize.Size = New System.Drawing.Size(99, 32)
        Me.btnSaveMaxFileSize.StyleManager = Me.KStyleManager1
        Me.btnSaveMaxFileSize.TabIndex = 8
        Me.btnSaveMaxFileSize.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveMaxFileSize.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveMaxFileSize.TextStyle.Text = "&Save"
        '
        'btnSaveExitMaxFileSize
        '
        Me.btnSaveExitMaxFileSize.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveExitMaxFileSize.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveExitMaxFileSize.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveExitMaxFileSize.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveExitMaxFileSize.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveExitMaxFileSize.Location = New System.Drawing.Point(737, 213)
        Me.btnSaveExitMaxFileSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSaveExitMaxFileSize.Name = "btnSaveExitMaxFileSize"
        Me.btnSaveExitMaxFileSize.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.btnSaveExitMaxFileSize.Size = New System.Drawing.Size(127, 32)
        Me.btnSaveExitMaxFileSize.StyleManager = Me.KStyleManager1
        Me.btnSaveExitMaxFileSize.TabIndex = 7
        Me.btnSaveExitMaxFileSize.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveExitMaxFileSize.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveExitMaxFileSize.TextStyle.Text = "Save && E&xit"
        '
        'TrackBar1
        '
        Me.TrackBar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TrackBar1.Location = New System.Drawing.Point(87, 7)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TrackBar1.Maximum = 100
        Me.TrackBar1.Minimum = 1
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(451, 56)
        Me.TrackBar1.TabIndex = 1
        Me.TrackBar1.TickFrequency = 5
        Me.TrackBar1.Value = 20
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(552, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(519, 106)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'rbWarnMaxFileSize
        '
        Me.rbWarnMaxFileSize.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbWarnMaxFileSize.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbWarnMaxFileSize.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbWarnMaxFileSize.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbWarnMaxFileSize.Checked = True
        Me.rbWarnMaxFileSize.Location = New System.Drawing.Point(17, 107)
        Me.rbWarnMaxFileSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.rbWarnMaxFileSize.Name = "rbWarnMaxFileSize"
        Me.rbWarnMaxFileSize.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.rbWarnMaxFileSize.Size = New System.Drawing.Size(520, 23)
        Me.rbWarnMaxFileSize.StyleManager = Me.KStyleManager1
        Me.rbWarnMaxFileSize.TabIndex = 3
        Me.rbWarnMaxFileSize.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.rbWarnMaxFileSize.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.rbWarnMaxFileSize.TextStyle.Text = "Only warn me if the file size exceeds the Max File Size. (Recommended)"
        Me.rbWarnMaxFileSize.Value = True
        '
        'rbPreventMaxFileSize
        '
        Me.rbPreventMaxFileSize.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbPreventMaxFileSize.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbPreventMaxFileSize.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbPreventMaxFileSize.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.rbPreventMaxFileSize.Location = New System.Drawing.Point(17, 160)
        Me.rbPreventMaxFileSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.rbPreventMaxFileSize.Name = "rbPreventMaxFileSize"
        Me.rbPreventMaxFileSize.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.rbPreventMaxFileSize.Size = New System.Drawing.Size(520, 23)
        Me.rbPreventMaxFileSize.StyleManager = Me.KStyleManager1
        Me.rbPreventMaxFileSize.TabIndex = 4
        Me.rbPreventMaxFileSize.TabStop = False
        Me.rbPreventMaxFileSize.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.rbPreventMaxFileSize.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.rbPreventMaxFileSize.TextStyle.Text = "Don't add the file if it exceeds the Max File Size."
        Me.rbPreventMaxFileSize.Value = False
        '
        'tabParsingOptions
        '
        Me.tabParsingOptions.BackgroundImageStyle.FadeStart = 100
        Me.tabParsingOptions.CaptionTextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.tabParsingOptions.CaptionTextStyle.Text = "Parsing Options"
        Me.tabParsingOptions.Controls.Add(Me.txtMaxPDFSize)
        Me.tabParsingOptions.Controls.Add(Me.ElLabel13)
        Me.tabParsingOptions.Controls.Add(Me.TrackBarPDFSize)
        Me.tabParsingOptions.Controls.Add(Me.chkParsePDFs)
        Me.tabParsingOptions.Controls.Add(Me.Label3)
        Me.tabParsingOptions.Controls.Add(Me.btnCloseParseFailure)
        Me.tabParsingOptions.Controls.Add(Me.btnSaveParseFailure)
        Me.tabParsingOptions.Controls.Add(Me.btnSaveExitParseFailure)
        Me.tabParsingOptions.Controls.Add(Me.chkWarnOnParsingFailure)
        Me.tabParsingOptions.Controls.Add(Me.Label4)
        Me.tabParsingOptions.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image11"), System.Drawing.Image)
        Me.tabParsingOptions.Location = New System.Drawing.Point(1, 25)
        Me.tabParsingOptions.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tabParsingOptions.Name = "tabParsingOptions"
        Me.tabParsingOptions.Size = New System.Drawing.Size(838, 269)
        Me.tabParsingOptions.StyleManager = Me.KStyleManager1
        '
        'txtMaxPDFSize
        '
        Me.txtMaxPDFSize.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMaxPDFSize.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxPDFSize.Location = New System.Drawing.Point(475, 100)
        Me.txtMaxPDFSize.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaxPDFSize.Multiline = True
        Me.txtMaxPDFSize.Name = "txtMaxPDFSize"
        Me.txtMaxPDFSize.Size = New System.Drawing.Size(63, 28)
        Me.txtMaxPDFSize.TabIndex = 22
        Me.txtMaxPDFSize.Text = "20"
        Me.txtMaxPDFSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ElLabel13
        '
        Me.ElLabel13.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel13.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel13.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel13.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.ElLabel13.Location = New System.Drawing.Point(87, 100)
        Me.ElLabel13.Margin = New System.Windows.Forms.Padding(4)
        Me.ElLabel13.Name = "ElLabel13"
        Me.ElLabel13.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.BaseScheme
        Me.ElLabel13.Size = New System.Drawing.Size(379, 28)
        Me.ElLabel13.StyleManager = Me.KStyleManager1
        Me.ElLabel13.TabIndex = 21
        Me.ElLabel13.TabStop = False
        Me.ElLabel13.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel13.TextStyle.Text = "Max File Size (MB)"
        '
        'TrackBarPDFSize
        '
        Me.TrackBarPDFSize.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TrackBarPDFSize.Location = New System.Drawing.Point(87, 36)
        Me.TrackBarPDFSize.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TrackBarPDFSize.Maximum = 100
        Me.TrackBarPDFSize.Minimum = 1
    End Sub

End Class
