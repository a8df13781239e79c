<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IEBrowserTabSelection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IEBrowserTabSelection))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.btnGo = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.btnCancel = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
        Me.lbIE = New Draterio.Windows.Forms.v1.ListLib.LLListBox
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.btnGo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbIE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lbIE, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(931, 507)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElLabel1, 2)
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel1.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel1.Size = New System.Drawing.Size(931, 49)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 0
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "IE Web Page Selection"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 133.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 133.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnGo, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ElLabel2, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 468)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(931, 39)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'btnGo
        '
        Me.btnGo.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnGo.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnGo.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnGo.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnGo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGo.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnGo.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGo.Location = New System.Drawing.Point(665, 0)
        Me.btnGo.Margin = New System.Windows.Forms.Padding(0)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnGo.Size = New System.Drawing.Size(133, 39)
        Me.btnGo.StyleManager = Me.KStyleManager1
        Me.btnGo.TabIndex = 0
        Me.btnGo.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnGo.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnGo.TextStyle.Text = "&Go"
        '
        'btnCancel
        '
        Me.btnCancel.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.btnCancel.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(798, 0)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.btnCancel.Size = New System.Drawing.Size(133, 39)
        Me.btnCancel.StyleManager = Me.KStyleManager1
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnCancel.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.TextStyle.Text = "&Cancel"
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.ElLabel2.Size = New System.Drawing.Size(665, 39)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 2
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Indicate the webpages to be imported."
        '
        'lbIE
        '
        Me.lbIE.CheckOnClick = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbIE, 2)
        Me.lbIE.ContainerStyle.BackgroundStyle.GradientAngle = 45
        Me.lbIE.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbIE.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbIE.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbIE.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lbIE.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbIE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbIE.Expanded = True
        Me.lbIE.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbIE.FooterStyle.BackgroundStyle.GradientAngle = 0
        Me.lbIE.FooterStyle.FlashStyle.GradientAngle = 0
        Me.lbIE.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbIE.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbIE.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbIE.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 7.8!)
        Me.lbIE.FooterStyle.TextStyle.Text = "Footer of LlListBox1"
        Me.lbIE.FooterStyle.Visible = False
        Me.lbIE.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.lbIE.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lbIE.HeaderStyle.Height = 24
        Me.lbIE.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbIE.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbIE.HeaderStyle.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.lbIE.HeaderStyle.TextStyle.Text = "LlListBox1"
        Me.lbIE.HeaderStyle.Visible = False
        Me.lbIE.ItemForeColor = System.Drawing.Color.Black
        Me.lbIE.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4
        Me.lbIE.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4
        Me.lbIE.ListBoxType = Draterio.Windows.Forms.v1.ListLib.ListBoxTypes.CheckListBox
        Me.lbIE.Location = New System.Drawing.Point(0, 49)
        Me.lbIE.Margin = New System.Windows.Forms.Padding(0)
        Me.lbIE.Name = "lbIE"
        Me.lbIE.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue
        Me.lbIE.Size = New System.Drawing.Size(931, 419)
        Me.lbIE.StyleManager = Me.KStyleManager1
        Me.lbIE.TabIndex = 3
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'IEBrowserTabSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(931, 507)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "IEBrowserTabSelection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.btnGo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbIE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnGo As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnCancel As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents lbIE As Draterio.Windows.Forms.v1.ListLib.LLListBox
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
