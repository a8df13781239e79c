/*
 * Two drop-down styles: an editable text box or a list only.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum DropDownStyles
    {
        DropDown,
        DropDownList
    }
}
