<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyOrMove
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyOrMove))
        Me.ElRichPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELRichPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnMove = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.btnCopy = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ElRichPanel1.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnMove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ElRichPanel1
        '
        Me.ElRichPanel1.ContainerStyle.BackgroundStyle.GradientAngle = 45!
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElRichPanel1.ContainerStyle.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.None
        Me.ElRichPanel1.ContainerStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.ElRichPanel1.Controls.Add(Me.Label2)
        Me.ElRichPanel1.Controls.Add(Me.Label1)
        Me.ElRichPanel1.Controls.Add(Me.btnCancel)
        Me.ElRichPanel1.Controls.Add(Me.btnMove)
        Me.ElRichPanel1.Controls.Add(Me.btnCopy)
        Me.ElRichPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElRichPanel1.Expanded = True
        Me.ElRichPanel1.FooterStyle.BackgroundStyle.GradientAngle = 0!
        Me.ElRichPanel1.FooterStyle.FlashStyle.GradientAngle = 0!
        Me.ElRichPanel1.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel1.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.FooterStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElRichPanel1.FooterStyle.Height = 20
        Me.ElRichPanel1.FooterStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.ElRichPanel1.FooterStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElRichPanel1.FooterStyle.TextStyle.Text = "Select Option"
        Me.ElRichPanel1.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.ElRichPanel1.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElRichPanel1.HeaderStyle.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ElRichPanel1.HeaderStyle.Height = 42
        Me.ElRichPanel1.HeaderStyle.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.ElRichPanel1.HeaderStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ElRichPanel1.HeaderStyle.TextStyle.Text = "Copy Or Move Selected File(s)"
        Me.ElRichPanel1.Location = New System.Drawing.Point(10, 9)
        Me.ElRichPanel1.Name = "ElRichPanel1"
        Me.ElRichPanel1.Padding = New System.Windows.Forms.Padding(1, 42, 1, 20)
        Me.ElRichPanel1.Size = New System.Drawing.Size(619, 381)
        Me.ElRichPanel1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 239)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(580, 52)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 117)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(580, 52)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'btnCancel
        '
        Me.btnCancel.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCancel.BorderStyle.EdgeRadius = 7
        Me.btnCancel.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.None
        Me.btnCancel.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnCancel.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnCancel.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.btnCancel.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCancel.Location = New System.Drawing.Point(502, 318)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.btnCancel.Size = New System.Drawing.Size(113, 40)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.TextStyle.Text = "&Close"
        Me.btnCancel.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnMove
        '
        Me.btnMove.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnMove.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnMove.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnMove.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnMove.BorderStyle.EdgeRadius = 7
        Me.btnMove.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.None
        Me.btnMove.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnMove.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnMove.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.btnMove.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMove.Location = New System.Drawing.Point(15, 185)
        Me.btnMove.Name = "btnMove"
        Me.btnMove.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.btnMove.Size = New System.Drawing.Size(140, 40)
        Me.btnMove.TabIndex = 2
        Me.btnMove.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMove.TextStyle.Text = "&Move File"
        Me.btnMove.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMove.TextStyle.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.btnMove.TextStyle.TextIndent.Left = 20
        '
        'btnCopy
        '
        Me.btnCopy.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCopy.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCopy.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCopy.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnCopy.BorderStyle.EdgeRadius = 7
        Me.btnCopy.BorderStyle.SmoothingMode = Draterio.Windows.Forms.v1.Common.SmoothingModes.None
        Me.btnCopy.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Solid
        Me.btnCopy.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.btnCopy.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.btnCopy.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopy.Location = New System.Drawing.Point(15, 57)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.btnCopy.Size = New System.Drawing.Size(140, 40)
        Me.btnCopy.TabIndex = 1
        Me.btnCopy.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopy.TextStyle.Text = "C&opy File"
        Me.btnCopy.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnCopy.TextStyle.TextIndent.Left = 20
        '
        'KFormManager1
        '
        Me.KFormManager1.BackgroundImageStyle.Alpha = 100
        Me.KFormManager1.BackgroundImageStyle.ImageEffect = Draterio.Windows.Forms.v1.Common.ImageEffect.DesaturateImage
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.None
        '
        'CopyOrMove
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 399)
        Me.ControlBox = False
        Me.Controls.Add(Me.ElRichPanel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CopyOrMove"
        Me.Padding = New System.Windows.Forms.Padding(10, 9, 10, 9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.ElRichPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel1.ResumeLayout(False)
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnMove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ElRichPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents btnCancel As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnMove As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnCopy As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
End Class
