<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WordAndPhraseParser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WordAndPhraseParser))
        Me.CountAllWordsButton = New System.Windows.Forms.Button
        Me.SourceRichTextBox = New System.Windows.Forms.RichTextBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.SpecificTermsRichTextBox = New System.Windows.Forms.RichTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CountSpecificTermsButton = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.KFormManager1 = New Draterio.Windows.Forms.v1.Common.KFormManager(Me.components)
        Me.ElProgress1 = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
        Me.ElProgress2 = New Draterio.Windows.Forms.v1.EntryLib.ELProgress
        Me.btnAddToExclusionList = New Draterio.Windows.Forms.v1.EntryLib.ELButton
        Me.KStyleManager1 = New Draterio.Windows.Forms.v1.Common.KStyleManager(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ElProgress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnAddToExclusionList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CountAllWordsButton
        '
        Me.CountAllWordsButton.Location = New System.Drawing.Point(14, 300)
        Me.CountAllWordsButton.Name = "CountAllWordsButton"
        Me.CountAllWordsButton.Size = New System.Drawing.Size(149, 27)
        Me.CountAllWordsButton.TabIndex = 0
        Me.CountAllWordsButton.Text = "Count All Words Button"
        Me.CountAllWordsButton.UseVisualStyleBackColor = True
        '
        'SourceRichTextBox
        '
        Me.SourceRichTextBox.Location = New System.Drawing.Point(14, 43)
        Me.SourceRichTextBox.Name = "SourceRichTextBox"
        Me.SourceRichTextBox.Size = New System.Drawing.Size(603, 119)
        Me.SourceRichTextBox.TabIndex = 1
        Me.SourceRichTextBox.Text = resources.GetString("SourceRichTextBox.Text")
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(14, 346)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(606, 337)
        Me.DataGridView1.TabIndex = 2
        '
        'SpecificTermsRichTextBox
        '
        Me.SpecificTermsRichTextBox.Location = New System.Drawing.Point(14, 216)
        Me.SpecificTermsRichTextBox.Name = "SpecificTermsRichTextBox"
        Me.SpecificTermsRichTextBox.Size = New System.Drawing.Size(603, 60)
        Me.SpecificTermsRichTextBox.TabIndex = 3
        Me.SpecificTermsRichTextBox.Text = "example, white spaces,words or terms"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(160, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(493, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Place source text in this RichTextBox e.g. copy a web page and paste it here."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(209, 182)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(384, 34)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Add a comma delimited list ofspecific terms to be counted to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the RichTextBox " & _
            "below."
        '
        'CountSpecificTermsButton
        '
        Me.CountSpecificTermsButton.Location = New System.Drawing.Point(472, 300)
        Me.CountSpecificTermsButton.Name = "CountSpecificTermsButton"
        Me.CountSpecificTermsButton.Size = New System.Drawing.Size(148, 27)
        Me.CountSpecificTermsButton.TabIndex = 6
        Me.CountSpecificTermsButton.Text = "Count Specific Terms"
        Me.CountSpecificTermsButton.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(148, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "SourceRichTextBox"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(11, 182)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(199, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "SpecificTermsRichTextBox"
        '
        'KFormManager1
        '
        Me.KFormManager1.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.KFormManager1.DetectVistaGlass = False
        Me.KFormManager1.FormOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.KFormManager1.MainContainer = Me
        Me.KFormManager1.StyleManager = Me.KStyleManager1
        Me.KFormManager1.ToolStripOffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        '
        'ElProgress1
        '
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress1.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress1.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.ElProgress1.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ElProgress1.Location = New System.Drawing.Point(18, 690)
        Me.ElProgress1.Name = "ElProgress1"
        Me.ElProgress1.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.ElProgress1.Size = New System.Drawing.Size(602, 27)
        Me.ElProgress1.StyleManager = Me.KStyleManager1
        Me.ElProgress1.TabIndex = 9
        '
        'ElProgress2
        '
        Me.ElProgress2.BarStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress2.BarStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress2.BarStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress2.BarStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.ElProgress2.BarStyle.TextStyle.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.ElProgress2.BarStyle.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ElProgress2.Location = New System.Drawing.Point(18, 723)
        Me.ElProgress2.Name = "ElProgress2"
        Me.ElProgress2.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.ElProgress2.Size = New System.Drawing.Size(602, 27)
        Me.ElProgress2.StyleManager = Me.KStyleManager1
        Me.ElProgress2.TabIndex = 10
        '
        'btnAddToExclusionList
        '
        Me.btnAddToExclusionList.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnAddToExclusionList.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnAddToExclusionList.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnAddToExclusionList.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None
        Me.btnAddToExclusionList.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddToExclusionList.Location = New System.Drawing.Point(170, 300)
        Me.btnAddToExclusionList.Name = "btnAddToExclusionList"
        Me.btnAddToExclusionList.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Default
        Me.btnAddToExclusionList.Size = New System.Drawing.Size(282, 27)
        Me.btnAddToExclusionList.StyleManager = Me.KStyleManager1
        Me.btnAddToExclusionList.TabIndex = 11
        Me.btnAddToExclusionList.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnAddToExclusionList.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnAddToExclusionList.TextStyle.Text = "Add Parsed Words To Database"
        '
        'KStyleManager1
        '
        Me.KStyleManager1.StyleXml = resources.GetString("KStyleManager1.StyleXml")
        '
        'WordAndPhraseParser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(666, 675)
        Me.Controls.Add(Me.btnAddToExclusionList)
        Me.Controls.Add(Me.ElProgress2)
        Me.Controls.Add(Me.ElProgress1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CountSpecificTermsButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SpecificTermsRichTextBox)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.SourceRichTextBox)
        Me.Controls.Add(Me.CountAllWordsButton)
        Me.DoubleBuffered = True
        Me.Name = "WordAndPhraseParser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Occurrences Of Words & Phrases"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElProgress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElProgress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnAddToExclusionList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CountAllWordsButton As System.Windows.Forms.Button
    Friend WithEvents SourceRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents SpecificTermsRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CountSpecificTermsButton As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents ElProgress1 As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents ElProgress2 As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents btnAddToExclusionList As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager

End Class
