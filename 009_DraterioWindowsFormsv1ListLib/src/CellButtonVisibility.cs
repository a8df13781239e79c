/*
 * Four levels at which a cell button is shown, from always to editing only.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum CellButtonVisibility
    {
        Always,
        FocusedRow,
        FocusedCell,
        EditingCell
    }
}
