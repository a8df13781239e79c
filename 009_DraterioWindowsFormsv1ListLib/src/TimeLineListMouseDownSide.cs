/*
 * Internal split of a mouse-down position into left, middle or right.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    enum TimeLineListMouseDownSide
    {
        Left,
        Middle,
        Right
    }
}
