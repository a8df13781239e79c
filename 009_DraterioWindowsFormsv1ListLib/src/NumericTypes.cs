/*
 * Lists eleven .NET numeric types: signed and unsigned integers of four sizes, plus Decimal,
 * Double and Single.
 */
#region Using Directives

using System;

#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum NumericTypes
    {
        Byte,
        SByte,
        Decimal,
        Double,
        Single,
        Int16,
        UInt16,
        Int32,
        UInt32,
        Int64,
        UInt64
    }
}
