<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressStatus))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblCurrentAction = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.ElButton1 = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.elProgressMinor = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
        Me.elProgressMajor = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
        Me.FileInformation = New Draterio.Windows.Forms.v1.EntryLib.ELRichLabel
        Me.ElDivider1 = New Draterio.Windows.Forms.v1.EntryLib.ELDivider
        Me.ElRichPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
        Me.ElProgress1 = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.lblCurrentAction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.elProgressMinor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.elProgressMajor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElDivider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel1.SuspendLayout()
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 72.74633!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.25367!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblCurrentAction, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ElButton1, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.elProgressMinor, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.elProgressMajor, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.FileInformation, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ElDivider1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 40)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(637, 202)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblCurrentAction
        '
        Me.lblCurrentAction.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lblCurrentAction.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lblCurrentAction.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.lblCurrentAction.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblCurrentAction, 2)
        Me.lblCurrentAction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrentAction.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.lblCurrentAction.Location = New System.Drawing.Point(0, 0)
        Me.lblCurrentAction.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCurrentAction.Name = "lblCurrentAction"
        Me.lblCurrentAction.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.lblCurrentAction.Size = New System.Drawing.Size(637, 68)
        Me.lblCurrentAction.StyleManager = Me.KStyleManager1
        Me.lblCurrentAction.TabIndex = 1
        Me.lblCurrentAction.TabStop = False
        Me.lblCurrentAction.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lblCurrentAction.TextStyle.Text = "Current Action..."
        '
        'ElButton1
        '
        Me.ElButton1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElButton1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElButton1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElButton1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElButton1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElButton1.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.ElButton1.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElButton1.Location = New System.Drawing.Point(463, 153)
        Me.ElButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElButton1.Name = "ElButton1"
        Me.ElButton1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.ElButton1.Size = New System.Drawing.Size(174, 49)
        Me.ElButton1.StyleManager = Me.KStyleManager1
        Me.ElButton1.TabIndex = 0
        Me.ElButton1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElButton1.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.ElButton1.TextStyle.Text = "&Cancel"
        '
        'elProgressMinor
        '
        Me.elProgressMinor.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMinor.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMinor.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMinor.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMinor.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.elProgressMinor.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TableLayoutPanel1.SetColumnSpan(Me.elProgressMinor, 2)
        Me.elProgressMinor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.elProgressMinor.Location = New System.Drawing.Point(0, 97)
        Me.elProgressMinor.Margin = New System.Windows.Forms.Padding(0)
        Me.elProgressMinor.Name = "elProgressMinor"
        Me.elProgressMinor.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.elProgressMinor.Size = New System.Drawing.Size(637, 28)
        Me.elProgressMinor.StyleManager = Me.KStyleManager1
        Me.elProgressMinor.TabIndex = 2
        '
        'elProgressMajor
        '
        Me.elProgressMajor.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMajor.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMajor.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMajor.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.elProgressMajor.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.elProgressMajor.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TableLayoutPanel1.SetColumnSpan(Me.elProgressMajor, 2)
        Me.elProgressMajor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.elProgressMajor.Location = New System.Drawing.Point(0, 125)
        Me.elProgressMajor.Margin = New System.Windows.Forms.Padding(0)
        Me.elProgressMajor.Name = "elProgressMajor"
        Me.elProgressMajor.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.elProgressMajor.Size = New System.Drawing.Size(637, 28)
        Me.elProgressMajor.StyleManager = Me.KStyleManager1
        Me.elProgressMajor.TabIndex = 3
        '
        'FileInformation
        '
        Me.FileInformation.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.FileInformation.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.FileInformation.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.FileInformation.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.FileInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FileInformation.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.FileInformation.Location = New System.Drawing.Point(0, 153)
        Me.FileInformation.Margin = New System.Windows.Forms.Padding(0)
        Me.FileInformation.Name = "FileInformation"
        Me.FileInformation.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.FileInformation.Size = New System.Drawing.Size(463, 49)
        Me.FileInformation.StyleManager = Me.KStyleManager1
        Me.FileInformation.TabIndex = 5
        '
        'ElDivider1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElDivider1, 2)
        Me.ElDivider1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElDivider1.Location = New System.Drawing.Point(3, 70)
        Me.ElDivider1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ElDivider1.Name = "ElDivider1"
        Me.ElDivider1.Size = New System.Drawing.Size(631, 25)
        Me.ElDivider1.StyleManager = Me.KStyleManager1
        Me.ElDivider1.TabIndex = 6
        '
        'ElRichPanel1
        '
        Me.ElRichPanel1.ContainerStyle.BackgroundStyle.GradientAngle = 45.0!
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElRichPanel1.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.ElRichPanel1.Controls.Add(Me.ElProgress1)
        Me.ElRichPanel1.Controls.Add(Me.TableLayoutPanel1)
        Me.ElRichPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel1.Expanded = True
        Me.ElRichPanel1.FooterStyle.BackgroundStyle.GradientAngle = 0.0!
        Me.ElRichPanel1.FooterStyle.FlashStyle.GradientAngle = 0.0!
        Me.ElRichPanel1.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.ElRichPanel1.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.FooterStyle.Height = 26
        Me.ElRichPanel1.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.ElRichPanel1.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.ElRichPanel1.FooterStyle.TextStyle.Text = "..."
        Me.ElRichPanel1.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor
        Me.ElRichPanel1.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.HeaderStyle.Height = 40
        Me.ElRichPanel1.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.ElRichPanel1.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ElRichPanel1.HeaderStyle.TextStyle.Text = "Working..."
        Me.ElRichPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ElRichPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichPanel1.Name = "ElRichPanel1"
        Me.ElRichPanel1.Padding = New System.Windows.Forms.Padding(1, 40, 1, 26)
        Me.ElRichPanel1.Size = New System.Drawing.Size(639, 268)
        Me.ElRichPanel1.StyleManager = Me.KStyleManager1
        Me.ElRichPanel1.TabIndex = 1
        '
        'ElProgress1
        '
        Me.ElProgress1.Animate = True
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Rectangle
        Me.ElProgress1.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.ElProgress1.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ElProgress1.Location = New System.Drawing.Point(577, 2)
        Me.ElProgress1.Margin = New System.Windows.Forms.Padding(4)
        Me.ElProgress1.Name = "ElProgress1"
        Me.ElProgress1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.VistaGlass
        Me.ElProgress1.ProgressStyle = Draterio.Windows.Forms.v1.EntryLib.ProgressStyle.Marquee
        Me.ElProgress1.Size = New System.Drawing.Size(56, 42)
        Me.ElProgress1.StyleManager = Me.KStyleManager1
        Me.ElProgress1.TabIndex = 1
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'ProgressStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.ElRichPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ProgressStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.lblCurrentAction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.elProgressMinor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.elProgressMajor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileInformation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElDivider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel1.ResumeLayout(False)
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElRichPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents ElProgress1 As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents ElButton1 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents lblCurrentAction As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents elProgressMinor As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents elProgressMajor As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents FileInformation As Draterio.Windows.Forms.v1.EntryLib.ELRichLabel
    Friend WithEvents ElDivider1 As Draterio.Windows.Forms.v1.EntryLib.ELDivider
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager

End Class
