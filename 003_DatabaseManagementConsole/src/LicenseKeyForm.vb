Public Class LicenseKeyForm
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Friend Event CloseClicked()
    Private _DaysInUse As Integer = 1

    Public Property LicensedTo() As String
        Get
            Return _licensedToText.Text
        End Get
        Set(ByVal value As String)
            _licensedToText.Text = value
        End Set
    End Property

    Public Property LicenseKey() As String
        Get
            Return txtLicense.Text
        End Get
        Set(ByVal value As String)
            txtLicense.Text = value
        End Set
    End Property

    Public Property DaysInUse() As Integer
        Get
            Return _DaysInUse
        End Get
        Set(ByVal value As Integer)
            _DaysInUse = value
            lblDaysInUse.Text = "Trial Days " + _DaysInUse.ToString() + " of 30"
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If (intDaysInUse > 30) Then
            Application.Exit()
        End If
        RaiseEvent CloseClicked()
    End Sub

    Private Sub btnAuthenticate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuthenticate.Click
        Me.Close()
        ' A key the Closing handler refused keeps the form open: only a closed form moves on.
        If Me.IsDisposed Then RaiseEvent CloseClicked()
    End Sub

End Class

Public NotInheritable Class Settings

    Public LicensedTo As String
    Public LicenseKey As String

    Public Sub Save()
        'Save clean settings... no nasty post-update merge stuff for us
        Dim xmlWriter As New System.Xml.XmlTextWriter(SettingsFile, System.Text.Encoding.UTF8)
        Dim xmlSerializer As New System.Xml.Serialization.XmlSerializer(GetType(Settings))
        xmlSerializer.Serialize(xmlWriter, Me)
        xmlWriter.Close()
    End Sub

    Public Shared Function Load() As Settings
        Dim sfile As String = SettingsFile
        Dim settings As Settings = Nothing

        If System.IO.File.Exists(sfile) Then
            'Settings file exists, safe to load
            Dim xmlReader As New System.Xml.XmlTextReader(SettingsFile)
            xmlReader.XmlResolver = Nothing
            Dim xmlDeserializer As New System.Xml.Serialization.XmlSerializer(GetType(Settings))
            settings = CType(xmlDeserializer.Deserialize(xmlReader), Settings)
            xmlReader.Close()
        Else
            settings = New Settings()
        End If

        Return settings
    End Function

    Private Shared ReadOnly Property SettingsFile() As String
        Get
            'Lets us store our settings in an easily accessible location
            Dim Path As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
            Return Path & "\MDDProCustomLicensedApp.Settings"
        End Get
    End Property

End Class
