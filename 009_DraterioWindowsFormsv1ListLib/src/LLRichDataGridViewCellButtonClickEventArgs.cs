/*
 * Event data for a click on a button inside a rich DataGridView cell. The constructor stores the
 * cell, the button and the part that was clicked, and the three read-only properties return them
 * unchanged.
 */
using System;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.ListLib
{
    public class LLRichDataGridViewCellButtonClickEventArgs : EventArgs
    {
        protected DataGridViewCell PCell;
        protected LLRichDataGridViewCellButton PCellButton;
        protected LLRichDataGridViewCellButtonParts PButtonPart;

        /// <summary>
        /// The arguments are stored as given, with no null checks, and they cannot be changed
        /// afterwards.
        /// </summary>
        public LLRichDataGridViewCellButtonClickEventArgs(DataGridViewCell cell, LLRichDataGridViewCellButton cellButton, LLRichDataGridViewCellButtonParts buttonPart)
        {
            PCell = cell;
            PCellButton = cellButton;
            PButtonPart = buttonPart;
        }

        public DataGridViewCell Cell
        {
            get { return PCell; }
        }

        public LLRichDataGridViewCellButton CellButton
        {
            get { return PCellButton; }
        }

        public LLRichDataGridViewCellButtonParts ButtonPart
        {
            get { return PButtonPart; }
        }
    }
}
