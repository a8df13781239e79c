// Stands in for the enums and the exception of VistaDB 4 (namespaces VistaDB and VistaDB.Diagnostic) that 010 names.
using System;

namespace VistaDB
{
    /// <summary>Column types named in code; the values given to parameters are not used, SQLite types the values itself.</summary>
    public enum VistaDBType { BigInt, Binary, VarBinary }

    public enum VistaDBDatabaseOpenMode { NonexclusiveReadWrite }
}

namespace VistaDB.Diagnostic
{
    /// <summary>Every failure of the engine: SQLite's errors and the dialect's own.</summary>
    public class VistaDBException : Exception
    {
        public VistaDBException(string message, int errorCode = 0, Exception inner = null) : base(message, inner)
        {
            ErrorCode = errorCode;
        }

        public int ErrorCode { get; }
    }
}
