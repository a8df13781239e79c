#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Plain list or list with check boxes.
    /// </summary>
    public enum ListBoxTypes
    {
        Standard,
        Checked,
        // Single-selection list behind a combo column; the combo column sets Standard.
        Combo = Standard,
        // Names the main program's forms use for the checked list (they read CheckedItems).
        CheckBoxList = Checked,
        CheckListBox = Checked,
        CheckedList = Checked,
        NoHeaderFooter = Checked
    }
}
