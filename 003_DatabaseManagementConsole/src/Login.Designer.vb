<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Login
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Login))
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        Me.chkRememberSettings = New Draterio.Windows.Forms.v1.EntryLib.ELCheckBox()
        Me.btnLogin = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.ElLabel1 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.btnClose = New Draterio.Windows.Forms.v1.EntryLib.ELButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.ElLabel2 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.ElLabel3 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.ElLabel4 = New Draterio.Windows.Forms.v1.EntryLib.ELLabel()
        Me.txtSAPassword = New System.Windows.Forms.TextBox()
        Me.txtMasterDBName = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRememberSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLogin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'chkRememberSettings
        '
        Me.chkRememberSettings.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkRememberSettings.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkRememberSettings.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkRememberSettings.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.chkRememberSettings.Location = New System.Drawing.Point(331, 151)
        Me.chkRememberSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.chkRememberSettings.Name = "chkRememberSettings"
        Me.chkRememberSettings.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.chkRememberSettings.Size = New System.Drawing.Size(378, 28)
        Me.chkRememberSettings.StyleManager = Me.KStyleManager1
        Me.chkRememberSettings.TabIndex = 10
        Me.chkRememberSettings.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.chkRememberSettings.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.chkRememberSettings.TextStyle.Text = "Remember Login Parameters"
        Me.chkRememberSettings.Value = False
        '
        'btnLogin
        '
        Me.btnLogin.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnLogin.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnLogin.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnLogin.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnLogin.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLogin.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLogin.Location = New System.Drawing.Point(58, 0)
        Me.btnLogin.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnLogin.Size = New System.Drawing.Size(160, 38)
        Me.btnLogin.StyleManager = Me.KStyleManager1
        Me.btnLogin.TabIndex = 8
        Me.btnLogin.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnLogin.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnLogin.TextStyle.Text = "&Login"
        '
        'ElLabel1
        '
        Me.ElLabel1.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ElLabel1.Location = New System.Drawing.Point(0, 0)
        Me.ElLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel1.Name = "ElLabel1"
        Me.ElLabel1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElLabel1.Size = New System.Drawing.Size(709, 28)
        Me.ElLabel1.StyleManager = Me.KStyleManager1
        Me.ElLabel1.TabIndex = 11
        Me.ElLabel1.TabStop = False
        Me.ElLabel1.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel1.TextStyle.Text = "Database Management Console Login"
        '
        'btnClose
        '
        Me.btnClose.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(218, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.btnClose.Size = New System.Drawing.Size(160, 38)
        Me.btnClose.StyleManager = Me.KStyleManager1
        Me.btnClose.TabIndex = 12
        Me.btnClose.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnClose.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnClose.TextStyle.Text = "&Close"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.6951!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.3049!))
        Me.TableLayoutPanel1.Controls.Add(Me.txtServerName, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ElLabel4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSAPassword, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtMasterDBName, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkRememberSettings, 1, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 28)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(709, 217)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'txtServerName
        '
        Me.txtServerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtServerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtServerName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServerName.Location = New System.Drawing.Point(331, 49)
        Me.txtServerName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtServerName.Multiline = True
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(378, 34)
        Me.txtServerName.TabIndex = 0
        '
        'ElLabel2
        '
        Me.ElLabel2.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel2.Location = New System.Drawing.Point(0, 49)
        Me.ElLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel2.Name = "ElLabel2"
        Me.ElLabel2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElLabel2.Size = New System.Drawing.Size(331, 34)
        Me.ElLabel2.StyleManager = Me.KStyleManager1
        Me.ElLabel2.TabIndex = 1
        Me.ElLabel2.TabStop = False
        Me.ElLabel2.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel2.TextStyle.Text = "Server Name"
        '
        'ElLabel3
        '
        Me.ElLabel3.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel3.Location = New System.Drawing.Point(0, 83)
        Me.ElLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel3.Name = "ElLabel3"
        Me.ElLabel3.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElLabel3.Size = New System.Drawing.Size(331, 34)
        Me.ElLabel3.StyleManager = Me.KStyleManager1
        Me.ElLabel3.TabIndex = 2
        Me.ElLabel3.TabStop = False
        Me.ElLabel3.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel3.TextStyle.Text = "sa Password"
        '
        'ElLabel4
        '
        Me.ElLabel4.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel4.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel4.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel4.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElLabel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElLabel4.Location = New System.Drawing.Point(0, 117)
        Me.ElLabel4.Margin = New System.Windows.Forms.Padding(0)
        Me.ElLabel4.Name = "ElLabel4"
        Me.ElLabel4.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Custom
        Me.ElLabel4.Size = New System.Drawing.Size(331, 34)
        Me.ElLabel4.StyleManager = Me.KStyleManager1
        Me.ElLabel4.TabIndex = 3
        Me.ElLabel4.TabStop = False
        Me.ElLabel4.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.ElLabel4.TextStyle.Text = "Connections Database Name"
        '
        'txtSAPassword
        '
        Me.txtSAPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSAPassword.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSAPassword.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPassword.Location = New System.Drawing.Point(331, 83)
        Me.txtSAPassword.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSAPassword.Multiline = False
        Me.txtSAPassword.Name = "txtSAPassword"
        Me.txtSAPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSAPassword.Size = New System.Drawing.Size(378, 34)
        Me.txtSAPassword.TabIndex = 4
        '
        'txtMasterDBName
        '
        Me.txtMasterDBName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMasterDBName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMasterDBName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMasterDBName.Location = New System.Drawing.Point(331, 117)
        Me.txtMasterDBName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMasterDBName.Multiline = True
        Me.txtMasterDBName.Name = "txtMasterDBName"
        Me.txtMasterDBName.ReadOnly = True
        Me.txtMasterDBName.Size = New System.Drawing.Size(378, 34)
        Me.txtMasterDBName.TabIndex = 5
        Me.txtMasterDBName.Text = "MDDConnections"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnClose, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLogin, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(331, 179)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(378, 38)
        Me.TableLayoutPanel2.TabIndex = 11
        '
        'Login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 245)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ElLabel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Login"
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRememberSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLogin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents chkRememberSettings As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents btnLogin As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel3 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel4 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtSAPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtMasterDBName As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
