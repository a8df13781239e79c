/*
 * Four text casing modes: unchanged, proper, upper and lower case.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum CharacterCasing
    {
        Normal,
        Proper,
        Upper,
        Lower
    }
}
