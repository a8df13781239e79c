/*
 * Two editors that a DataGridView hosts while a cell is edited: a text box for entry cells and a
 * NumericUpDown for progress cells. Under the IDataGridViewEditingControl contract, the grid sets
 * EditingControlDataGridView and the row index, calls ApplyCellStyleToEditingControl and
 * PrepareEditingControlForEdit, then reads the result through GetEditingControlFormattedValue.
 * Each editor sets EditingControlValueChanged and calls NotifyCurrentCellDirty whenever its
 * content changes, so the grid knows there is an edit to commit. Each one keeps its own navigation
 * keys and leaves every other key to the grid when the grid asks for it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Editor of RichDataGridViewEntryCell: the text box that the column's ValidationStyle is joined
    /// to while the cell is edited. The edited value is the ValidationStyle's validated value.
    /// </summary>
    internal class RichDataGridViewEntryEditingControl : KInnerTextBox, IDataGridViewEditingControl
    {
        public DataGridView EditingControlDataGridView { get; set; }
        public int EditingControlRowIndex { get; set; }
        public bool EditingControlValueChanged { get; set; }

        public object EditingControlFormattedValue
        {
            get
            {
                // The column is found through the grid's current cell. With no grid, no current
                // cell, or a column of another type, column is null and the plain Text is
                // returned.
                RichDataGridViewEntryColumn column = EditingControlDataGridView == null || EditingControlDataGridView.CurrentCell == null ? null :
                    EditingControlDataGridView.CurrentCell.OwningColumn as RichDataGridViewEntryColumn;
                // The ValidationStyle's Value is used only while that style is joined to this very
                // text box; otherwise the raw Text is used.
                return column != null && column.ValidationStyle.TextBox == this ? column.ValidationStyle.Value : Text;
            }
            set
            {
                // Both null and DBNull show as empty text.
                Text = value == null || value == DBNull.Value ? string.Empty : value.ToString();
            }
        }

        public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            return EditingControlFormattedValue;
        }

        public void ApplyCellStyleToEditingControl(DataGridViewCellStyle cellStyle)
        {
            Font = cellStyle.Font;
            ForeColor = cellStyle.ForeColor;
            // Only R, G and B are taken, so the colour is always opaque (alpha 255). A cell back
            // colour with alpha 0 still paints its RGB.
            BackColor = Color.FromArgb(cellStyle.BackColor.R, cellStyle.BackColor.G, cellStyle.BackColor.B);
            // The mapping goes by the enum name's suffix. TopRight, MiddleRight and BottomRight
            // give Right, and the Center names give Center. Everything else, NotSet included,
            // gives Left.
            TextAlign = cellStyle.Alignment.ToString().EndsWith("Right") ? HorizontalAlignment.Right :
                cellStyle.Alignment.ToString().EndsWith("Center") ? HorizontalAlignment.Center : HorizontalAlignment.Left;
        }

        /// <summary>The text box keeps the keys that move inside its text.</summary>
        public bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
        {
            // Masking with KeyCode drops the modifiers, so Shift+Left is kept by the box as well.
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Right:
                case Keys.Home:
                case Keys.End:
                case Keys.Delete:
                    return true;
                default:
                    // Any other key goes to the grid whenever the grid wants it.
                    return !dataGridViewWantsInputKey;
            }
        }

        public void PrepareEditingControlForEdit(bool selectAll)
        {
            if (selectAll)
                SelectAll();
            else
                SelectionStart = Text.Length;
        }

        public bool RepositionEditingControlOnValueChange
        {
            get { return false; }
        }

        public Cursor EditingPanelCursor
        {
            get { return Cursors.IBeam; }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            // This runs on every change, including text set through EditingControlFormattedValue.
            // The grid is notified only once it is attached.
            EditingControlValueChanged = true;
            if (EditingControlDataGridView != null)
                EditingControlDataGridView.NotifyCurrentCellDirty(true);
        }
    }

    /// <summary>
    /// Editor of RichDataGridViewProgressCell: a NumericUpDown for the progress value within the
    /// column's ProgressMinimum and ProgressMaximum.
    /// </summary>
    internal class RichDataGridViewProgressEditingControl : NumericUpDown, IDataGridViewEditingControl
    {
        public DataGridView EditingControlDataGridView { get; set; }
        public int EditingControlRowIndex { get; set; }
        public bool EditingControlValueChanged { get; set; }

        public object EditingControlFormattedValue
        {
            // The value is returned as a decimal, not as text.
            get { return Value; }
            set
            {
                // DBNull becomes 0, and other values go through Convert.ToDecimal. Clamping keeps
                // the value inside the range, because NumericUpDown throws when Value is set
                // outside it. With Minimum 0 and Maximum 100, 150 becomes 100 and -5 becomes 0.
                decimal number = value == DBNull.Value ? 0 : Convert.ToDecimal(value);
                Value = Math.Max(Minimum, Math.Min(Maximum, number));
            }
        }

        public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            return Value;
        }

        public void ApplyCellStyleToEditingControl(DataGridViewCellStyle cellStyle)
        {
            Font = cellStyle.Font;
            ForeColor = cellStyle.ForeColor;
            BackColor = Color.FromArgb(cellStyle.BackColor.R, cellStyle.BackColor.G, cellStyle.BackColor.B);
        }

        public bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
        {
            // Up and Down stay here to step the value. Unlike the text box, Delete is not kept.
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Right:
                case Keys.Up:
                case Keys.Down:
                case Keys.Home:
                case Keys.End:
                    return true;
                default:
                    return !dataGridViewWantsInputKey;
            }
        }

        public void PrepareEditingControlForEdit(bool selectAll)
        {
            // Without select-all, the current selection is left as it is.
            if (selectAll)
                Select(0, Text.Length);
        }

        public bool RepositionEditingControlOnValueChange
        {
            get { return false; }
        }

        public Cursor EditingPanelCursor
        {
            get { return Cursors.Default; }
        }

        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            // This is raised for clamped assignments from the setter too.
            EditingControlValueChanged = true;
            if (EditingControlDataGridView != null)
                EditingControlDataGridView.NotifyCurrentCellDirty(true);
        }
    }
}
