/*
 * Stores a CheckState as a grid cell's value, flips it on Space, F2, Enter or a left mouse press,
 * and picks a matching check image each time it paints. Key and mouse input both go through
 * ToggleValue, which writes Value. The Value setter accepts only CheckState values and then tells
 * the owning TreeListView that the cell value changed.
 */
namespace SYSALIN.Controls.Grid.Cells
{
    #region Using Directives

    using System.Drawing;
    using System.Windows.Forms;
    using SYSALIN.Controls.Grid.Render;
    using SYSALIN.Controls.Grid.Events;

    #endregion

    /// <summary>
    /// Summary description for CheckBoxCell.
    /// </summary>
    public class CheckBoxCell : ImageCell
    {
        #region Fields
        /// <summary>
        /// When true, toggling steps through three states including Indeterminate; when false,
        /// toggling only ever produces Checked or Unchecked.
        /// </summary>
        private bool triState;
        #endregion

        #region Constructor
        public CheckBoxCell()
            : this(CheckState.Unchecked)
        {
            this.ScaleToRowHeight = false;
        }

		private Image image = SYSALIN.Controls.Grid.Properties.Resources.False_Vista;

        public CheckBoxCell(CheckState value) : base(value)
        {
            this.ScaleToRowHeight = false;
        }
        #endregion

        #region Properties
        public bool TriState
        {
            get { return triState; }
            set { triState = value; }
        }
        #endregion

        #region Events
        public override void OnKeyDown(Keys keys)
        {
            // Space, F2 and Enter all toggle the value; any other key is ignored and no base
            // handler runs.
            switch (keys)
            {
                case Keys.Space:
                case Keys.F2:
                case Keys.Enter:
                    ToggleValue();
                    break;
            }
        }

        public override void OnMouseDown(MouseEventArgs e)
        {
            // Only a left press toggles; right and middle presses leave the value unchanged.
            if (e.Button == MouseButtons.Left)
            {
                ToggleValue();
            }
        }
        #endregion
        /// <summary>
        /// Finds the next state from the current Value, which must hold a CheckState or the cast
        /// throws. With TriState on, Checked goes to Indeterminate, Indeterminate goes to
        /// Unchecked, and Unchecked goes to Checked. With it off, Checked goes to Unchecked and
        /// anything else, including Indeterminate, goes to Checked.
        /// </summary>
        private void ToggleValue()
        {
            CheckState check = (CheckState)Value;
            CheckState newCheck = CheckState.Checked;
            if (TriState)
            {
                if (check == CheckState.Checked)
                    newCheck = CheckState.Indeterminate;
                else if (check == CheckState.Indeterminate)
                    newCheck = CheckState.Unchecked;
                else if (check == CheckState.Unchecked)
                    newCheck = CheckState.Checked;
            }
            else
            {
                if (check == CheckState.Checked)
                    newCheck = CheckState.Unchecked;
                else
                    newCheck = CheckState.Checked;
            }

            Value = newCheck;
            // Repaints the view so that Paint draws the image for the new state.
            this.TreeListView.Invalidate();
        }

        public override object Value
        {
            get
            {
                return base.Value;
            }
            set
            {                
                if(base.Value != value)
                {
                    // Values that are not a CheckState, such as a bool, are dropped silently, so
                    // the CheckState casts in ToggleValue and Paint keep working.
                    if(!(value is CheckState))
                        return;

                    base.Value = value;
                    // A cell not yet attached to a view stores the new value without raising the
                    // change notification.
                    if(this.TreeListView != null)
                        this.TreeListView.OnAfterCellValueChange(new CellCancelEventArgs(this, value));
                }                
            }
        }
        
        //
        //Paint
        //
        public override void Paint(Graphics g, Font font, SolidBrush textBrush, Rectangle bounds, int indention, int expansionWidth)
        {
            CheckState state = (CheckState)Value;

            // The XP renderer gets XP-style images, and any other renderer gets the Vista images.
            if(TreeListView.Renderer is XPTreeListRenderer)
            {
                switch(state)
                {
                    case CheckState.Checked:
                        CellImage = Controls.Grid.Properties.Resources.Checked_XP;
                        break;
                    case CheckState.Indeterminate:
                        CellImage = Controls.Grid.Properties.Resources.Intermediate_XP;
                        break;
                    case CheckState.Unchecked:
                        CellImage = Controls.Grid.Properties.Resources.Unchecked_XP;
                        break;
                }
            }
            else // Vista
            {
                switch(state)
                {
                    case CheckState.Checked:
                        CellImage = Controls.Grid.Properties.Resources.True_Vista;
                        break;
                    case CheckState.Indeterminate:
                        CellImage = Controls.Grid.Properties.Resources.Intermediate_Vista;
                        break;
                    case CheckState.Unchecked:
                        CellImage = Controls.Grid.Properties.Resources.False_Vista;
                        break;
                }
            }
            // CellImage is reassigned on every paint, so the drawn image always follows the
            // current Value.
            base.Paint(g, font, textBrush, bounds, indention, expansionWidth);
        }
    }
}
