/*
 * A small fixed-size dialog offers twelve predefined style names in a drop-down list and closes
 * with OK or Cancel through the DialogResult set on each button. The combo box is public so the
 * code that shows the dialog can read the choice after it closes.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// Lets the designer pick one of the predefined styles; the designers map the selected index
    /// onto the style resources, so the order of the list is fixed.
    /// </summary>
    public class FrmPredefinedStylePicker : Form
    {
        /// <summary>
        /// The entries are added in a fixed order, so SelectedIndex identifies the chosen style.
        /// Index 0 is "Office2007 ModernBlue" and 11 is "LiveGreen".
        /// </summary>
        public ComboBox CboPredefinedStyles = new ComboBox();

        public FrmPredefinedStylePicker()
        {
            Button BtnOk = new Button();
            Button BtnCancel = new Button();
            // DropDownList blocks typed text, so the user can only pick one of the listed entries.
            this.CboPredefinedStyles.DropDownStyle = ComboBoxStyle.DropDownList;
            this.CboPredefinedStyles.Items.AddRange(new object[] {
                "Office2007 ModernBlue", "Office2007 ClassicBlue", "Office2007 ModernSilver", "Office2007 ClassicSilver",
                "Office2007 ModernBlack", "Office2007 ClassicBlack", "Office2003", "CoolBlue", "SoftXP", "BurningRed",
                "IceBlue", "LiveGreen" });
            // Preselecting the first entry means pressing OK without touching the list still gives
            // index 0 rather than -1.
            this.CboPredefinedStyles.SelectedIndex = 0;
            this.CboPredefinedStyles.Location = new Point(12, 12);
            this.CboPredefinedStyles.Size = new Size(230, 21);
            BtnOk.Text = "OK";
            BtnOk.DialogResult = DialogResult.OK;
            BtnOk.Location = new Point(86, 44);
            BtnCancel.Text = "Cancel";
            BtnCancel.DialogResult = DialogResult.Cancel;
            BtnCancel.Location = new Point(167, 44);
            // Enter acts as OK and Escape as Cancel. Because each button carries a DialogResult,
            // clicking either one closes a modally shown dialog with that result.
            this.AcceptButton = BtnOk;
            this.CancelButton = BtnCancel;
            this.ClientSize = new Size(254, 79);
            this.Controls.AddRange(new Control[] { this.CboPredefinedStyles, BtnOk, BtnCancel });
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Predefined Styles";
        }
    }
}
