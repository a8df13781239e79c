<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentViewer))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.ScalablePictureBox1 = New QAlbum.ScalablePictureBox
        Me.RichTextViewer = New System.Windows.Forms.RichTextBox
        Me.PdfViewer1 = New AxAcroPDFLib.AxAcroPDF
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        CType(Me.PdfViewer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 12)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(250, 250)
        Me.WebBrowser1.TabIndex = 0
        '
        'ScalablePictureBox1
        '
        Me.ScalablePictureBox1.Location = New System.Drawing.Point(12, 282)
        Me.ScalablePictureBox1.Name = "ScalablePictureBox1"
        Me.ScalablePictureBox1.Size = New System.Drawing.Size(283, 255)
        Me.ScalablePictureBox1.TabIndex = 1
        '
        'RichTextViewer
        '
        Me.RichTextViewer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextViewer.Location = New System.Drawing.Point(268, 12)
        Me.RichTextViewer.Name = "RichTextViewer"
        Me.RichTextViewer.Size = New System.Drawing.Size(343, 250)
        Me.RichTextViewer.TabIndex = 2
        Me.RichTextViewer.Text = ""
        '
        'PdfViewer1
        '
        Me.PdfViewer1.Enabled = True
        Me.PdfViewer1.Location = New System.Drawing.Point(312, 282)
        Me.PdfViewer1.Name = "PdfViewer1"
        Me.PdfViewer1.OcxState = CType(resources.GetObject("PdfViewer1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.PdfViewer1.Size = New System.Drawing.Size(286, 255)
        Me.PdfViewer1.TabIndex = 11
        '
        'KFormManager1
        '
        Me.KFormManager1.BackgroundImageStyle.Alpha = 100
        Me.KFormManager1.BackgroundImageStyle.ImageEffect = CType(1, Draterio.Windows.Forms.v1.Common.ImageEffect)
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.ToolStripOffice2007Scheme = CType(0, Draterio.Windows.Forms.v1.Common.Office2007Schemes)
        '
        'DocumentViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(625, 575)
        Me.Controls.Add(Me.PdfViewer1)
        Me.Controls.Add(Me.RichTextViewer)
        Me.Controls.Add(Me.ScalablePictureBox1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DocumentViewer"
        Me.Text = "Document Viewer"
        CType(Me.PdfViewer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents ScalablePictureBox1 As QAlbum.ScalablePictureBox
    Friend WithEvents RichTextViewer As System.Windows.Forms.RichTextBox
    Friend WithEvents PdfViewer1 As AxAcroPDFLib.AxAcroPDF
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager

End Class
