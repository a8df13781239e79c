' Holds the main window's form-level state and its startup sequence. The constructor builds the
' controls and then points _SelectedGrid at GridFiles. The Load handler shows the current Windows
' login, reads the license parameters, hides some tabs and menu items, and shows the check-out
' controls only for the enterprise edition when the database is not VistaDB. Once the form is
' shown, OnShown pumps pending messages and then raises LoadCompleted, so listeners run after the
' window has been drawn. The remaining fields keep selections, drag-and-drop flags and progress
' counts between event handlers.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Object
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports System.EventArgs
Imports System.Net.Mail
Imports System.Runtime.InteropServices

Imports Draterio.Windows.Forms.v1.NavigationLib
Imports Draterio.Windows.Forms.v1
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.ListLib
Imports SYSALIN.Controls
Imports Infralution.Licensing
Imports Bytescout.Document
Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' InitializeComponent must run first, because GridFiles does not exist until it has created
    ''' the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Set here: a field initializer runs before InitializeComponent creates the grid.
        _SelectedGrid = GridFiles
    End Sub

#Region "Registration"
    ''' <summary>
    ''' Holds an empty string until MainForm_Load fills it from GetLicenseParams, so any use before
    ''' Load sees an empty value. The provider, by contrast, is created when the form is
    ''' constructed.
    ''' </summary>
    Private LICENSE_PARAMETERS As String = ""
    Private _licenseProvider As _
        Infralution.Licensing.EncryptedLicenseProvider = _
        New Infralution.Licensing.EncryptedLicenseProvider
#End Region
#Region "Send Emails"
#End Region
#Region "Imports"
    Private WithEvents fImportTags As ImportTags
#End Region
#Region "Update Archive Remark Columns"
    Private WithEvents oProcessWaitForExit As clsProcessWaitForExit
#End Region
#Region "Upgrades"
    Private WithEvents fUpdates As Updates
#End Region
#Region "Drop Down Events -- Class level variables"
    Private WithEvents fCloneDB As CloneDB
    Private WithEvents fScannerForm As ScannerForm
    Private WithEvents fAbout As AboutBox1
    Private WithEvents fDatabaseNotFound As DatabaseNotFound
    Private WithEvents fSplash As SplashScreen1
    Private WithEvents fForm2 As Form2
    Private WithEvents fEncrypt As frmEncrypt
    Private WithEvents fLicenseKeyForm As LicenseKeyForm
    Private WithEvents fMessages As Messages
    Private WithEvents fTreeViewImageSelection As TreeViewImageSelection
    Private WithEvents fDialog1 As Dialog1
    Private WithEvents fMoveNodeDialog As MoveNodeDialog
    Private WithEvents fDeleteNodeDialog As DeleteNodeDialog 'Deletes a node from the database
    Private WithEvents fSearchCriterion As SearchCriterion
    Private WithEvents fRestoreFromBackup As RestoreFromBackup
    Private WithEvents fTagMainenance As TagMaintenance
    Private WithEvents fIEBrowserTabSelection As IEBrowserTabSelection

#End Region

    ''' <summary>
    ''' Reads and writes the _SelectedBYTES backing field directly, with no range check, so negative
    ''' values are accepted.
    ''' </summary>
    Public Property SelectedBYTES() As Long
        Get
            Return _SelectedBYTES
        End Get
        Set(ByVal value As Long)
            _SelectedBYTES = value
        End Set
    End Property

    Private Sub ElLabel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ElLabel3.Click

    End Sub

#Region "Load Complete"

    ''' <summary>
    ''' The base call comes first so that Shown handlers still run. DoEvents then processes queued
    ''' messages, such as painting, so the form is visible before the LoadCompleted handlers run
    ''' synchronously.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        Application.DoEvents()
        OnLoadCompleted(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Overridable so that a derived form can intercept the notification. The e argument is not
    ''' passed on, because LoadCompleted takes no parameters.
    ''' </summary>
    Protected Overridable Sub OnLoadCompleted(ByVal e As EventArgs)
        RaiseEvent LoadCompleted()
    End Sub
#End Region
#Region "Load"

    Private Sub BaseForm_Shown(sender As Object, e As System.EventArgs)
        System.Windows.Forms.Application.DoEvents()
        RaiseEvent LoadCompleted()
    End Sub


    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _traceIt Then Tracer()
        Dim sUserName As String
        Dim intBackSlash As Integer
        Dim oWindowsPrinciple As New _
        System.Security.Principal.WindowsPrincipal _
        (System.Security.Principal.WindowsIdentity.GetCurrent)

        sUserName = oWindowsPrinciple.Identity.Name
        intBackSlash = InStr(sUserName, "\")
        If intBackSlash > 0 Then
            sUserName = Mid(sUserName, intBackSlash + 1, Len(sUserName))
        End If
        lblLoginName.Text = "Current Login: " & sUserName
        LICENSE_PARAMETERS = GetLicenseParams()

        LoadDocumentViewSupportedFileTypes()
        ' These fixed indexes need ElTab1 to have at least eight pages and ElTab2 at least three,
        ' or an exception is thrown.
        ElTab1.TabPages(7).Visible = False 'Attendees
        ElTab2.TabPages(2).Visible = False 'POstL
        TrackBar1.Maximum = 100
        PropertiesToolStripMenuItem.Visible = True
        RenamelNodeToolStripMenuItem.Visible = False
        RenamelNodeToolStripMenuItem.Visible = False
        SetNodeImageToolStripMenuItem.Visible = False
        ToolStripSeparator1.Visible = False

        ' Not applies only to the comparison, so the check-out controls appear only when the
        ' edition is not VistaDB and _EnterpriseVersion is true. An enterprise install on VistaDB
        ' takes the Else branch and hides them.
        If Not (_SQLEdition = SQLDatabaseType.VistaDB) And _EnterpriseVersion Then
            GridFiles_CheckOutSelected.Visible = True
            GridFiles_UndoCheckOut.Visible = True
            txtOwner.Visible = True
            lblOwner.Visible = True

        Else
            GridFiles_CheckOutSelected.Visible = False
            GridFiles_UndoCheckOut.Visible = False
            txtOwner.Visible = False
            lblOwner.Visible = False

        End If

    End Sub
#End Region
#Region "Variables"
    ''' <summary>
    ''' Default mail settings, with the port kept as a string rather than a number.
    ''' </summary>
    Private _SMTPDomain As String = "smtp.east.cox.net"
    Private _SMTPPort As String = "25"
    Private _SMTPServer As String = "smtp.east.cox.net"
    ''' <summary>
    ''' Read from My.Settings once, when the form is constructed, so later changes to the settings
    ''' are not seen unless these fields are reassigned.
    ''' </summary>
    Private _EmailTo As String = My.Settings.EmailTo
    Private _ContactInfo As String = My.Settings.ContactInfo 'default
    Private WithEvents smtp As New SmtpClient


    Private _bLoadingBinaryInfo As Boolean = True

#End Region
#Region "MRU"
    Private arrMRU As New ArrayList
#End Region

    Private _bLoadingTagListBox As Boolean = False


    Private bCreatingFileDB As Boolean

    Private _ArchiveGridPKID As Integer = 0 'Selected PKID from the Folders grid.  Irrespective of preview

    Private _SelectedEmailAttachmentPKID As Integer = 0

#Region "Search for documents"

#Region "Shared Variables"

    Private _GridSearchPKID As Integer = 0
    Private _GridEmailSearchPKID As Integer = 0
#End Region
#End Region



#Region "Drag and Drop for GridFiles"

    ''' <summary>
    ''' Starts at None, the enum's zero value, meaning no drop is in progress.
    ''' </summary>
    Private _DropType As DropDataTypes = DropDataTypes.None
#End Region
    Public Enum DropDataTypes
        None
        EMCImage
        EMLData
        Data
        Files
        Email
        GridRow
    End Enum
#Region "Datagrid and Treeview selections"

    ''' <summary>
    ''' Starts at -1, which lies outside any valid zero-based row index, to mean that no row is
    ''' selected yet.
    ''' </summary>
    Private _SelectedRow As Integer = -1

    Private _DbFileName As String = ""

#End Region

#Region "Drag and Drop for Tree view"

    Private _bTopLevelDropBoxDropping As Boolean = False

#End Region

#Region "Dragging grid to Tree View"
    Private _bNodeWasDeleted As Boolean = False
#End Region

#Region "Progress"

    ''' <summary>
    ''' Counters for the current batch and for the folder totals, all starting at zero.
    ''' </summary>
    Private intFilesProcessed As Integer = 0
    Private intFilesToBeProcessed As Integer = 0
    Private _intTotalFilesInFolders As Integer = 0
    Private _intTotalFilesProcessed As Integer = 0
    Private _intTotalFoldersToExport As Integer = 0
    Private _intTotalFoldersProcessed As Integer = 0

#End Region
#Region "Shared Functions"

    ''' <summary>
    ''' Left unset by its declaration and assigned in the constructor once GridFiles exists.
    ''' </summary>
    Private _SelectedGrid As LLRichDataGridView
    Private _websiteversion As String = ""


#End Region

    ''' <summary>
    ''' Created along with the form, so its events are wired up before Load runs.
    ''' </summary>
    Private WithEvents myNode As _
    New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode

#Region "In Process Upload"
    Private _CancelUpload As Boolean = False
#End Region
#Region "Drag and Drop"
    Private _blnDraggingNode As Boolean = False
    Private _intNodeDraggingPKID As Integer = 0

    Private _SelectedNodeText As String = ""
    ''' <summary>
    ''' An untyped ArrayList, so each item must be cast back when it is read.
    ''' </summary>
    Private _SelectedPKIDS As New ArrayList

#End Region
    Private _GridPKID As Integer = 0
    Private _DownloadDirectory As String = ""


#Region "Folder Import Variables"

    Private sFolderNameToCreate As String = ""


#End Region
    Private _EmailGridPKID As Integer = 0
    Private _AllEmailGridPKID As Integer = 0


End Class
