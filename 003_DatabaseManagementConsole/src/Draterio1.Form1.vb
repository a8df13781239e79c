' Partial Form1 piece holding licensing and selection state, building the designer controls in its
' constructor and releasing its components on dispose.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports Infralution.Licensing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Loading Form"

    Private _licenseProvider As New EncryptedLicenseProvider
    Dim LICENSE_PARAMETERS As String = ""
    Dim password As String = "ENCRYPTION_KEY_PLACEHOLDER"
    Dim _SelectedUserPKID As Integer = 0
    Dim connectionstringok As Boolean = False

#End Region

    ''' <summary>
    ''' InitializeComponent creates the designer's controls, so it must run before other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally disposes the base Form even if disposing the component container throws.
        Try
            ' Managed components are released only on an explicit dispose and only when a
            ' container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
