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
        DropDown,
        Spin
    }
}
