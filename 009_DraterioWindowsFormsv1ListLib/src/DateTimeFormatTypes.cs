/*
 * Six date and time display formats, each short or long, combined or separate.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum DateTimeFormatTypes
    {
        ShortDate,
        LongDate,
        ShortTime,
        LongTime,
        ShortDateTime,
        LongDateTime
    }
}
