<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchCriterion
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
        Me.cboLikeEquals = New System.Windows.Forms.ComboBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.cboAndOr1 = New System.Windows.Forms.ComboBox
        Me.cboLikeEquals1 = New System.Windows.Forms.ComboBox
        Me.txtSearch1 = New System.Windows.Forms.TextBox
        Me.cboAndOr2 = New System.Windows.Forms.ComboBox
        Me.cboLikeEquals2 = New System.Windows.Forms.ComboBox
        Me.txtSearch2 = New System.Windows.Forms.TextBox
        Me.cboAndOr3 = New System.Windows.Forms.ComboBox
        Me.cboLikeEquals3 = New System.Windows.Forms.ComboBox
        Me.txtSearch3 = New System.Windows.Forms.TextBox
        Me.cboAndOr4 = New System.Windows.Forms.ComboBox
        Me.cboLikeEquals4 = New System.Windows.Forms.ComboBox
        Me.txtSearch4 = New System.Windows.Forms.TextBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cboLikeEquals
        '
        Me.cboLikeEquals.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLikeEquals.Items.AddRange(New Object() {"LIKE", "NOT LIKE"})
        Me.cboLikeEquals.Location = New System.Drawing.Point(75, 12)
        Me.cboLikeEquals.Name = "cboLikeEquals"
        Me.cboLikeEquals.Size = New System.Drawing.Size(90, 21)
        Me.cboLikeEquals.TabIndex = 0
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(170, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(320, 20)
        Me.txtSearch.TabIndex = 1
        '
        'cboAndOr1
        '
        Me.cboAndOr1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAndOr1.Items.AddRange(New Object() {"AND", "OR"})
        Me.cboAndOr1.Location = New System.Drawing.Point(10, 44)
        Me.cboAndOr1.Name = "cboAndOr1"
        Me.cboAndOr1.Size = New System.Drawing.Size(60, 21)
        Me.cboAndOr1.TabIndex = 2
        '
        'cboLikeEquals1
        '
        Me.cboLikeEquals1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLikeEquals1.Items.AddRange(New Object() {"LIKE", "NOT LIKE"})
        Me.cboLikeEquals1.Location = New System.Drawing.Point(75, 44)
        Me.cboLikeEquals1.Name = "cboLikeEquals1"
        Me.cboLikeEquals1.Size = New System.Drawing.Size(90, 21)
        Me.cboLikeEquals1.TabIndex = 3
        '
        'txtSearch1
        '
        Me.txtSearch1.Location = New System.Drawing.Point(170, 44)
        Me.txtSearch1.Name = "txtSearch1"
        Me.txtSearch1.Size = New System.Drawing.Size(320, 20)
        Me.txtSearch1.TabIndex = 4
        '
        'cboAndOr2
        '
        Me.cboAndOr2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAndOr2.Items.AddRange(New Object() {"AND", "OR"})
        Me.cboAndOr2.Location = New System.Drawing.Point(10, 76)
        Me.cboAndOr2.Name = "cboAndOr2"
        Me.cboAndOr2.Size = New System.Drawing.Size(60, 21)
        Me.cboAndOr2.TabIndex = 5
        '
        'cboLikeEquals2
        '
        Me.cboLikeEquals2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLikeEquals2.Items.AddRange(New Object() {"LIKE", "NOT LIKE"})
        Me.cboLikeEquals2.Location = New System.Drawing.Point(75, 76)
        Me.cboLikeEquals2.Name = "cboLikeEquals2"
        Me.cboLikeEquals2.Size = New System.Drawing.Size(90, 21)
        Me.cboLikeEquals2.TabIndex = 6
        '
        'txtSearch2
        '
        Me.txtSearch2.Location = New System.Drawing.Point(170, 76)
        Me.txtSearch2.Name = "txtSearch2"
        Me.txtSearch2.Size = New System.Drawing.Size(320, 20)
        Me.txtSearch2.TabIndex = 7
        '
        'cboAndOr3
        '
        Me.cboAndOr3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAndOr3.Items.AddRange(New Object() {"AND", "OR"})
        Me.cboAndOr3.Location = New System.Drawing.Point(10, 108)
        Me.cboAndOr3.Name = "cboAndOr3"
        Me.cboAndOr3.Size = New System.Drawing.Size(60, 21)
        Me.cboAndOr3.TabIndex = 8
        '
        'cboLikeEquals3
        '
        Me.cboLikeEquals3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLikeEquals3.Items.AddRange(New Object() {"LIKE", "NOT LIKE"})
        Me.cboLikeEquals3.Location = New System.Drawing.Point(75, 108)
        Me.cboLikeEquals3.Name = "cboLikeEquals3"
        Me.cboLikeEquals3.Size = New System.Drawing.Size(90, 21)
        Me.cboLikeEquals3.TabIndex = 9
        '
        'txtSearch3
        '
        Me.txtSearch3.Location = New System.Drawing.Point(170, 108)
        Me.txtSearch3.Name = "txtSearch3"
        Me.txtSearch3.Size = New System.Drawing.Size(320, 20)
        Me.txtSearch3.TabIndex = 10
        '
        'cboAndOr4
        '
        Me.cboAndOr4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAndOr4.Items.AddRange(New Object() {"AND", "OR"})
        Me.cboAndOr4.Location = New System.Drawing.Point(10, 140)
        Me.cboAndOr4.Name = "cboAndOr4"
        Me.cboAndOr4.Size = New System.Drawing.Size(60, 21)
        Me.cboAndOr4.TabIndex = 11
        '
        'cboLikeEquals4
        '
        Me.cboLikeEquals4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLikeEquals4.Items.AddRange(New Object() {"LIKE", "NOT LIKE"})
        Me.cboLikeEquals4.Location = New System.Drawing.Point(75, 140)
        Me.cboLikeEquals4.Name = "cboLikeEquals4"
        Me.cboLikeEquals4.Size = New System.Drawing.Size(90, 21)
        Me.cboLikeEquals4.TabIndex = 12
        '
        'txtSearch4
        '
        Me.txtSearch4.Location = New System.Drawing.Point(170, 140)
        Me.txtSearch4.Name = "txtSearch4"
        Me.txtSearch4.Size = New System.Drawing.Size(320, 20)
        Me.txtSearch4.TabIndex = 13
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(330, 176)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 14
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(415, 176)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'SearchCriterion
        '
        Me.AcceptButton = Me.btnSearch
        Me.ClientSize = New System.Drawing.Size(500, 210)
        Me.Controls.Add(Me.cboLikeEquals)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.cboAndOr1)
        Me.Controls.Add(Me.cboLikeEquals1)
        Me.Controls.Add(Me.txtSearch1)
        Me.Controls.Add(Me.cboAndOr2)
        Me.Controls.Add(Me.cboLikeEquals2)
        Me.Controls.Add(Me.txtSearch2)
        Me.Controls.Add(Me.cboAndOr3)
        Me.Controls.Add(Me.cboLikeEquals3)
        Me.Controls.Add(Me.txtSearch3)
        Me.Controls.Add(Me.cboAndOr4)
        Me.Controls.Add(Me.cboLikeEquals4)
        Me.Controls.Add(Me.txtSearch4)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SearchCriterion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboLikeEquals As System.Windows.Forms.ComboBox
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents cboAndOr1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLikeEquals1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSearch1 As System.Windows.Forms.TextBox
    Friend WithEvents cboAndOr2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLikeEquals2 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSearch2 As System.Windows.Forms.TextBox
    Friend WithEvents cboAndOr3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLikeEquals3 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSearch3 As System.Windows.Forms.TextBox
    Friend WithEvents cboAndOr4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboLikeEquals4 As System.Windows.Forms.ComboBox
    Friend WithEvents txtSearch4 As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
