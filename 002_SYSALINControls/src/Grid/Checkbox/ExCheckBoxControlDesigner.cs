/*
 * Designer for ExCheckBox: while AutoSize is on, the control can only be moved, not resized;
 * otherwise the default selection rules apply.
 */
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace SYSALIN.Controls.Grid.Checkbox
{
    /// <summary>
    /// Designer
    /// </summary>
    public class ExCheckBoxControlDesigner : ControlDesigner
    {
        /// <summary>
        /// Selection rules depending on Autoszie state
        /// </summary>
        public override SelectionRules SelectionRules
        {
            get
            {
                // The cast expects the designed control to be an ExCheckBox.
                if ((this.Control as ExCheckBox).AutoSize)
                {
                    return SelectionRules.Visible | SelectionRules.Moveable;
                }
                return base.SelectionRules;
            }
        }
    }    
}
