' Declares the window's controls, events and state as fields of a designer-generated partial
' class, and the same class can be continued in other declarations of MainForm. The fields are
' menu items, layout panels, text boxes, labels and child forms, plus events other code can
' subscribe to. Shared state covers the selected tree node, its IDs, a selected byte count and a
' table of node items. A Windows API copy routine is declared at the end.
Imports System.IO.Path
Imports VistaDB
Imports VistaDB.DDA
Imports VistaDB.Provider
Imports System.ComponentModel
Imports Windows7.DesktopIntegration
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Net.Mime
Imports Draterio.Windows.Forms.v1.EntryLib
Imports Draterio.Windows.Forms.v1.Common
Imports ExceptionHandlerLibrary
Imports Bytescout.Document
Imports System.Runtime.InteropServices
Imports Infralution.Licensing
Imports System.Runtime.Serialization.Formatters.Binary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these menu items' Click and other
    ''' events; assigning a new object to a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents GridTagged_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmailPropertiesAccessToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmailPropertiesAccessToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmailPropertiesAccessToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MakeThisVersionTheCurrentVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The details area is built from text boxes, each declared next to its own label and layout
    ''' panel. They cover title, file name, size, version, dates, age, owner and the two maximum
    ''' sizes.
    ''' </summary>
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElRichPanel3 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents txtDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Images241 As Image24Control.Images24
    Friend WithEvents Images721 As Images72Control.Images72
    Friend WithEvents lnkURL As System.Windows.Forms.LinkLabel
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSaveFileDetails As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents lbTags As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel4 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel14 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileSize As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel7 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel15 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel8 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel12 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel5 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel13 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtDateUploaded As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel6 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel16 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileDate As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel9 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel17 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtFileAge As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel10 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel18 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtOwner As System.Windows.Forms.TextBox
    Friend WithEvents lblOwner As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtMaxFileSize As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel12 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtMaxPDFSize As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel13 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents HeaderButton1 As Draterio.Windows.Forms.v1.Common.HeaderButton
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    Friend WithEvents ElDivider1 As Draterio.Windows.Forms.v1.EntryLib.ELDivider


    ''' <summary>
    ''' Subscribers attach with AddHandler or Handles, and the handler signature comes from
    ''' LoadCompletedEventHandler.
    ''' </summary>
    Public Event LoadCompleted As LoadCompletedEventHandler
    Private _settings As Settings
    ''' <summary>
    ''' Holds the license object for the form's lifetime and stays Nothing until something assigns
    ''' it.
    ''' </summary>
    Private _license As EncryptedLicense


#Region "SMTP Variables"
#End Region

#Region "Contact"
#End Region

#Region "Variables"
    ''' <summary>
    ''' Typed as DragEventArgs, so what it stores is the data and effect state of a drag-and-drop
    ''' operation, not ordinary parameters.
    ''' </summary>
    Private _EmailParams As DragEventArgs

#End Region

#Region "Forms"

    ''' <summary>
    ''' Because these child forms are WithEvents fields, assigning a new instance rewires this
    ''' class's Handles methods to that instance, and setting a field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents fFolderProperties As FolderProperties
    Friend WithEvents fFileProperties As FileProperties
    Friend WithEvents fFileOwnershipChange As FileOwnershipChange
    Friend WithEvents fEmailProperties As EmailProperties
    ''' <summary>
    ''' Public events like this one let outside listeners react to the form; the delegate type fixes
    ''' the arguments they receive.
    ''' </summary>
    Public Event IllegalDropOnTopLevelDropBox As IllegalDropOnTopLevelDropBoxEventHandler


#End Region

#Region "Variable Declaration"

    Private m_DelegateOpenFile As DelegateOpenFile
    ''' <summary>
    ''' Declared as Long so byte totals above the Integer limit of 2,147,483,647, about 2 GB, still
    ''' fit.
    ''' </summary>
    Private _SelectedBYTES As Long

#Region "Event Declarations"
    Public Event GridDropOnTreeViewStarted As GridDropOnTreeViewStartedEventHandler

    ''' <summary>
    ''' Until it is assigned, this table is Nothing, so any use of it needs a prior assignment.
    ''' </summary>
    Private NodeItems As DataTable
    ''' <summary>
    ''' These Integer IDs start at 0 before a node is chosen, so 0 can't tell "no selection" apart
    ''' from a real ID of 0.
    ''' </summary>
    Private _SelectedNodeParentID As Integer
    Private _SelectedNodePKID As Integer

    Private _SelectedNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode

    ''' <summary>
    ''' Typed as Object, so calls on it are late bound and only checked at run time.
    ''' </summary>
    Private _RecursiveKeys As Object

#End Region

#End Region

    ''' <summary>
    ''' Declare Auto calls the Unicode form of CopyFileEx on Unicode Windows, and the function
    ''' returns nonzero on success and zero on failure. The CopyProgressRoutine delegate passed in
    ''' must stay referenced until the copy ends; otherwise the garbage collector may collect it
    ''' while native code still calls back.
    ''' </summary>
    Private Declare Auto Function CopyFileEx Lib "kernel32.dll" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String, ByVal lpProgressRoutine As CopyProgressRoutine, ByVal lpData As Integer, ByVal lpBool As Integer, ByVal dwCopyFlags As Integer) As Integer

End Class
