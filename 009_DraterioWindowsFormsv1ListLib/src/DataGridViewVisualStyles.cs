/*
 * Four grid looks: standard, custom, and two Office-named palettes.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum DataGridViewVisualStyles
    {
        Standard,
        Custom,
        Office2003,
        Office2007
    }
}
