' Stores the two license fields as XML in the local application data folder: Save writes the
' current instance and Load reads it back, or returns an empty instance when no file exists.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


Public NotInheritable Class Settings


    Public LicensedTo As String

    Public LicenseKey As String

    ''' <summary>
    ''' Enterprise is checked before Pro, so it wins if both flags are set; Save and Load must see
    ''' the same flags to use the same file.
    ''' </summary>
    Private Shared ReadOnly Property SettingsFile() As String
        Get
            Dim AppDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            If _EnterpriseVersion Then
                Return AppDataFolder & "\MDDEnterpriseCustomLicensedApp.Settings"
            ElseIf _ProVersion Then
                Return AppDataFolder & "\MDDProCustomLicensedApp.Settings"
            Else
                Return AppDataFolder & "\CustomLicensedApp.Settings"
            End If
        End Get
    End Property

    Public Sub Save()
        ' The writer creates the file or overwrites an existing one.
        Dim objXmlTextWriter As New XmlTextWriter(SettingsFile, System.Text.Encoding.UTF8)
        Dim objXmlSerializer As New XmlSerializer(GetType(Settings))

        objXmlSerializer.Serialize(objXmlTextWriter, Me)

        objXmlTextWriter.Close()
    End Sub


    Public Shared Function Load() As Settings
        Dim sFileName As String
        Dim objSettings As Settings


        sFileName = SettingsFile
        objSettings = Nothing

        If File.Exists(sFileName) Then
            Dim objXmlTextReader As New XmlTextReader(SettingsFile)
            ' With no resolver, the reader does not fetch external DTDs or entities that the file
            ' refers to.
            objXmlTextReader.XmlResolver = Nothing
            Dim objXmlSerializer As New XmlSerializer(GetType(Settings))


            objSettings = CType(objXmlSerializer.Deserialize(objXmlTextReader), Settings)
            objXmlTextReader.Close()
        Else
            ' With no saved file, both fields stay Nothing.
            objSettings = New Settings()
        End If

        Return objSettings
    End Function

End Class
