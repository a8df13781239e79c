' Declares a designer-built Windows Forms dialog as a partial class that holds its controls, three
' public events and a few working fields. The constructor builds the controls, and Dispose
' releases them. The controls include text boxes, buttons, a combo box, checkboxes and a grid
' whose columns are an id, a user-or-group text column and three checkbox columns. Code that uses
' these control fields must run after the constructor, because WithEvents fields stay Nothing
' until they are assigned.
Imports NDde.Client
Imports Bytescout.Document
Imports VistaDB
Imports VistaDB.DDA
Imports Draterio.Windows.Forms.v1.ListLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FileProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These three events let the owning code react to this form without the form knowing who
    ''' listens. RaiseEvent with no subscribers does nothing, so raising them is harmless when no
    ''' handler is attached.
    ''' </summary>
    Public Event CloseClicked As CloseClickedEventHandler
    Public Event DataChanged As DataChangedEventHandler
    Public Event OwnershipChanged As OwnershipChangedEventHandler
    ''' <summary>
    ''' This field is declared without WithEvents, so Handles clauses cannot bind to its events. Any
    ''' handlers for it must be attached with AddHandler.
    ''' </summary>
    Friend oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to this second dialog's events. Assigning
    ''' a new instance to the field moves those bindings to the new object.
    ''' </summary>
    Friend WithEvents fFilePropertiesAddEditUser As FilePropertiesAddEditUser
    ''' <summary>
    ''' The field starts as an empty string rather than Nothing, so comparisons and concatenation on
    ''' it work before any owner has been set.
    ''' </summary>
    Dim sFileOwner As String = ""

    ''' <summary>
    ''' InitializeComponent must run before anything touches the control fields, since they are
    ''' Nothing until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if releasing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose, not on the finalizer path
            ' where disposing is False. The Nothing check covers a form with no designer
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are designer-managed controls. As WithEvents fields they can carry Handles clauses,
    ''' and replacing one rebinds those handlers to the new control.
    ''' </summary>
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents ElModalBox1 As Draterio.Windows.Forms.v1.EntryLib.ELModalBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElTab1 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents ElTabPage1 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElTabPage2 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents btnClose As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSave As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClosePermissions As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSavePermissions As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElTabPage3 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents elBoxChangeOwnership As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents cboUsers As Draterio.Windows.Forms.v1.EntryLib.ELComboBox
    Friend WithEvents btnChangeOwnership As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents chkIncludeArchiveFiles As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents groupboxPermissions As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents btnDeleteUser As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnAddUsers As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents dgvUsers As Draterio.Windows.Forms.v1.EntryLib.ELDataGridView
    Friend WithEvents ElProgress1 As Draterio.Windows.Forms.v1.EntryLib.ELProgress
    Friend WithEvents chkPublic As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElRichPanel3 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents txtDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel12 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel8 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel3 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel4 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileSize As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel5 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtDateUploaded As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel6 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileDate As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel7 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel13 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileOwnerName As TextBox
    Friend WithEvents ElLabel9 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    ''' <summary>
    ''' In these grid columns, id and User_Or_Group hold text, while each of the three checkbox
    ''' columns holds one checked state per row.
    ''' </summary>
    Friend WithEvents id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents User_Or_Group As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents canRead As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents canDelete As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents canCheckInOut As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
