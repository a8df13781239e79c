' Declares a Windows Forms dialog for a folder's properties, permissions, history and ownership,
' as the designer-generated half of a partial class. It exposes four events that host code can
' subscribe to, and keeps an owner ID and an owner flag as private state. Each control and
' component is held in a WithEvents field, so handlers can attach through Handles clauses. The
' constructor must run InitializeComponent before any of these fields are used, and Dispose
' releases the component container before the base form cleans up.
Imports Draterio.Windows.Forms.v1.EntryLib
Imports System.Data.SqlClient
Imports Draterio.Windows.Forms.v1.Common
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports System.Drawing.Imaging

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FolderProperties
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ''' <summary>
    ''' These events use named delegate types, so any subscriber must match those signatures;
    ''' nothing fires until code calls RaiseEvent on them.
    ''' </summary>
    Public Event CloseClicked As CloseClickedEventHandler
    Public Event DataChanged As DataChangedEventHandler
    Public Event NodeImageSelectionChanged As NodeImageSelectionChangedEventHandler
    Public Event NodeOwnershipChanged As NodeOwnershipChangedEventHandler
    ''' <summary>
    ''' An Integer field starts at 0, so the form holds an owner ID of 0 until code assigns a real
    ''' one.
    ''' </summary>
    Private _OwnerID As Integer = 0
    ''' <summary>
    ''' Starts as False, so the form treats the current user as not owning the folder until code
    ''' sets this flag.
    ''' </summary>
    Private bIsFolderOwner As Boolean = False
#End Region

    ''' <summary>
    ''' InitializeComponent has to run first, because the WithEvents fields below stay Nothing until
    ''' it creates and assigns the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form still disposes of itself even if disposing
        ' the container throws.
        Try
            ' Managed components are released only when disposing is True, which is an explicit
            ' Dispose call rather than finalization. The Nothing check covers a form whose
            ' container was never created.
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
    ''' WithEvents lets methods bind to these fields with Handles clauses. Assigning a new instance
    ''' to a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents KFormManager1 As Draterio.Windows.Forms.v1.Common.KFormManager
    Friend WithEvents ElRichPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents ElTab1 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents ElTabPage1 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTabPage2 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElRichPanel2 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents ElGroupBox1 As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents groupboxPermissions As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents groupboxPublicSetting As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents ElCheckBox1 As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents ElButton2 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSavePermissions As Draterio.Windows.Forms.v1.EntryLib.ELButton
    ''' <summary>
    ''' This grid lists users or groups, one per row, and the columns declared further down define
    ''' what each row holds.
    ''' </summary>
    Friend WithEvents dgvUsers As Draterio.Windows.Forms.v1.EntryLib.ELDataGridView
    Friend WithEvents btnDeleteUser As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnAddUsers As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElTabPage3 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents groupboxHistory As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents btnClose2 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnClose3 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSaveFormProperties As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSetImage As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ElRichPanel3 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents ElTabPage4 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents elBoxChangeOwnership As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents chkIncludeSubFolders As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents cboUsers As Draterio.Windows.Forms.v1.EntryLib.ELComboBox
    Friend WithEvents btnChangeOwnership As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElButton5 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElGroupBox2 As Draterio.Windows.Forms.v1.EntryLib.ELGroupBox
    Friend WithEvents chkFileOwnership As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents ElModalBoxAddEditUsers As Draterio.Windows.Forms.v1.EntryLib.ELModalBox
    ''' <summary>
    ''' The id text column sits beside the user or group name. Each of the five check box columns
    ''' after them holds one yes-or-no right for that row.
    ''' </summary>
    Friend WithEvents id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents User_Or_Group As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UpdateTitle As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CanExport As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ImportNewVersion As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents AddSubFolder As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents canAddFiles As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtFolderTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtNodeDescription As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtCreationDate As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel3 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtCreatedBy As System.Windows.Forms.TextBox
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
End Class
