''' <summary>
''' Declares an empty VersionInfo class with no members or behavior.
''' </summary>
Public Class VersionInfo

End Class
