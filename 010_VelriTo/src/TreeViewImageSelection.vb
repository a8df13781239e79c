''' <summary>
''' Shows each image of an assigned ImageList as a large icon in a list view and tracks which one
''' the user picks. Image_List must be set before the form loads, because the Load handler fills the
''' list view from it. Selecting an item stores its index, which callers read through ImageKey. The
''' buttons and a double click raise NodeImageSelectionChanged and/or CloseClicked rather than
''' applying the choice or closing the form themselves.
''' </summary>
Public Class TreeViewImageSelection
    Public Event CloseClicked()
    Public Event NodeImageSelectionChanged()

    Private oImageList As New ImageList
    ''' <summary>
    ''' Starts at 0, so ImageKey returns the first image's index when nothing was selected.
    ''' </summary>
    Private _selectedImageKey As Integer = 0


    Public Property Image_List() As Windows.Forms.ImageList
        Get
            Return oImageList
        End Get
        Set(ByVal value As Windows.Forms.ImageList)
            oImageList = value
        End Set
    End Property

    Public ReadOnly Property ImageKey() As Integer
        Get
            Return _selectedImageKey
        End Get
    End Property

    Private Sub TreeViewImageSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadImages()
    End Sub

    Private Sub LoadImages()
        If oImageList Is Nothing Then
            MsgBox("TreeViewImageList not supplied", MsgBoxStyle.Information, "Unable to assign images")
        Else
            If Not oImageList Is Nothing Then
                Me.ListView1.View = View.LargeIcon
                Me.ListView1.LargeImageList = oImageList
                Dim iImage As Integer
                ' BeginUpdate and EndUpdate stop the list view from redrawing while items are
                ' added.
                Me.ListView1.BeginUpdate()
                For iImage = 0 To oImageList.Images.Count - 1
                    ' Item text and image index are both iImage, so an item's index equals its
                    ' image's index; with three images the items are "0", "1" and "2", showing
                    ' images 0 to 2.
                    Dim oLV As ListViewItem = Me.ListView1.Items.Add(iImage.ToString, iImage)
                Next iImage
                Me.ListView1.EndUpdate()
            End If
        End If

    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent NodeImageSelectionChanged()
        RaiseEvent CloseClicked()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            ' An empty selection makes SelectedItems(0) throw; the exception is swallowed, so the
            ' previous key is kept.
            _selectedImageKey = ListView1.SelectedItems(0).Index
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Raises only CloseClicked, so listeners get no selection event.
    ''' </summary>
    Private Sub ElButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton1.Click
        RaiseEvent CloseClicked()
    End Sub

    Private Sub ElButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton2.Click
        ' The selection event is raised before CloseClicked, so listeners can read ImageKey before
        ' the close is handled.
        RaiseEvent NodeImageSelectionChanged()
        RaiseEvent CloseClicked()
    End Sub

    Private Sub btnAddImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddImages.Click
        RaiseEvent NodeImageSelectionChanged()
    End Sub

    Private Sub addImage(ByVal imageToLoad As String)
        If imageToLoad <> "" Then
            'load link path into image
            Dim newImage As Image = Image.FromFile(imageToLoad)
            ' add new image to the imagelist
            MainForm.TreeView_ImageList.Images.Add(newImage)
        End If
    End Sub

    Private Sub TreeViewImageSelection_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        Me._selectedImageKey = e.ItemIndex
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Reports the selection without raising CloseClicked.
        RaiseEvent NodeImageSelectionChanged()
    End Sub
End Class
