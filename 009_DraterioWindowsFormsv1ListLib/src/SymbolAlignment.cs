/*
 * Places a symbol either before or after the value it decorates.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum SymbolAlignment
    {
        BeforeValue,
        AfterValue
    }
}
