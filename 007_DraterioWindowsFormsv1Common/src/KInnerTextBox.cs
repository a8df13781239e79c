/*
 * Text box that catches paste, copy and cut messages and offers each to ValidateText subscribers
 * before the default handling runs. For a paste or cut it passes the full text that would result;
 * for a copy it passes the selected text. A handler that sets ValidationResult to false causes the
 * message to be dropped.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Hidden from the Toolbox, so it is only created by code.
    /// </summary>
    [ToolboxItem(false)]
    public class KInnerTextBox : TextBox
    {
        /// <summary>
        /// These are the standard Windows message numbers WM_PASTE 0x0302, WM_COPY 0x0301 and
        /// WM_CUT 0x0300.
        /// </summary>
        private const int WM_PASTE = 770;
        private const int WM_COPY = 769;
        private const int WM_CUT = 768;

        public event ValidateTextEventHandler ValidateText;

        public KInnerTextBox()
            : base()
        {
        }

        protected override void WndProc(ref System.Windows.Forms.Message m)
        {

            switch (m.Msg)
            {
                case WM_PASTE:
                    string newTextOnPaste = (string)System.Windows.Forms.Clipboard.GetDataObject().GetData(System.Windows.Forms.DataFormats.StringFormat);
                    // Builds the text as it would look after the paste. With Text "abcdef",
                    // SelectionStart 2, SelectionLength 2 and "XY" on the clipboard, the result is
                    // "ab" + "XY" + "ef" = "abXYef".
                    newTextOnPaste = this.Text.Substring(0, this.SelectionStart) + newTextOnPaste + this.Text.Substring(this.SelectionStart + this.SelectionLength, this.Text.Length - (this.SelectionStart + this.SelectionLength));
                    ValidateTextEventArgs e_paste = new ValidateTextEventArgs(newTextOnPaste, true, TextBoxDataActions.Paste);

                    if (this.ValidateText != null)
                        this.ValidateText(this, e_paste);

                    // The event args start with ValidationResult true, so without subscribers the
                    // paste goes ahead. Returning early skips base.WndProc, and the paste never
                    // happens.
                    if (!e_paste.ValidationResult)
                        return;
                    break;
                case WM_COPY:
                    // For a copy only the selected text is validated, since Text itself does not
                    // change.
                    string newTextOnCopy = this.Text.Substring(this.SelectionStart, SelectionLength);
                    ValidateTextEventArgs e_copy = new ValidateTextEventArgs(newTextOnCopy, true, TextBoxDataActions.Copy);
                    if (this.ValidateText != null)
                        this.ValidateText(this, e_copy);
                    if (!e_copy.ValidationResult)
                        return;
                    break;
                case WM_CUT:
                    // Builds the text as it would look after the cut. With "abcdef", start 2 and
                    // length 2, the result is "ab" + "ef" = "abef".
                    string newTextOnCut = this.Text.Substring(0, this.SelectionStart) + this.Text.Substring(this.SelectionStart + this.SelectionLength, this.Text.Length - (this.SelectionStart + this.SelectionLength));
                    ValidateTextEventArgs e_cut = new ValidateTextEventArgs(newTextOnCut, true, TextBoxDataActions.Cut);
                    if (this.ValidateText != null)
                        this.ValidateText(this, e_cut);
                    if (!e_cut.ValidationResult)
                        return;
                    break;

            }

            // Messages that were not vetoed, and all other messages, get the default TextBox
            // handling.
            base.WndProc(ref m);
        }
    }
}
