' Holds the field declarations for Form1's controls, which are kept apart from the form's logic in
' this partial class. Buttons and a four-column list view serve a checkable list of databases, and
' several TableLayoutPanel groups each pair labels with text boxes for server, password, database,
' user, path and size inputs. Two further form fields, for DeleteUser and Login, and a
' LoadCompleted event connect Form1 to other windows and listeners. Every control is declared
' WithEvents, so any method with a matching Handles clause is wired to it automatically.
Imports System.Data.SqlClient
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These three buttons are Friend, so other code in the same assembly can reach them, unlike
    ''' the Private list view and column headers below.
    ''' </summary>
    Friend WithEvents btnDatabasesToPurge As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnUnCheckAll As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnCheckAll As Draterio.Windows.Forms.v1.EntryLib.ELButton
    ''' <summary>
    ''' The four column headers that follow are meant for this list view; the order in which they
    ''' are added to it decides which column each one labels.
    ''' </summary>
    Private WithEvents llListView1 As Draterio.Windows.Forms.v1.ListLib.LLListView
    Private WithEvents columnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader3 As System.Windows.Forms.ColumnHeader
    Private WithEvents columnHeader4 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' A style manager component. It is declared WithEvents like the controls, although it is not a
    ''' TableLayoutPanel member.
    ''' </summary>
    Friend WithEvents KStyleManager1 As Draterio.Windows.Forms.v1.Common.KStyleManager
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtUserLoginName As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblServerName As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel4 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel5 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    ''' <summary>
    ''' The server name and password boxes recur with suffixes 2, 3 and 4 in later panels, so each
    ''' panel keeps its own independent copy of these inputs.
    ''' </summary>
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents txtSAPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtMasterDBName As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel3 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel6 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtServerName2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSAPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel7 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel8 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtDocumentDBName As System.Windows.Forms.TextBox
    Friend WithEvents txtDBAlias As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel9 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel10 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtServerName3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSAPassword3 As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel11 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel12 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel13 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtWindowsLogin As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel14 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel15 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtServerName4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSAPassword4 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextBox1 and TextBox2 have no descriptive names, so their role can only be found from the
    ''' layout or handler code that uses them.
    ''' </summary>
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel16 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel17 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElLabel18 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtDBForBackup As System.Windows.Forms.TextBox
    Friend WithEvents txtDBLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtLogLocation As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtDBSize As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel19 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents txtBackupLocation As System.Windows.Forms.TextBox
    Friend WithEvents ElLabel20 As Draterio.Windows.Forms.v1.EntryLib.ELLabel

    ''' <summary>
    ''' Because this field is WithEvents, assigning a new DeleteUser instance detaches Handles-bound
    ''' handlers from the old instance and attaches them to the new one, and assigning Nothing
    ''' detaches them.
    ''' </summary>
    Private WithEvents fDeleteUser As DeleteUser

    ''' <summary>
    ''' Listeners must match the LoadCompletedEventHandler delegate signature, and RaiseEvent does
    ''' nothing when no handler is attached.
    ''' </summary>
    Public Event LoadCompleted As LoadCompletedEventHandler

    ''' <summary>
    ''' Like fDeleteUser, this Login field rebinds its Handles-bound event handlers whenever it is
    ''' reassigned.
    ''' </summary>
    Private WithEvents fLogin As Login

End Class
