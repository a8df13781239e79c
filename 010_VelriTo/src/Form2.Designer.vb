<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.lblMessage = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.packProgressBar = New Draterio.Windows.Forms.v1.EntryLib.ELProgress()
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.btnPack = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElRichLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELRichLabel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ElRichLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELRichLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        CType(Me.lblMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.packProgressBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ElRichLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.ElRichLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblMessage.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblMessage.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.lblMessage.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblMessage, 2)
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Location = New System.Drawing.Point(0, 89)
        Me.lblMessage.Margin = New System.Windows.Forms.Padding(0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.lblMessage.Size = New System.Drawing.Size(740, 31)
        Me.lblMessage.StyleManager = Me.KStyleManager1
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.TabStop = False
        Me.lblMessage.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        '
        'packProgressBar
        '
        Me.packProgressBar.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.packProgressBar.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.packProgressBar.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.packProgressBar.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.packProgressBar.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.packProgressBar.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TableLayoutPanel1.SetColumnSpan(Me.packProgressBar, 2)
        Me.packProgressBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.packProgressBar.Location = New System.Drawing.Point(0, 120)
        Me.packProgressBar.Margin = New System.Windows.Forms.Padding(0)
        Me.packProgressBar.Name = "packProgressBar"
        Me.packProgressBar.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.packProgressBar.Size = New System.Drawing.Size(740, 34)
        Me.packProgressBar.StyleManager = Me.KStyleManager1
        Me.packProgressBar.TabIndex = 2
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        '
        'btnPack
        '
        Me.btnPack.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnPack.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnPack.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnPack.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnPack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPack.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnPack.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPack.Location = New System.Drawing.Point(83, 0)
        Me.btnPack.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPack.Name = "btnPack"
        Me.btnPack.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.btnPack.Size = New System.Drawing.Size(177, 39)
        Me.btnPack.StyleManager = Me.KStyleManager1
        Me.btnPack.TabIndex = 5
        Me.btnPack.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnPack.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnPack.TextStyle.Text = "Optimize"
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(260, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.btnClose.Size = New System.Drawing.Size(110, 39)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 6
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose.TextStyle.Text = "&Close"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblMessage, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.packProgressBar, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ElRichLabel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ElRichLabel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(740, 205)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'ElRichLabel1
        '
        Me.ElRichLabel1.BackgroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.ElRichLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElRichLabel1, 2)
        Me.ElRichLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichLabel1.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElRichLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElRichLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichLabel1.Name = "ElRichLabel1"
        Me.ElRichLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.ElRichLabel1.Size = New System.Drawing.Size(740, 39)
        Me.ElRichLabel1.StyleManager = Me.KStyleManager1
        Me.ElRichLabel1.TabIndex = 0
        Me.ElRichLabel1.Text = "     Document Database Optimization"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.80077!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 68.19923!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnPack, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnClose, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(370, 171)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(370, 39)
        Me.TableLayoutPanel2.TabIndex = 9
        '
        'ElRichLabel2
        '
        Me.ElRichLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.ElRichLabel2, 2)
        Me.ElRichLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichLabel2.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElRichLabel2.Location = New System.Drawing.Point(0, 39)
        Me.ElRichLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElRichLabel2.Name = "ElRichLabel2"
        Me.ElRichLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.ElRichLabel2.Size = New System.Drawing.Size(740, 50)
        Me.ElRichLabel2.StyleManager = Me.KStyleManager1
        Me.ElRichLabel2.TabIndex = 10
        Me.ElRichLabel2.Text = "..."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(0, 171)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(370, 39)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "To prevent database corruption, do not interupt this operation."
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 205)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.lblMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.packProgressBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.ElRichLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.ElRichLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents packProgressBar As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnPack As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElRichLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELRichLabel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElRichLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELRichLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
