Imports Draterio.Windows.Forms.v1.Common
Imports VistaDB.Provider


Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnOptions As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnOpenDatabase As Draterio.Windows.Forms.v1.EntryLib.ELButton

    Friend WithEvents btnExit As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ToolStripActionLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkParsePDFs As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents ElTabPage13 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElButton2 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElButton3 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElButton4 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkHideEmailTabs As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents TrackBarPDFSize As System.Windows.Forms.TrackBar
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridFiles_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeOwnershipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLoginName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridFiles_CheckOutSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridFiles_UndoCheckOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmailPropertiesAccessToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAllFiles_CheckOutSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAllFiles_UnDoCheckout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridAllFiles_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridAllFiles_ImportNewVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridAllFiles_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridSearch_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridSearch_ImportNewVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridSearch_CheckOutSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridSearch_UndoCheckOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridSearch_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridTagged_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridTagged_ImportNewVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridTagged_CheckOutSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridTagged_UndoCheckOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator

End Class
