/*
 * Text box that serves as the in-cell editor for RichDataGridViewComboColumn cells and implements
 * the grid's editing control contract. When editing starts, it shows the display value of the
 * cell's current list item. As the user types, it can auto-complete against the column's MyListBox
 * and remembers the matched item's position. The value it hands back to the grid comes from that
 * position and the column's ComboValueType, not from the typed text, so text that matches no item
 * yields null. SuspendTextChange keeps text loaded at edit start from marking the cell dirty.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    #region RichDataGridViewComboEditingControl

    internal class RichDataGridViewComboEditingControl : TextBox, IDataGridViewEditingControl
    {
        public RichDataGridViewComboEditingControl()
        {
        }

        #region IDataGridViewEditingControl Members

        public object EditingControlFormattedValue
        {
            get
            {
                // The cast needs a grid with a current cell in a RichDataGridViewComboColumn; any
                // other column type throws here.
                RichDataGridViewComboColumn DataGridViewComboColumn = (RichDataGridViewComboColumn)EditingControlDataGridView.Columns[EditingControlDataGridView.CurrentCell.ColumnIndex]; 
                // The position is -1 until auto-complete finds a match. It returns to -1 on
                // Delete, on Backspace or after a failed search, and each of these gives null.
                if (MyCurrentItemPosition > -1)
                {
                    switch (DataGridViewComboColumn.ComboValueType)
                    {
                        case ComboValueTypes.SelectedIndex:
                            return MyCurrentItemPosition;
                        case ComboValueTypes.SelectedKey:
                            // Example: with position 2 and SelectedKey, the result is the Key of
                            // the list box's third item.
                            return DataGridViewComboColumn.MyListBox.Items[MyCurrentItemPosition].Key;
                        case ComboValueTypes.SelectedValue:
                            return DataGridViewComboColumn.MyListBox.Items[MyCurrentItemPosition].Value;
                    }
                }
                return null;
            }
            set
            {
                // Both null and DBNull show as an empty box.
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
            // Only R, G and B are copied, so the editor's back color is always fully opaque even
            // when the cell color is translucent.
            this.BackColor = Color.FromArgb(dataGridViewCellStyle.BackColor.R, dataGridViewCellStyle.BackColor.G, dataGridViewCellStyle.BackColor.B);
        }

        /// <summary>
        /// Stays -2 until the grid assigns a row index.
        /// </summary>
        private int PRowIndex = -2;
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

        /// <summary>
        /// Navigation keys always stay with the text box so the caret can move; any other key goes
        /// to the grid only when the grid asks for it.
        /// </summary>
        public bool EditingControlWantsInputKey(Keys key, bool dataGridViewWantsInputKey)
        {
            // Let the editing control handle the keys listed.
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
                    return true;
                default:
                    return !dataGridViewWantsInputKey;
            }
        }

        public void PrepareEditingControlForEdit(bool selectAll)
        {
            // Loading the text with SuspendTextChange on keeps the cell clean. The position is
            // reset so that nothing counts as matched until the user types.
            SuspendTextChange = true;
            MyCurrentItemPosition = -1;
            this.Text = GetListBoxString();
            SuspendTextChange = false;
        }

        public bool RepositionEditingControlOnValueChange
        {
            get
            {
                // Value changes never make the grid move or resize the editor.
                return false;
            }
        }

        DataGridView PDataGridView;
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

        private bool PValueChanged;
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
            get
            {
                return Cursors.IBeam;
            }
        }

        #endregion

        internal bool SuspendTextChange;
        /// <summary>
        /// A text change made while not suspended sets the changed flag and marks the grid's
        /// current cell dirty. Auto-complete text written in OnKeyPress counts as such a change,
        /// and PDataGridView must be set by then.
        /// </summary>
        protected override void OnTextChanged(EventArgs eventargs)
        {
            // Notify the DataGridView that the contents of the cell have changed.
            if (!SuspendTextChange)
            {
                PValueChanged = true;
                PDataGridView.NotifyCurrentCellDirty(true);
            }
            base.OnTextChanged(eventargs);
        }

        private string GetListBoxString()
        {
            // The current cell must be a RichDataGridViewComboCell. The cell maps its stored Value
            // to a list item, and that item's Value is the text shown.
            RichDataGridViewComboCell DataGridViewComboCell = (RichDataGridViewComboCell)this.EditingControlDataGridView.CurrentCell;
            LLListBoxItem ListBoxItem = DataGridViewComboCell.GetListBoxItem(DataGridViewComboCell.Value);
            if (ListBoxItem != null)
            {
                if (ListBoxItem.Value != null && ListBoxItem.Value != DBNull.Value)
                {
                    return ListBoxItem.Value.ToString();
                }
                // A found item whose Value is null or DBNull shows empty, the same as when no item
                // is found.
                return string.Empty;
            }
            return string.Empty;
        }

        private int MyCurrentItemPosition = -1;
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // Delete clears the match, so the formatted value is null until another auto-complete
            // hit.
            if (e.KeyCode == Keys.Delete)
            {
                MyCurrentItemPosition = -1;
            }
            base.OnKeyDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            // Backspace (character 8) clears the match and returns before the base handler. The
            // key is not marked handled, so the text box still removes the character.
            if (e.KeyChar == 8)
            {
                //BackSpace
                MyCurrentItemPosition = -1;
                return;
            }

            RichDataGridViewComboColumn DataGridViewComboColumn = (RichDataGridViewComboColumn)this.EditingControlDataGridView.Columns[EditingControlDataGridView.CurrentCell.ColumnIndex];
            LLListBox MyListBox = DataGridViewComboColumn.MyListBox;
            // The search uses the text before the caret plus the typed character; any selected
            // completion tail is ignored, so typing "a" after "C" with "Draterio" shown selected
            // searches for "Ca".
            string SearchString = this.Text.Substring(0, this.SelectionStart);
            SearchString += e.KeyChar.ToString();
            if (DataGridViewComboColumn.AutoComplete)
            {
                // Any result of -1 or below counts as no match and also clears an earlier match.
                MyCurrentItemPosition = MyListBox.FindString(SearchString);
                if (MyCurrentItemPosition > -1)
                {
                    // Example: typing "D" into an empty box when an item's value is "Draterio"
                    // sets the text to "Draterio". The caret then sits at 1 and the selection
                    // covers the 7 characters of "raterio".
                    this.Text = Convert.ToString(MyListBox.Items[MyCurrentItemPosition].Value);
                    this.SelectionStart = SearchString.Length;
                    this.SelectionLength = this.Text.Length - SearchString.Length;
                    // Marking the key handled keeps the text box from inserting the typed
                    // character a second time, even though the base handler below still runs.
                    e.Handled = true;
                }
            }
            base.OnKeyPress(e);

        }
    }
    #endregion RichDataGridViewComboEditingControl
}
