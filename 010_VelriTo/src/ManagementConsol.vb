''' <summary>
''' Sets up a form that caps its window size on load and shows the current version on a tile. Each
''' database tile click stores a fixed file path in the shared variable and the settings, then opens
''' a new MainForm.
''' </summary>
Public Class ManagementConsol

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.MaximumSize = New System.Drawing.Size(650, 475)
        tileXL.Title = "Current Version: " & _gVersion.ToString
    End Sub

    Private Sub Tab1DB1_Click(sender As System.Object, e As System.EventArgs) Handles Tab1DB1.Click
        ' The path is assigned before MainForm is created, so it is already in place when that
        ' form starts.
        _gCN = "D:\Databases2012\Presidents.vdb4"
        My.Settings.ConnectionString = _gCN
        Dim main As New MainForm
        main.Show()

    End Sub

    Private Sub Tab1DB9_Click(sender As System.Object, e As System.EventArgs) Handles Tab1DB9.Click
        _gCN = "D:\Databases2012\MDD2012.vdb4"
        My.Settings.ConnectionString = _gCN
        Dim main As New MainForm
        main.Show()
    End Sub

End Class
