<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestArea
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.ElEntryBox1 = New Draterio.Windows.Forms.v1.EntryLib.ELEntryBox
        CType(Me.ElEntryBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(83, 135)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(183, 34)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ElEntryBox1
        '
        Me.ElEntryBox1.CaptionStyle.FlashStyle.PaintType = CType(1, Draterio.Windows.Forms.v1.Common.PaintTypes)
        Me.ElEntryBox1.CaptionStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ElEntryBox1.CaptionStyle.TextStyle.Text = "ElEntryBox1"
        Me.ElEntryBox1.Location = New System.Drawing.Point(61, 245)
        Me.ElEntryBox1.Name = "ElEntryBox1"
        Me.ElEntryBox1.Size = New System.Drawing.Size(180, 28)
        Me.ElEntryBox1.TabIndex = 1
        Me.ElEntryBox1.ValidationStyle.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ElEntryBox1.Value = ""
        '
        'TestArea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 322)
        Me.Controls.Add(Me.ElEntryBox1)
        Me.Controls.Add(Me.Button1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "TestArea"
        Me.Text = "TestArea"
        CType(Me.ElEntryBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ElEntryBox1 As Draterio.Windows.Forms.v1.EntryLib.ELEntryBox
End Class
