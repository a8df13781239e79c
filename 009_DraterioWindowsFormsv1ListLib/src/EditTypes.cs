/*
 * Two edit modes for a value: general input or formatted input.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum EditTypes
    {
        General,
        Formatted
    }
}
