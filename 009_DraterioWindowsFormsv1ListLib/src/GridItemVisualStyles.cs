/*
 * Chooses between custom drawing and the system look for grid items.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum GridItemVisualStyles
    {
        Custom,
        System
    }
}
