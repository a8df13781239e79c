/*
 * Lists four carousel path shapes: ellipse, line, half ellipse and sine curve.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum CarouselPathType
    {
        Ellipse,
        Line,
        HalfEllipse,
        SinCurve
    }
}
