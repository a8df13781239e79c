/*
 * Internal choice between the X and Y axes for a carousel path.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal enum CarouselPathOrientation
    {
        X,
        Y
    }
}
