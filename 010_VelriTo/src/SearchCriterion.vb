''' <summary>
''' The search form MainForm shows in its modal box: up to five search texts, each with its SQL
''' operator (LikeEquals: LIKE or NOT LIKE, put before '%text%'); texts 1 to 4 are joined to the
''' ones before by AndOr (AND or OR). Search copies the entries into the properties and raises
''' SearchClicked; Close raises CloseClicked.
''' </summary>
Public Class SearchCriterion
    Inherits System.Windows.Forms.Form

    Public Event SearchClicked()
    Public Event CloseClicked()

    Public Property SearchText As String = ""
    Public Property SearchText1 As String = ""
    Public Property SearchText2 As String = ""
    Public Property SearchText3 As String = ""
    Public Property SearchText4 As String = ""
    Public Property LikeEquals As String = "LIKE"
    Public Property LikeEquals1 As String = "LIKE"
    Public Property LikeEquals2 As String = "LIKE"
    Public Property LikeEquals3 As String = "LIKE"
    Public Property LikeEquals4 As String = "LIKE"
    Public Property AndOr1 As String = "AND"
    Public Property AndOr2 As String = "AND"
    Public Property AndOr3 As String = "AND"
    Public Property AndOr4 As String = "AND"

    Private ReadOnly txtSearch(4) As TextBox
    Private ReadOnly cboLikeEquals(4) As ComboBox
    Private ReadOnly cboAndOr(4) As ComboBox
    Private WithEvents btnSearch As New Button With {.Text = "Search", .Location = New Point(330, 176)}
    Private WithEvents btnClose As New Button With {.Text = "Close", .Location = New Point(415, 176)}

    Public Sub New()
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ClientSize = New System.Drawing.Size(500, 210)
        For i As Integer = 0 To 4
            Dim y As Integer = 12 + i * 32
            If i > 0 Then cboAndOr(i) = AddList(New String() {"AND", "OR"}, 10, y, 60)
            cboLikeEquals(i) = AddList(New String() {"LIKE", "NOT LIKE"}, 75, y, 90)
            txtSearch(i) = New TextBox With {.Location = New Point(170, y), .Width = 320}
            Controls.Add(txtSearch(i))
        Next
        Controls.Add(btnSearch)
        Controls.Add(btnClose)
        AcceptButton = btnSearch
    End Sub

    Private Function AddList(ByVal items As String(), ByVal x As Integer, ByVal y As Integer, ByVal width As Integer) As ComboBox
        Dim cbo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(x, y), .Width = width}
        cbo.Items.AddRange(items)
        cbo.SelectedIndex = 0
        Controls.Add(cbo)
        Return cbo
    End Function

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        SearchText = txtSearch(0).Text : LikeEquals = cboLikeEquals(0).Text
        SearchText1 = txtSearch(1).Text : LikeEquals1 = cboLikeEquals(1).Text : AndOr1 = cboAndOr(1).Text
        SearchText2 = txtSearch(2).Text : LikeEquals2 = cboLikeEquals(2).Text : AndOr2 = cboAndOr(2).Text
        SearchText3 = txtSearch(3).Text : LikeEquals3 = cboLikeEquals(3).Text : AndOr3 = cboAndOr(3).Text
        SearchText4 = txtSearch(4).Text : LikeEquals4 = cboLikeEquals(4).Text : AndOr4 = cboAndOr(4).Text
        RaiseEvent SearchClicked()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

End Class
