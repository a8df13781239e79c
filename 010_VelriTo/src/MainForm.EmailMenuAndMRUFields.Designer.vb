Partial Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    Friend WithEvents GridAllEmail_OpenSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllEmailExtractSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AllEmailDeleteSelectedFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoundEmailContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GridEmailSearch_OpenSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridEmailSearchExtractSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FoundEmailDeleteSelectedItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersionInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureWebpageAsMHTFromGoogleChromeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParseForOccurrenceOfWordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CompactDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurgeDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OnlineHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridFiles_ImportNewVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportNewVersionsForThisFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip_OpenDB As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MRUItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRUItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents NlTreeView1 As Draterio.Windows.Forms.v1.NavigationLib.NLTreeView
    Friend WithEvents ElLabel1 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElTab1 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents ElTabPage1 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
#End Region

End Class
