Imports Xunit

Public Class ImageListsTests

    ' Each control loads its embedded ImageStream: one image per key the designer names, at the list's size.
    <Fact>
    Public Sub Images24OffersEveryDesignerKey()
        Dim list = New Image24Control.Images24().ImageList_24
        Assert.Equal(2252, list.Images.Count)
        Assert.Equal("665477-cd-box-question.png", list.Images.Keys(2251))
        Assert.Equal(New Size(24, 24), list.ImageSize)
        Assert.Equal(New Size(24, 24), list.Images("Search24.png").Size)
    End Sub

    <Fact>
    Public Sub Images72OffersEveryDesignerKey()
        Dim list = New Images72Control.Images72().ImageList_72
        Assert.Equal(2252, list.Images.Count)
        Assert.Equal("665477-cd-box-question.png", list.Images.Keys(2251))
        Assert.Equal(New Size(72, 72), list.ImageSize)
        Assert.Equal(New Size(72, 72), list.Images("Search.png").Size)
    End Sub

End Class
