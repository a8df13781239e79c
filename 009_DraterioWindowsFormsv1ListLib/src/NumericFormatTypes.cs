/*
 * Four number formats: general, numeric, currency and percent.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum NumericFormatTypes
    {
        General,
        Numeric,
        Currency,
        Percent,
    }
}
