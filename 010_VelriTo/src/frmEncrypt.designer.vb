<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEncrypt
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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEncrypt))
Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
Me.bCancel = New Draterio.Windows.Forms.v1.EntryLib.ELButton
Me.bEncrypt = New Draterio.Windows.Forms.v1.EntryLib.ELButton
Me.ElProgress1 = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
Me.chkDeleteFile = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
Me.ElPanel1 = New Draterio.Windows.Forms.v1.EntryLib.ELPanel
Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
Me.tbPass = New System.Windows.Forms.TextBox
Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
Me.tbPassAgain = New System.Windows.Forms.TextBox
Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel
Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.bCancel, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.bEncrypt, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.chkDeleteFile, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.ElPanel1.SuspendLayout()
Me.TableLayoutPanel1.SuspendLayout()
Me.TableLayoutPanel2.SuspendLayout()
CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.TableLayoutPanel3.SuspendLayout()
CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
Me.TableLayoutPanel4.SuspendLayout()
CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'KFormManager1
'
Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.KFormManager1.DetectVistaGlass = False
Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.KFormManager1.MainContainer = Me
Me.KFormManager1.StyleManager = Me.KStyleManager1
Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
'
'bCancel
'
Me.bCancel.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bCancel.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bCancel.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bCancel.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bCancel.Dock = System.Windows.Forms.DockStyle.Fill
Me.bCancel.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
Me.bCancel.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
Me.bCancel.Location = New System.Drawing.Point(181, 0)
Me.bCancel.Margin = New System.Windows.Forms.Padding(0)
Me.bCancel.Name = "bCancel"
Me.bCancel.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.bCancel.Size = New System.Drawing.Size(149, 41)
Me.bCancel.StyleManager = Me.KStyleManager1
Me.bCancel.TabIndex = 15
Me.bCancel.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
Me.bCancel.TextStyle.ForeColor = System.Drawing.Color.Black
Me.bCancel.TextStyle.Text = "&Cancel"
'
'bEncrypt
'
Me.bEncrypt.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bEncrypt.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bEncrypt.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bEncrypt.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.bEncrypt.Dock = System.Windows.Forms.DockStyle.Fill
Me.bEncrypt.Enabled = False
Me.bEncrypt.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
Me.bEncrypt.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
Me.bEncrypt.Location = New System.Drawing.Point(32, 0)
Me.bEncrypt.Margin = New System.Windows.Forms.Padding(0)
Me.bEncrypt.Name = "bEncrypt"
Me.bEncrypt.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.bEncrypt.Size = New System.Drawing.Size(149, 41)
Me.bEncrypt.StyleManager = Me.KStyleManager1
Me.bEncrypt.TabIndex = 16
Me.bEncrypt.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
Me.bEncrypt.TextStyle.ForeColor = System.Drawing.Color.Black
Me.bEncrypt.TextStyle.Text = "&Encrypt"
'
'ElProgress1
'
Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElProgress1.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
Me.ElProgress1.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.TableLayoutPanel1.SetColumnSpan(Me.ElProgress1, 3)
Me.ElProgress1.Dock = System.Windows.Forms.DockStyle.Fill
Me.ElProgress1.Location = New System.Drawing.Point(0, 287)
Me.ElProgress1.Margin = New System.Windows.Forms.Padding(0)
Me.ElProgress1.Name = "ElProgress1"
Me.ElProgress1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.ElProgress1.Size = New System.Drawing.Size(697, 36)
Me.ElProgress1.StyleManager = Me.KStyleManager1
Me.ElProgress1.TabIndex = 17
'
'chkDeleteFile
'
Me.chkDeleteFile.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.chkDeleteFile.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.chkDeleteFile.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.chkDeleteFile.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.TableLayoutPanel1.SetColumnSpan(Me.chkDeleteFile, 3)
Me.chkDeleteFile.Dock = System.Windows.Forms.DockStyle.Fill
Me.chkDeleteFile.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
Me.chkDeleteFile.Location = New System.Drawing.Point(0, 323)
Me.chkDeleteFile.Margin = New System.Windows.Forms.Padding(0)
Me.chkDeleteFile.Name = "chkDeleteFile"
Me.chkDeleteFile.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.chkDeleteFile.Size = New System.Drawing.Size(697, 36)
Me.chkDeleteFile.StyleManager = Me.KStyleManager1
Me.chkDeleteFile.TabIndex = 18
Me.chkDeleteFile.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
Me.chkDeleteFile.TextStyle.ForeColor = System.Drawing.Color.Black
Me.chkDeleteFile.TextStyle.Text = "Delete Unencrypted File When Finished."
Me.chkDeleteFile.Value = False
'
'ElPanel1
'
Me.ElPanel1.Controls.Add(Me.TableLayoutPanel1)
Me.ElPanel1.Dock = System.Windows.Forms.DockStyle.Fill
Me.ElPanel1.Location = New System.Drawing.Point(0, 0)
Me.ElPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
Me.ElPanel1.Name = "ElPanel1"
Me.ElPanel1.Size = New System.Drawing.Size(697, 400)
Me.ElPanel1.StyleManager = Me.KStyleManager1
Me.ElPanel1.TabIndex = 20
'
'TableLayoutPanel1
'
Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
Me.TableLayoutPanel1.ColumnCount = 3
Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.18115!))
Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 77.81885!))
Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 329.0!))
Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 0, 1)
Me.TableLayoutPanel1.Controls.Add(Me.chkDeleteFile, 0, 5)
Me.TableLayoutPanel1.Controls.Add(Me.ElProgress1, 0, 4)
Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 2, 6)
Me.TableLayoutPanel1.Controls.Add(Me.ElLabel1, 0, 0)
Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 2)
Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 3)
Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
Me.TableLayoutPanel1.RowCount = 7
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
Me.TableLayoutPanel1.Size = New System.Drawing.Size(697, 400)
Me.TableLayoutPanel1.TabIndex = 25
'
'RichTextBox1
'
Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
Me.TableLayoutPanel1.SetColumnSpan(Me.RichTextBox1, 3)
Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
Me.RichTextBox1.Location = New System.Drawing.Point(0, 39)
Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(0)
Me.RichTextBox1.Name = "RichTextBox1"
Me.RichTextBox1.Size = New System.Drawing.Size(697, 180)
Me.RichTextBox1.TabIndex = 21
Me.RichTextBox1.Text = ""
'
'TableLayoutPanel2
'
Me.TableLayoutPanel2.ColumnCount = 3
Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 149.0!))
Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 149.0!))
Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
Me.TableLayoutPanel2.Controls.Add(Me.bCancel, 2, 0)
Me.TableLayoutPanel2.Controls.Add(Me.bEncrypt, 1, 0)
Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
Me.TableLayoutPanel2.Location = New System.Drawing.Point(367, 359)
Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
Me.TableLayoutPanel2.RowCount = 1
Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
Me.TableLayoutPanel2.Size = New System.Drawing.Size(330, 41)
Me.TableLayoutPanel2.TabIndex = 22
'
'ElLabel1
'
Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.TableLayoutPanel1.SetColumnSpan(Me.ElLabel1, 3)
Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Fill
Me.ElLabel1.ForegroundImageStyle.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
Me.ElLabel1.Name = "ElLabel1"
Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.ElLabel1.Size = New System.Drawing.Size(697, 39)
Me.ElLabel1.StyleManager = Me.KStyleManager1
Me.ElLabel1.TabIndex = 23
Me.ElLabel1.TabStop = False
Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
Me.ElLabel1.TextStyle.Text = "Document Database Encryption"
'
'TableLayoutPanel3
'
Me.TableLayoutPanel3.ColumnCount = 2
Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel3, 3)
Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.3675!))
Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.63249!))
Me.TableLayoutPanel3.Controls.Add(Me.tbPass, 1, 0)
Me.TableLayoutPanel3.Controls.Add(Me.ElLabel2, 0, 0)
Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 219)
Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
Me.TableLayoutPanel3.RowCount = 1
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.TableLayoutPanel3.Size = New System.Drawing.Size(697, 34)
Me.TableLayoutPanel3.TabIndex = 24
'
'tbPass
'
Me.tbPass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.tbPass.Dock = System.Windows.Forms.DockStyle.Fill
Me.tbPass.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.tbPass.Location = New System.Drawing.Point(211, 0)
Me.tbPass.Margin = New System.Windows.Forms.Padding(0)
Me.tbPass.Multiline = False
Me.tbPass.Name = "tbPass"
Me.tbPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
Me.tbPass.Size = New System.Drawing.Size(486, 34)
Me.tbPass.TabIndex = 0
'
'ElLabel2
'
Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
Me.ElLabel2.Location = New System.Drawing.Point(0, 0)
Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
Me.ElLabel2.Name = "ElLabel2"
Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.ElLabel2.Size = New System.Drawing.Size(211, 34)
Me.ElLabel2.StyleManager = Me.KStyleManager1
Me.ElLabel2.TabIndex = 1
Me.ElLabel2.TabStop = False
Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
Me.ElLabel2.TextStyle.Text = "Encryption Password"
'
'TableLayoutPanel4
'
Me.TableLayoutPanel4.ColumnCount = 2
Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel4, 3)
Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.21033!))
Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.78967!))
Me.TableLayoutPanel4.Controls.Add(Me.tbPassAgain, 1, 0)
Me.TableLayoutPanel4.Controls.Add(Me.ElLabel3, 0, 0)
Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 253)
Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
Me.TableLayoutPanel4.RowCount = 1
Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.TableLayoutPanel4.Size = New System.Drawing.Size(697, 34)
Me.TableLayoutPanel4.TabIndex = 25
'
'tbPassAgain
'
Me.tbPassAgain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.tbPassAgain.Dock = System.Windows.Forms.DockStyle.Fill
Me.tbPassAgain.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.tbPassAgain.Location = New System.Drawing.Point(210, 0)
Me.tbPassAgain.Margin = New System.Windows.Forms.Padding(0)
Me.tbPassAgain.Multiline = False
Me.tbPassAgain.Name = "tbPassAgain"
Me.tbPassAgain.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
Me.tbPassAgain.Size = New System.Drawing.Size(487, 34)
Me.tbPassAgain.TabIndex = 0
'
'ElLabel3
'
Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Custom1
Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
Me.ElLabel3.Location = New System.Drawing.Point(0, 0)
Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
Me.ElLabel3.Name = "ElLabel3"
Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Managed
Me.ElLabel3.Size = New System.Drawing.Size(210, 34)
Me.ElLabel3.StyleManager = Me.KStyleManager1
Me.ElLabel3.TabIndex = 1
Me.ElLabel3.TabStop = False
Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
Me.ElLabel3.TextStyle.Text = "Encryption Password"
'
'KStyleManager1
'
Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
'
'frmEncrypt
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(697, 400)
Me.ControlBox = False
Me.Controls.Add(Me.ElPanel1)
Me.DoubleBuffered = True
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
Me.Name = "frmEncrypt"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.bCancel, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.bEncrypt, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.chkDeleteFile, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).EndInit()
Me.ElPanel1.ResumeLayout(False)
Me.TableLayoutPanel1.ResumeLayout(False)
Me.TableLayoutPanel2.ResumeLayout(False)
CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
Me.TableLayoutPanel3.ResumeLayout(False)
Me.TableLayoutPanel3.PerformLayout()
CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
Me.TableLayoutPanel4.ResumeLayout(False)
Me.TableLayoutPanel4.PerformLayout()
CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents bCancel As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents bEncrypt As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElProgress1 As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents chkDeleteFile As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents ElPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELPanel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tbPass As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tbPassAgain As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel3 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
