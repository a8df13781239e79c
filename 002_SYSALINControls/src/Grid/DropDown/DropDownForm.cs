/*
 * A borderless form kept out of the taskbar, used as a pop-up that hides itself when the
 * application loses activation.
 */
using System;
using System.Drawing;

using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.DropDown
{
    public class DropDownForm : Form
    {
        private const Int32 WM_ACTIVATEAPP = 0x001C;

        public DropDownForm()
        {
            InitializeComponent();
        }

        protected override void WndProc(ref Message msg)
        {
            if (msg.Msg == WM_ACTIVATEAPP)
            {
                // WM_ACTIVATEAPP with a zero wParam means another application is being activated.
                // The form is hidden, not closed, and the message still reaches the base handler.
                if (msg.WParam.ToInt32() == 0)
                {
                    this.Hide();
                }
            }

            base.WndProc(ref msg);
        }

        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // DropDownForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.ClientSize = new System.Drawing.Size(294, 208);
            this.ControlBox = false;
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "DropDownForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "DropDownForm";
            this.ResumeLayout(false);

        }
    }
}
