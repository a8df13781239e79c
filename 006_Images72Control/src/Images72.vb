Public Class Images72

    <System.ComponentModel.Browsable(True)> _
    Public Property ImageList_72() As ImageList
        Get
            Return _ImageList_72
        End Get
        Set(ByVal _value As ImageList)
            ' Swaps only the exposed reference; ImageList72 itself stays unchanged.
            _ImageList_72 = _value
        End Set
    End Property
    Private _ImageList_72 As ImageList

    ''' <summary>
    ''' InitializeComponent must run first, or ImageList_72 would be set to Nothing.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ImageList_72 = ImageList72

    End Sub
End Class
