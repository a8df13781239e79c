/*
 * Event data naming the grid cell and the cell button involved in a drop-down event. The
 * constructor stores both references, and the read-only properties return them unchanged.
 */
using System;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.ListLib
{
  public class LLRichDataGridViewDropDownEventArgs : EventArgs
  {
    protected DataGridViewCell PCell;
    protected LLRichDataGridViewCellButton PCellButton;

    public LLRichDataGridViewDropDownEventArgs( DataGridViewCell cell, LLRichDataGridViewCellButton cellButton )
    {
      PCell = cell;
      PCellButton = cellButton;
    }

    public DataGridViewCell Cell
    {
      get
      {
        return PCell;
      }
    }

    public LLRichDataGridViewCellButton CellButton
    {
      get
      {
        return PCellButton;
      }
    }
  }
}
