namespace Draterio.Windows.Forms.v1.Common.Design
{
    partial class FrmStyleManager
    {
        /// <summary> 
        /// Eðer gerekliyse, Designer deðiþkeni. 
        /// </summary> 
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Üsten yüklenen (overridden) Dispose metodu.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }

        #region Designer generated code

        /// <summary> 
        /// Desginer Destek Deðiþkenlerinin Initialize edilmesi. 
        /// Burayý code editor üzerinden deðiþtirmeyin. 
        /// </summary> 
        private void InitializeComponent()
        {
            KRichToolTipItem krichtooltipitem1 = new KRichToolTipItem();
            KRichToolTipItem krichtooltipitem2 = new KRichToolTipItem();
            KRichToolTipItem krichtooltipitem3 = new KRichToolTipItem();
            KRichToolTipItem krichtooltipitem4 = new KRichToolTipItem();
            this.LblTypes = new System.Windows.Forms.Label();
            this.CboTypes = new System.Windows.Forms.ComboBox();
            this.BtnOpenStyle = new System.Windows.Forms.Button();
            this.BtnSaveStyle = new System.Windows.Forms.Button();
            this.BtnResetStyle = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.KFManager)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.KRToolTip)).BeginInit();
            this.kSimplePanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // LblClasses
            // 
            this.LblClasses.Location = new System.Drawing.Point(6, 75);
            // 
            // TrvClasses
            // 
            this.TrvClasses.LineColor = System.Drawing.Color.Black;
            this.TrvClasses.Location = new System.Drawing.Point(8, 97);
            this.TrvClasses.Size = new System.Drawing.Size(193, 186);
            // 
            // BtnPaste
            // 
            this.BtnPaste.Location = new System.Drawing.Point(81, 289);
            krichtooltipitem1.MiddleText = "Paste Class Style";
            this.KRToolTip.SetRichToolTip(this.BtnPaste, krichtooltipitem1);
            // 
            // BtnCopy
            // 
            this.BtnCopy.Location = new System.Drawing.Point(57, 289);
            krichtooltipitem2.MiddleText = "Copy Class Style";
            this.KRToolTip.SetRichToolTip(this.BtnCopy, krichtooltipitem2);
            // 
            // BtnSave
            // 
            this.BtnSave.Location = new System.Drawing.Point(33, 289);
            krichtooltipitem3.MiddleText = "Save Style File";
            this.KRToolTip.SetRichToolTip(this.BtnSave, krichtooltipitem3);
            // 
            // BtnOpen
            // 
            this.BtnOpen.Location = new System.Drawing.Point(9, 289);
            krichtooltipitem4.MiddleText = "Open Style File";
            this.KRToolTip.SetRichToolTip(this.BtnOpen, krichtooltipitem4);
            // 
            // BtnCancel
            // 
            this.BtnCancel.Location = new System.Drawing.Point(373, 346);
            // 
            // BtnOk
            // 
            this.BtnOk.Location = new System.Drawing.Point(292, 346);
            // 
            // PGrid
            // 
            this.PGrid.Size = new System.Drawing.Size(199, 263);
            // 
            // kSimplePanel1
            // 
            this.kSimplePanel1.Controls.Add(this.CboTypes);
            this.kSimplePanel1.Controls.Add(this.LblTypes);
            this.kSimplePanel1.Size = new System.Drawing.Size(436, 328);
            this.kSimplePanel1.Controls.SetChildIndex(this.LblTypes, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.LblClasses, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.CboTypes, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.TrvClasses, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.BtnSave, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.BtnOpen, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.BtnCopy, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.label1, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.BtnPaste, 0);
            this.kSimplePanel1.Controls.SetChildIndex(this.PGrid, 0);
            // 
            // LblTypes
            // 
            this.LblTypes.AutoSize = true;
            this.LblTypes.BackColor = System.Drawing.Color.Transparent;
            this.LblTypes.ForeColor = System.Drawing.Color.Navy;
            this.LblTypes.Location = new System.Drawing.Point(3, 35);
            this.LblTypes.Name = "LblTypes";
            this.LblTypes.Size = new System.Drawing.Size(42, 13);
            this.LblTypes.TabIndex = 9;
            this.LblTypes.Text = "Types :";
            // 
            // CboTypes
            // 
            this.CboTypes.DropDownHeight = 150;
            this.CboTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CboTypes.DropDownWidth = 300;
            this.CboTypes.FormattingEnabled = true;
            this.CboTypes.IntegralHeight = false;
            this.CboTypes.Location = new System.Drawing.Point(6, 51);
            this.CboTypes.Name = "CboTypes";
            this.CboTypes.Size = new System.Drawing.Size(193, 21);
            this.CboTypes.TabIndex = 10;
            this.CboTypes.SelectedIndexChanged += new System.EventHandler(this.CboTypes_SelectedIndexChanged);
            // 
            // BtnOpenStyle
            // 
            this.BtnOpenStyle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOpenStyle.Image = global::Draterio.Windows.Forms.v1.Common.Properties.Resources.Open16;
            this.BtnOpenStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.BtnOpenStyle.Location = new System.Drawing.Point(19, 346);
            this.BtnOpenStyle.Name = "BtnOpenStyle";
            this.BtnOpenStyle.Size = new System.Drawing.Size(58, 23);
            this.BtnOpenStyle.TabIndex = 11;
            this.BtnOpenStyle.Text = "Open";
            this.BtnOpenStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.BtnOpenStyle.UseVisualStyleBackColor = true;
            this.BtnOpenStyle.Click += new System.EventHandler(this.BtnOpenStyle_Click);
            // 
            // BtnSaveStyle
            // 
            this.BtnSaveStyle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnSaveStyle.Image = global::Draterio.Windows.Forms.v1.Common.Properties.Resources.Save16;
            this.BtnSaveStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.BtnSaveStyle.Location = new System.Drawing.Point(87, 346);
            this.BtnSaveStyle.Name = "BtnSaveStyle";
            this.BtnSaveStyle.Size = new System.Drawing.Size(58, 23);
            this.BtnSaveStyle.TabIndex = 12;
            this.BtnSaveStyle.Text = "Save";
            this.BtnSaveStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.BtnSaveStyle.UseVisualStyleBackColor = true;
            this.BtnSaveStyle.Click += new System.EventHandler(this.BtnSaveStyle_Click);
            // 
            // BtnResetStyle
            // 
            this.BtnResetStyle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnResetStyle.Image = global::Draterio.Windows.Forms.v1.Common.Properties.Resources.Reset16;
            this.BtnResetStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.BtnResetStyle.Location = new System.Drawing.Point(155, 346);
            this.BtnResetStyle.Name = "BtnResetStyle";
            this.BtnResetStyle.Size = new System.Drawing.Size(58, 23);
            this.BtnResetStyle.TabIndex = 13;
            this.BtnResetStyle.Text = "Reset";
            this.BtnResetStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.BtnResetStyle.UseVisualStyleBackColor = true;
            this.BtnResetStyle.Click += new System.EventHandler(this.BtnResetStyle_Click);
            // 
            // FrmStyleManager
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(587, 376);
            this.Controls.Add(this.BtnResetStyle);
            this.Controls.Add(this.BtnOpenStyle);
            this.Controls.Add(this.BtnSaveStyle);
            this.Location = new System.Drawing.Point(0, 0);
            this.MinimumSize = new System.Drawing.Size(603, 412);
            this.Name = "FrmStyleManager";
            this.Text = "Style Manager - Edit Style";
            this.Controls.SetChildIndex(this.BtnSaveStyle, 0);
            this.Controls.SetChildIndex(this.BtnOk, 0);
            this.Controls.SetChildIndex(this.BtnOpenStyle, 0);
            this.Controls.SetChildIndex(this.BtnCancel, 0);
            this.Controls.SetChildIndex(this.BtnResetStyle, 0);
            this.Controls.SetChildIndex(this.kSimplePanel1, 0);
            ((System.ComponentModel.ISupportInitialize)(this.KFManager)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.KRToolTip)).EndInit();
            this.kSimplePanel1.ResumeLayout(false);
            this.kSimplePanel1.PerformLayout();
            this.ResumeLayout(false);

        }
        private System.Windows.Forms.Label LblTypes;
        private System.Windows.Forms.ComboBox CboTypes;
        private System.Windows.Forms.Button BtnOpenStyle;
        private System.Windows.Forms.Button BtnSaveStyle;
        private System.Windows.Forms.Button BtnResetStyle;

        #endregion
    }
}
