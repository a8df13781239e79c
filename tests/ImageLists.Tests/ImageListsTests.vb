Imports Xunit

Public Class ImageListsTests

    ' Each control loads its embedded ImageStream: one image per key the designer names, at the list's size.
    <Fact>
    Public Sub EachListOffersEveryDesignerKey()
        For Each list In {New Image24Control.Images24().ImageList_24, New Images72Control.Images72().ImageList_72}
            Assert.Equal(2252, list.Images.Count)
            Assert.Equal("665477-cd-box-question.png", list.Images.Keys(2251))
            Assert.Equal(list.ImageSize, list.Images(If(list.ImageSize.Width = 24, "Search24.png", "Search.png")).Size)
        Next
    End Sub

End Class
