''' <summary>
''' The search form MainForm shows in its modal box: up to five search texts, each with its SQL
''' operator (LikeEquals: LIKE or NOT LIKE, put before '%text%'); texts 1 to 4 are joined to the
''' ones before by AndOr (AND or OR). Search copies the entries into the properties and raises
''' SearchClicked; Close raises CloseClicked.
''' </summary>
Public Class SearchCriterion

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

    Private Sub SearchCriterion_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        cboLikeEquals.SelectedIndex = 0
        cboLikeEquals1.SelectedIndex = 0
        cboLikeEquals2.SelectedIndex = 0
        cboLikeEquals3.SelectedIndex = 0
        cboLikeEquals4.SelectedIndex = 0
        cboAndOr1.SelectedIndex = 0
        cboAndOr2.SelectedIndex = 0
        cboAndOr3.SelectedIndex = 0
        cboAndOr4.SelectedIndex = 0
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        SearchText = txtSearch.Text
        LikeEquals = cboLikeEquals.Text
        SearchText1 = txtSearch1.Text
        LikeEquals1 = cboLikeEquals1.Text
        AndOr1 = cboAndOr1.Text
        SearchText2 = txtSearch2.Text
        LikeEquals2 = cboLikeEquals2.Text
        AndOr2 = cboAndOr2.Text
        SearchText3 = txtSearch3.Text
        LikeEquals3 = cboLikeEquals3.Text
        AndOr3 = cboAndOr3.Text
        SearchText4 = txtSearch4.Text
        LikeEquals4 = cboLikeEquals4.Text
        AndOr4 = cboAndOr4.Text
        RaiseEvent SearchClicked()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub

End Class
