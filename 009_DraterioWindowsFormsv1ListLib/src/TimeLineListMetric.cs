/*
 * Four time units for a timeline list: second, minute, hour, day.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum TimeLineListMetric
    {
        Second,
        Minute,
        Hour,
        Day
    }
}
