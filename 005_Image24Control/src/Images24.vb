Imports System.ComponentModel
Public Class Images24

    Private _ImageList_24 As ImageList

    <Browsable(True)> _
    Public Property ImageList_24() As ImageList
        Get
            Return _ImageList_24
        End Get
        Set(value As ImageList)
            _ImageList_24 = value
        End Set
    End Property

    ''' <summary>
    ''' ImageList_24 is seeded from ImageList24 only after InitializeComponent creates that list.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ImageList_24 = ImageList24
        
    End Sub
End Class
