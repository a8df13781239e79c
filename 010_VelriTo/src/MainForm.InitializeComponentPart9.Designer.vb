Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart9()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 1
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(840, 37)
        Me.TableLayoutPanel10.TabIndex = 2
        '
        'btnSaveWhatsNew
        '
        Me.btnSaveWhatsNew.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveWhatsNew.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveWhatsNew.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveWhatsNew.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square
        Me.btnSaveWhatsNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSaveWhatsNew.Enabled = False
        Me.btnSaveWhatsNew.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveWhatsNew.Location = New System.Drawing.Point(680, 0)
        Me.btnSaveWhatsNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSaveWhatsNew.Name = "btnSaveWhatsNew"
        Me.btnSaveWhatsNew.Office2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Normal
        Me.btnSaveWhatsNew.Size = New System.Drawing.Size(160, 37)
        Me.btnSaveWhatsNew.StyleManager = Me.KStyleManager1
        Me.btnSaveWhatsNew.TabIndex = 0
        Me.btnSaveWhatsNew.TextStyle.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.btnSaveWhatsNew.TextStyle.ForeColor = System.Drawing.Color.Black
        Me.btnSaveWhatsNew.TextStyle.Text = "Save"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.68113!))
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ElPanel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.369025!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 90.63097!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1156, 718)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1275, 743)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ElListBox4)
        Me.Controls.Add(Me.ElListBox3)
        Me.Controls.Add(Me.ElListBox1)
        Me.Controls.Add(Me.ElListBox2)
        Me.Controls.Add(Me.RichTextBoxConverter)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VelriTo 2012"
        Me.TreeViewContextMenuStrip.ResumeLayout(False)
        Me.GridContextMenuStrip.ResumeLayout(False)
        Me.EmailContextMenuStrip.ResumeLayout(False)
        Me.AllFilesContextMenuStrip.ResumeLayout(False)
        Me.AllEmailContextMenuStrip.ResumeLayout(False)
        Me.ContextMenuStrip_SearchGrid.ResumeLayout(False)
        Me.FoundEmailContextMenuStrip.ResumeLayout(False)
        Me.ContextMenuStrip_gridTagged.ResumeLayout(False)
        Me.ContextMenuStrip_GridTaggedEmails.ResumeLayout(False)
        Me.ContextMenuStrip_ArchiveGrid.ResumeLayout(False)
        Me.ContextMenuStrip_Help.ResumeLayout(False)
        Me.BackupDBContextMenuStrip.ResumeLayout(False)
        Me.ContextMenuStripDBOptions.ResumeLayout(False)
        Me.ContextMenuStrip_OpenDB.ResumeLayout(False)
        CType(Me.ElListBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElListBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElListBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElListBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KFormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.KRichToolTip1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOpenDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFirefoxToMHT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnEncryptDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnIEToMHT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBackupDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCreateNewDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDocumentViewer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSaveFileDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NlAlert1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElPanel1.ResumeLayout(False)
        CType(Me.ElLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel6.ResumeLayout(False)
        CType(Me.btnExit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.NlTreeView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel7.ResumeLayout(False)
        CType(Me.ElTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab1.ResumeLayout(False)
        CType(Me.ElTabPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage1.ResumeLayout(False)
        CType(Me.GridFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmailTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EmailTab.ResumeLayout(False)
        CType(Me.GridEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllFilesTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AllFilesTab.ResumeLayout(False)
        CType(Me.GridAllFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAllFilesComments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllEmailTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AllEmailTab.ResumeLayout(False)
        CType(Me.GridAllEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FoundFilesTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FoundFilesTab.ResumeLayout(False)
        CType(Me.ElTab5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab5.ResumeLayout(False)
        CType(Me.ElTabPage10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage10.ResumeLayout(False)
        CType(Me.GridSearchFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage11.ResumeLayout(False)
        CType(Me.GridSearchEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage7.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        CType(Me.lbTagList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTab4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab4.ResumeLayout(False)
        CType(Me.AllTaggedDocuments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AllTaggedDocuments.ResumeLayout(False)
        CType(Me.GridTaggedFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllTaggedEmails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AllTaggedEmails.ResumeLayout(False)
        CType(Me.GridTaggedEmails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage6.ResumeLayout(False)
        CType(Me.ElTab3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab3.ResumeLayout(False)
        CType(Me.tabMaxFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMaxFileSize.ResumeLayout(False)
        Me.tabMaxFileSize.PerformLayout()
        CType(Me.ElLabel12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbAlwaysAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCloseMaxFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSaveMaxFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSaveExitMaxFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbWarnMaxFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbPreventMaxFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabParsingOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParsingOptions.ResumeLayout(False)
        Me.tabParsingOptions.PerformLayout()
        CType(Me.ElLabel13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarPDFSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkParsePDFs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCloseParseFailure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSaveParseFailure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSaveExitParseFailure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWarnOnParsingFailure, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage13.ResumeLayout(False)
        Me.ElTabPage13.PerformLayout()
        CType(Me.chkHideEmailTabs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElButton2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElButton3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElButton4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage3.ResumeLayout(False)
        Me.ElTabPage3.PerformLayout()
        CType(Me.ElTab2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTab2.ResumeLayout(False)
        CType(Me.ElTabPage4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage4.ResumeLayout(False)
        CType(Me.ElRichPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.ElRichPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElRichPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.TableLayoutPanel14.PerformLayout()
        CType(Me.ElLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.TableLayoutPanel15.PerformLayout()
        CType(Me.ElLabel8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.TableLayoutPanel12.PerformLayout()
        CType(Me.ElLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        CType(Me.ElLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel16.ResumeLayout(False)
        Me.TableLayoutPanel16.PerformLayout()
        CType(Me.ElLabel9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel17.ResumeLayout(False)
        Me.TableLayoutPanel17.PerformLayout()
        CType(Me.ElLabel10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel18.ResumeLayout(False)
        Me.TableLayoutPanel18.PerformLayout()
        CType(Me.lblOwner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElDivider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel8.ResumeLayout(False)
        CType(Me.lbTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        CType(Me.ElLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbNodeFileDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbNodeFolderDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Archive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Archive.ResumeLayout(False)
        CType(Me.GridArchive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbxFolders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbxFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ElTabPage12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ElTabPage12.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        CType(Me.ElLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel10.ResumeLayout(False)
        CType(Me.btnSaveWhatsNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
