#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Kinds of button a rich grid cell can show.
    /// </summary>
    public enum LLRichDataGridViewCellButtonTypes
    {
        Standard,
        // The standard text button; RichDataGridViewEntryCell widens it to fit its text.
        Plain = Standard,
        DropDown,
        Spin
    }
}
