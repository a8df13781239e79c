/*
 * A TextBox that serves as the in-cell editor for RichDataGridViewRichComboColumn cells. When the
 * grid starts an edit, PrepareEditingControlForEdit loads the text for the cell's current value
 * with SuspendTextChange set. While the user types, OnKeyPress autocompletes against the column's
 * drop-down grid and remembers the matched row. The value handed back to the cell is read from
 * that row's value column, not from the typed text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.ListLib
{
    class RichDataGridViewRichComboEditingControl : TextBox , IDataGridViewEditingControl
    {
        DataGridView PDataGridView;
        bool PValueChanged = false;
        int PRowIndex = -2;
        /// <summary>
        /// While true, text changes neither set the changed flag nor mark the cell dirty. It is
        /// internal, so other code in the library can set it too.
        /// </summary>
        internal bool SuspendTextChange = false;
        /// <summary>
        /// Row in the column's drop-down grid matched by autocomplete, where -1 means no match.
        /// </summary>
        private int MyCurrentItemPosition = -1;


        public RichDataGridViewRichComboEditingControl()
        {
        }

        public object EditingControlFormattedValue
        {

            get
            {
                RichDataGridViewRichComboColumn mycolumn = (RichDataGridViewRichComboColumn)EditingControlDataGridView.Columns[EditingControlDataGridView.CurrentCell.ColumnIndex];
                // Typed text that never matched an item gives null, even if the box is not empty.
                if (MyCurrentItemPosition > -1)
                {
                    return mycolumn.MyRichDropDown .DataGridView.Rows[MyCurrentItemPosition].Cells[mycolumn .ValueColumn.Index].Value;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                // Null and DBNull both clear the box. Setting Text runs OnTextChanged, which marks
                // the cell dirty unless SuspendTextChange is set.
                if (value != null && value != DBNull.Value)
                {
                    this.Text = value.ToString();
                }
                else
                {
                    this.Text = string.Empty;
                }
            }
        }

        public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            return EditingControlFormattedValue;
        }

        public void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
        {
            this.Font = dataGridViewCellStyle.Font;
            this.ForeColor = dataGridViewCellStyle.ForeColor;
            // Rebuilding the colour from R, G and B drops the alpha, so the back colour is always
            // opaque, since a TextBox rejects transparent back colours.
            this.BackColor = System.Drawing.Color.FromArgb(dataGridViewCellStyle.BackColor.R, dataGridViewCellStyle.BackColor.G, dataGridViewCellStyle.BackColor.B);
        }

        public int EditingControlRowIndex
        {
            get
            {
                return PRowIndex;
            }
            set
            {
                PRowIndex = value;
            }
        }


        public bool EditingControlWantsInputKey(Keys key, bool dataGridViewWantsInputKey)
        {
            // Let the text box handle the keys listed.
            switch (key & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Up:
                case Keys.Down:
                case Keys.Right:
                case Keys.Home:
                case Keys.End:
                case Keys.PageDown:
                case Keys.PageUp:
                    // These keys move the caret inside the box instead of moving the grid to
                    // another cell.
                    return true;
                default:
                    // Other keys go to the box only when the grid does not claim them.
                    return !dataGridViewWantsInputKey;
            }
        }

        public void PrepareEditingControlForEdit(bool selectAll)
        {

            // Set the text according to the selected rich dropdown item
            MyCurrentItemPosition = -1;
            // The flag is set around the assignment so that loading the existing value does not
            // count as a user edit.
            SuspendTextChange = true;
            this.Text = GetRichDropDownString();
            SuspendTextChange = false;
        }

        public bool RepositionEditingControlOnValueChange
        {

            get
            {
                // The control's bounds stay the same when the value changes.
                return false;
            }
        }

        public DataGridView EditingControlDataGridView
        {
            get
            {
                return PDataGridView;
            }
            set
            {
                PDataGridView = value;
            }
        }
        public bool EditingControlValueChanged
        {
            get
            {
                return PValueChanged;
            }
            set
            {
                PValueChanged = value;
            }
        }

        public Cursor EditingPanelCursor
        {
            get { return System.Windows.Forms.Cursors.IBeam; }
        }

        protected override void OnTextChanged(EventArgs eventargs)
        {

            // Notify the DataGridView that the contents of the cell have changed.
            if (SuspendTextChange == false)
            {
                PValueChanged = true;
                // This tells the grid there is an uncommitted edit, so it will later read the
                // formatted value.
                EditingControlDataGridView.NotifyCurrentCellDirty(true);
            }

            base.OnTextChanged(eventargs);
        }


        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                // Delete drops the match, so the value is null unless later typing matches an item
                // again.
                MyCurrentItemPosition = -1;
            }
            base.OnKeyDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            RichDataGridViewRichComboCell mycell = (RichDataGridViewRichComboCell)EditingControlDataGridView.CurrentCell;
            RichDataGridViewRichComboColumn mycolumn = (RichDataGridViewRichComboColumn)mycell.OwningColumn;

            if (mycolumn.DisplayColumn != null && mycolumn.AutoComplete == true)
            {
                // Only the text before the caret counts. For example, with "ab" before the caret
                // and 'x' typed, the search is for "abx", and any text after the caret is ignored.
                string mytext = this.Text.Substring(0, this.SelectionStart);
                mytext += e.KeyChar.ToString();
                MyCurrentItemPosition = mycolumn.MyRichDropDown.FindStringPosition(mytext, mycolumn.DisplayColumn, false);
                if (MyCurrentItemPosition > -1)
                {
                    // If row 3 shows "abxyz", the text becomes "abxyz". The selection then starts
                    // at 3 and covers "yz" (length 2), so the next keystroke overwrites the
                    // suggested tail.
                    this.Text = mycolumn.MyRichDropDown.DataGridView.Rows[MyCurrentItemPosition].Cells[mycolumn.DisplayColumn.Index].FormattedValue.ToString();
                    this.SelectionStart = mytext.Length;
                    this.SelectionLength = this.Text.Length - mytext.Length;
                    // Marking the key handled keeps the typed character from being inserted a
                    // second time. With no match, the key is inserted normally.
                    e.Handled = true;
                }
            }
            base.OnKeyPress(e);

        }

        private string GetRichDropDownString()
        {
            RichDataGridViewRichComboCell mycell = (RichDataGridViewRichComboCell)EditingControlDataGridView.CurrentCell;
            // The cell maps its stored value to a drop-down row and then to that row's display
            // string.
            return mycell.GetRichDropDownString(mycell.GetRowFromValue(mycell.Value));

        }
    }
}
