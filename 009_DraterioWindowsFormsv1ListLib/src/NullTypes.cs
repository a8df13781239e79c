/*
 * Null policy for a value: no nulls, null, or DBNull allowed.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum NullTypes
    {
        NoNulls,
        AllowNull,
        AllowDBNull
    }
}
