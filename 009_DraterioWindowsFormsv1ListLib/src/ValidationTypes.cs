/*
 * Five validation modes numbered one to five, so zero names none.
 */
#region Using Directives

using System;

#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum ValidationTypes
    {
        String = 1,
        Numeric = 2,
        DateTime = 3,
        Mask = 4,
        None = 5
    }
}
