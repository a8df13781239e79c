/*
 * Chooses whether a combo reports its selected index, value or key.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum ComboValueTypes
    {
        SelectedIndex,
        SelectedValue,
        SelectedKey
    }
}
