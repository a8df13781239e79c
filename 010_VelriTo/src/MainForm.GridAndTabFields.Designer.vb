Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents GridFiles As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents EmailTab As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridEmail As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents AllFilesTab As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridAllFiles As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents lblAllFilesComments As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents AllEmailTab As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridAllEmail As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents FoundFilesTab As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTab5 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents ElTabPage10 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridSearchFiles As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents ElTabPage11 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridSearchEmail As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents ElTabPage7 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbTagList As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents ElTab4 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents AllTaggedDocuments As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridTaggedFiles As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents AllTaggedEmails As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridTaggedEmails As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents ElTabPage6 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElTab3 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents tabMaxFileSize As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents rbAlwaysAdd As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents lblMaxSizeMessage As System.Windows.Forms.Label
    Friend WithEvents btnCloseMaxFileSize As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSaveMaxFileSize As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSaveExitMaxFileSize As Draterio.Windows.Forms.v1.EntryLib.ELButton

End Class
