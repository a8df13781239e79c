/*
 * Two button kinds numbered from one, so zero matches no member.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum LLComboBoxButtonTypes
    {
        DropDown = 1,
        Spin = 2
    }
}
