Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbWarnMaxFileSize As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents rbPreventMaxFileSize As Draterio.Windows.Forms.v1.EntryLib.ELRadioButton
    Friend WithEvents tabParsingOptions As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCloseParseFailure As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSaveParseFailure As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSaveExitParseFailure As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents chkWarnOnParsingFailure As Draterio.Windows.Forms.v1.EntryLib.ELCheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ElTabPage3 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ElTab2 As Draterio.Windows.Forms.v1.EntryLib.ELTab
    Friend WithEvents ElTabPage4 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents ElRichPanel2 As Draterio.Windows.Forms.v1.EntryLib.ELRichPanel
    Friend WithEvents lbNodeFileDownload As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents lbNodeFolderDownload As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents Archive As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents GridArchive As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView
    Friend WithEvents lbxFolders As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents lbxFiles As Draterio.Windows.Forms.v1.EntryLib.ELListBox
    Friend WithEvents ElTabPage12 As Draterio.Windows.Forms.v1.EntryLib.ELTabPage
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ElLabel2 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents rtbWhatsChanged As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSaveWhatsNew As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents ElPanel1 As Draterio.Windows.Forms.v1.EntryLib.ELPanel
    Friend WithEvents ElLabel3 As Draterio.Windows.Forms.v1.EntryLib.ELLabel
    Friend WithEvents ElButton1 As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnSearch As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnDocumentViewer As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnScan As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCreateNewDB As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnBackupDB As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnIEToMHT As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnEncryptDB As Draterio.Windows.Forms.v1.EntryLib.ELButton
    Friend WithEvents btnFirefoxToMHT As Draterio.Windows.Forms.v1.EntryLib.ELButton
End Class
