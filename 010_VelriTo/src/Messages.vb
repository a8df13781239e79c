''' <summary>
''' Shows a titled message: each property setter stores its value and copies it straight into the
''' matching label, text box or OK button, so the display changes at once. Clicking OK only raises
''' CloseClicked, and whoever listens must do the closing.
''' </summary>
Public Class Messages

    Friend Event CloseClicked()

    Private _Title As String
    Friend Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
            lblTitle.Text = _Title
        End Set
    End Property
    Private _Message As String
    Friend Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
            RichTextBox1.Text = _Message
        End Set
    End Property
    ''' <summary>
    ''' Starts as True without touching btnOK, so the button keeps its own initial visibility until
    ''' this property is set.
    ''' </summary>
    Private _CloseButtonVisible As Boolean = True
    Friend Property CloseButtonVisible() As Boolean
        Get
            Return _CloseButtonVisible
        End Get
        Set(ByVal value As Boolean)
            _CloseButtonVisible = value
            btnOK.Visible = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RaiseEvent CloseClicked()
    End Sub
End Class
