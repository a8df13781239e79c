''' <summary>
''' Shows one file inside the form, in whichever of four docked viewers suits it: a scalable picture
''' box, a rich text box, a web browser or a PDF control. On Load it reads the shared FileToOpen
''' path, sorts it by upper-cased extension into a group, loads the file into that group's viewer
''' and brings the viewer to the front. Callers can instead set DocumentType, which hides every
''' viewer and shows at most the chosen one, and then supply content through WebPageURI, ImageFile
''' or FilePathName. Every viewer fills the form, so whichever is in front covers the others.
''' Closing the form raises CloseClicked for the owner.
''' </summary>
Public Class DocumentViewer


    Private oDocument As Object
    ''' <summary>
    ''' Raised from FormClosed, so owners hear about every close, not only one made by a particular
    ''' button.
    ''' </summary>
    Friend Event CloseClicked()

    ''' <summary>
    ''' Built in code rather than by the designer; New adds it to Controls, and Load, ImageFile and
    ''' SetDocumentType all use it afterwards.
    ''' </summary>
    Private oScaleableImageViewer As QAlbum.ScalablePictureBox
    Private m_fOpenedReadOnly As Boolean

    Public Event RetrieveBLOBFromDBasByteCompleted As RetrieveBLOBFromDBasByteCompletedEventHandler

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Try
            InitializeComponent()
        Catch ex As Exception
            Dim sException As String = ex.Message
        End Try

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' The picture box must exist before Load runs, because Load and SetDocumentType use it
            ' without checking for Nothing.
            oScaleableImageViewer = New QAlbum.ScalablePictureBox
            oScaleableImageViewer.BackColor = Color.White
            oScaleableImageViewer.Dock = DockStyle.Fill
            Me.Controls.Add(oScaleableImageViewer)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Sub New()")
        End Try


    End Sub
    ''' <summary>
    ''' Starts as Other, which none of LoadFile's or FilePathName's load branches handle, so nothing
    ''' is loaded through them until a type is chosen.
    ''' </summary>
    Private Property _DocumentType As MyDocType = MyDocType.Other
    Public Enum MyDocType
        RichTextFile = 0
        PDFFile = 1
        ImageFile = 2
        WebPage = 3
        OfficeDocument = 4
        Other = 100

    End Enum

    Private Sub DocumentViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PdfViewer1.Dock = DockStyle.Fill

        Try
            oScaleableImageViewer.Dock = DockStyle.Fill
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Sub DocumentViewer_Load()")
        End Try
        oScaleableImageViewer.Dock = DockStyle.Fill
        RichTextViewer.Dock = DockStyle.Fill
        RichTextViewer.Dock = DockStyle.Fill
        WebBrowser1.Dock = DockStyle.Fill
        PdfViewer1.Dock = DockStyle.Fill

        ' GetExtension keeps the leading dot, so "report.pdf" gives ".pdf". A path with no
        ' extension gives an empty string, which sets no flag, so no viewer is loaded.
        Dim sFileExt As String = IO.Path.GetExtension(FileToOpen)
        Dim isImage As Boolean = False
        ' UCase makes each test case-insensitive: "photo.Jpg" becomes ".JPG" and matches here.
        If UCase(sFileExt) = ".JPG" Then
            isImage = True
        End If
        If UCase(sFileExt) = ".JPEG" Then
            isImage = True
        End If
        If UCase(sFileExt) = ".PNG" Then
            isImage = True
        End If
        If UCase(sFileExt) = ".GIF" Then
            isImage = True
        End If
        If UCase(sFileExt) = ".BMP" Then
            isImage = True
        End If
        If UCase(sFileExt) = ".TIF" Then
            isImage = True
        End If
        If UCase(sFileExt) = ".TIFF" Then
            isImage = True
        End If
        If UCase(sFileExt) = ".cur" Then
            isImage = True
        End If
        Dim isText As Boolean = False
        If UCase(sFileExt) = ".TXT" Then
            isText = True
        End If
        If UCase(sFileExt) = ".WER" Then
            isText = True
        End If
        If UCase(sFileExt) = ".VB" Then
            isText = True
        End If
        If UCase(sFileExt) = ".SLN" Then
            isText = True
        End If
        If UCase(sFileExt) = ".RESX" Then
            isText = True
        End If
        If UCase(sFileExt) = ".XML" Then
            isText = True
        End If
        If UCase(sFileExt) = ".VBPROJ" Then
            isText = True
        End If
        If UCase(sFileExt) = ".CS" Then
            isText = True
        End If
        If UCase(sFileExt) = ".RTF" Then
            isText = True
        End If
        Dim isOfficeDocument As Boolean = False
        If UCase(sFileExt) = ".DOC" Then
            isOfficeDocument = True
        End If
        If UCase(sFileExt) = ".DOCX" Then
            isOfficeDocument = True
        End If
        If UCase(sFileExt) = ".XLS" Then
            isOfficeDocument = True
        End If
        If UCase(sFileExt) = ".XLSX" Then
            isOfficeDocument = True
        End If
        If UCase(sFileExt) = ".PPT" Then
            isOfficeDocument = True
        End If
        Dim isWebPage As Boolean = False
        If UCase(sFileExt) = ".MHT" Then
            isWebPage = True
        End If
        If UCase(sFileExt) = ".HTM" Then
            isWebPage = True
        End If
        If UCase(sFileExt) = ".HTML" Then
            isWebPage = True
        End If
        Dim isMessage As Boolean = False
        If UCase(sFileExt) = ".EML" Then
            isText = True
        End If
        If UCase(sFileExt) = ".MSG" Then
            isText = True
        End If
        Dim isPDF As Boolean = False
        If UCase(sFileExt) = ".PDF" Then
            isPDF = True
        End If

        ' Each listed extension belongs to exactly one group, so at most one of the following
        ' branches runs.
        If isImage Then
            Dim OpenedImage As System.Drawing.Bitmap = New System.Drawing.Bitmap(FileToOpen)
            oScaleableImageViewer.Picture = OpenedImage
            oScaleableImageViewer.BringToFront()
        End If

        If isText = True Then
            _DocumentType = MyDocType.RichTextFile
            ' Only ".RTF" is parsed as rich text. Other text files such as ".VB" or ".XML" load as
            ' plain text, because the RichText stream type rejects content that is not RTF.
            RichTextViewer.LoadFile(FileToOpen, If(UCase(sFileExt) = ".RTF", RichTextBoxStreamType.RichText, RichTextBoxStreamType.PlainText))
            RichTextViewer.Dock = DockStyle.Fill
            RichTextViewer.BringToFront()

        End If

        If isWebPage Then
            _DocumentType = MyDocType.WebPage
            ' The Uri constructor needs an absolute path, which it turns into a file URI. A
            ' relative FileToOpen throws here.
            WebBrowser1.Navigate(New System.Uri(FileToOpen))
            WebBrowser1.Dock = DockStyle.Fill
            WebBrowser1.BringToFront()
        End If

        If isPDF Then
            PdfViewer1.LoadFile(FileToOpen)
            ' Opens the document with the page-thumbnail pane showing.
            PdfViewer1.setPageMode("PDUseThumbs")
            PdfViewer1.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' Loads only when DocumentType is PDFFile and FilePathName has been set to a non-empty value.
    ''' The file actually loaded is the shared FileToOpen, so FilePathName only gates the call.
    ''' </summary>
    Public Sub LoadFile()
        If _FilePathName.Length > 0 Then
            Select Case _DocumentType
                Case MyDocType.PDFFile
                    PdfViewer1.LoadFile(FileToOpen)
                    PdfViewer1.setPageMode("PDUseThumbs")
                Case MyDocType.OfficeDocument
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Setting the type switches the visible viewer at once through SetDocumentType. Set it before
    ''' FilePathName, because that setter checks the type.
    ''' </summary>
    Public Property DocumentType() As DocumentViewer.MyDocType
        Get
            Return _DocumentType
        End Get
        Set(ByVal Value As DocumentViewer.MyDocType)
            _DocumentType = Value
            SetDocumentType()
        End Set
    End Property

    Private _uri As System.Uri
    ''' <summary>
    ''' Get/Set the Web Page that is displayed in a WebBrowser
    ''' </summary>
    Public Property WebPageURI() As System.Uri
        Get
            Return _uri
        End Get
        Set(ByVal Value As System.Uri)
            _uri = Value
            ' Navigation starts as soon as the value is assigned. The page appears only if
            ' DocumentType is WebPage, since SetDocumentType otherwise hides the browser.
            WebBrowser1.Navigate(_uri)
        End Set
    End Property

    Private _ImageFile As Image
    ''' <summary>
    ''' Read/Write Property that specifies the image file to be displayed
    ''' </summary>
    Public Property ImageFile() As Image
        Get
            Return _ImageFile
        End Get
        Set(ByVal Value As Image)
            _ImageFile = Value
            Try
                ' Picture-box errors are reported in a message box instead of being thrown to the
                ' caller, so the stored value stays assigned even if display fails.
                oScaleableImageViewer.Picture = _ImageFile
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Property ImageFile()")
            End Try
        End Set
    End Property

    Private _FilePathName As String
    ''' <summary>
    ''' Read/Write Property that specifies the full path and file that shall be
    ''' displayed in the viewer.
    ''' </summary>
    Public Property FilePathName() As String
        Get
            Return _FilePathName
        End Get
        Set(ByVal Value As String)
            _FilePathName = Value
            ' The file loads only when DocumentType is already RichTextFile and the path is
            ' non-empty, and it is always read as RTF. A plain-text path therefore throws here.
            If _DocumentType = MyDocType.RichTextFile And _
                        _FilePathName.Length > 0 Then
                RichTextViewer.LoadFile(_FilePathName, RichTextBoxStreamType.RichText)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Every viewer is hidden first, so at most one is visible afterwards. OfficeDocument and Other
    ''' leave all of them hidden.
    ''' </summary>
    Private Sub SetDocumentType()

        Try
            RichTextViewer.Dock = DockStyle.Fill
            WebBrowser1.Dock = DockStyle.Fill
            PdfViewer1.Dock = DockStyle.Fill


            oScaleableImageViewer.Visible = False
            RichTextViewer.Visible = False
            WebBrowser1.Visible = False
            PdfViewer1.Visible = False

            Select Case _DocumentType
                Case MyDocType.ImageFile
                    Try
                        oScaleableImageViewer.Visible = True
                        ' Only the picture box is brought to the front; the other types rely on
                        ' visibility alone.
                        oScaleableImageViewer.BringToFront()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Information, "Sub SetDocumentType()")
                    End Try
                Case MyDocType.RichTextFile
                    RichTextViewer.Visible = True
                Case MyDocType.PDFFile
                    PdfViewer1.Visible = True
                Case MyDocType.WebPage
                    WebBrowser1.Visible = True
                Case MyDocType.OfficeDocument

                Case MyDocType.Other

            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub DocumentViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub DocumentViewer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent CloseClicked()

    End Sub

    ''' <summary>
    ''' Encodes the text as UTF-16 and converts it to ASCII, where each character above 127 becomes
    ''' "?". For example, "café" becomes "caf?". Both versions are also written to the console.
    ''' </summary>
    Public Shared Function ConvertTextToASCII(ByVal sOriginalText As String) As String

        ' Convert a Unicode string to an encoded ASCII string. 

        Dim ASCIIEncdg As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim UnicodeEncdg As System.Text.Encoding = System.Text.Encoding.Unicode

        ' Convert the string into a byte array.
        Dim inputBytes As Byte() = UnicodeEncdg.GetBytes(sOriginalText)
        ' Perform the conversion from one encoding to the other.
        Dim ascii_bytes As Byte() = System.Text.Encoding.Convert( _
                    UnicodeEncdg, ASCIIEncdg, inputBytes)
        ' Convert the new byte[] into a char[].
        Dim ascii_chars(ASCIIEncdg.GetCharCount(ascii_bytes, _
                0, ascii_bytes.Length) - 1) As Char

        ASCIIEncdg.GetChars(ascii_bytes, 0, ascii_bytes.Length, _
                                      ascii_chars, 0)
        Dim ascii_string As New String(ascii_chars)

        System.Console.WriteLine("Original string: {0}", sOriginalText)
        System.Console.WriteLine("Ascii converted string: {0}", ascii_string)
        Return ascii_string

    End Function

    ''' <summary>
    ''' Delegate Event
    ''' </summary>
    Public Delegate Sub RetrieveBLOBFromDBasByteCompletedEventHandler()

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The converted string is discarded, so the only effect is the console output.
        ConvertTextToASCII(RichTextViewer.Text)
    End Sub
End Class
