// Stands in for the ADO.NET provider of VistaDB 4 (namespace VistaDB.Provider): connection, command, parameters, reader,
// data adapter and command builder over a .vdb4 file that is an SQLite database, opened through Mono.Data.Sqlite.
// The SQL goes through Dialect (Dialect.cs), the one place where VistaDB's dialect is translated and procedures are run.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;

namespace VistaDB.Provider
{
    /// <summary>
    /// In this stub the class holds only the TransactionMode enum, whereas VistaDB's
    /// VistaDBTransaction is a DbTransaction that can be committed and rolled back.
    /// </summary>
    public sealed class VistaDBTransaction
    {
        public enum TransactionMode { On, Off }
    }

    public sealed class VistaDBConnectionStringBuilder : DbConnectionStringBuilder
    {
        public string DataSource
        {
            get { return TryGetValue("Data Source", out var v) ? (string)v : ""; }
            set { this["Data Source"] = value; }
        }

        public VistaDBDatabaseOpenMode OpenMode
        {
            // The getter always returns NonexclusiveReadWrite, whatever the setter stored under
            // "Open Mode"; VistaDB's builder returns the mode that the connection string holds.
            get { return VistaDBDatabaseOpenMode.NonexclusiveReadWrite; }
            set { this["Open Mode"] = value.ToString(); }
        }

        public VistaDBTransaction.TransactionMode TransactionMode
        {
            get { return TryGetValue("Transaction Mode", out var v) && (string)v == "On" ? VistaDBTransaction.TransactionMode.On : VistaDBTransaction.TransactionMode.Off; }
            set { this["Transaction Mode"] = value.ToString(); }
        }
    }

    public sealed class VistaDBConnection : DbConnection
    {
        static readonly List<WeakReference> open = new List<WeakReference>();
        SqliteConnection inner;
        string connectionString = "";

        public VistaDBConnection() { }
        public VistaDBConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString { get { return connectionString; } set { connectionString = value ?? ""; } }
        public override string Database => "";
        public override string DataSource => new VistaDBConnectionStringBuilder { ConnectionString = connectionString }.DataSource;
        public override string ServerVersion => "4";
        public override ConnectionState State => inner?.State ?? ConnectionState.Closed;
        internal SqliteConnection Sqlite => inner;

        public override void Open()
        {
            if (State == ConnectionState.Open) throw new InvalidOperationException("The connection is already open.");
            inner = Dialect.Open(DataSource);
            lock (open) open.Add(new WeakReference(this));
        }

        public override void Close()
        {
            inner?.Dispose();
            inner = null;
            lock (open) open.RemoveAll(w => !w.IsAlive || w.Target == this);
        }

        /// <summary>Connections are not pooled: a closed connection has let go of its file. Connections that were left
        /// open and are no longer referenced are collected here, so that the file can be copied, packed or deleted.</summary>
        public static void ClearAllPools()
        {
            SqliteConnection.ClearAllPools();
            bool any;
            lock (open) any = open.Count > 0;
            if (!any) return;
            GC.Collect();
            GC.WaitForPendingFinalizers();
            lock (open) open.RemoveAll(w => !w.IsAlive || ((VistaDBConnection)w.Target).inner == null);
        }

        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }
        /// <summary>
        /// Transactions throw NotSupportedException in this stub, unlike VistaDB, whose connection
        /// starts a VistaDBTransaction here.
        /// </summary>
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { throw new NotSupportedException(); }
        protected override DbCommand CreateDbCommand() => new VistaDBCommand { Connection = this };

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }

    public sealed class VistaDBParameter : DbParameter
    {
        public override DbType DbType { get; set; } = DbType.Object;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; } = true;
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { DbType = DbType.Object; }
    }

    public sealed class VistaDBParameterCollection : DbParameterCollection
    {
        readonly List<VistaDBParameter> items = new List<VistaDBParameter>();

        public new VistaDBParameter this[int index] { get { return items[index]; } set { items[index] = value; } }

        public VistaDBParameter Add(VistaDBParameter parameter) { items.Add(parameter); return parameter; }
        /// <summary>
        /// This overload and the next ignore the VistaDBType argument, so the parameter keeps
        /// DbType.Object; VistaDB's collection gives the new parameter that type.
        /// </summary>
        public VistaDBParameter Add(string parameterName, VistaDBType type) => Add(new VistaDBParameter { ParameterName = parameterName });
        public VistaDBParameter Add(string parameterName, VistaDBType type, int size) => Add(new VistaDBParameter { ParameterName = parameterName, Size = size });
        public VistaDBParameter AddWithValue(string parameterName, object value) => Add(new VistaDBParameter { ParameterName = parameterName, Value = value });

        public override int Count => items.Count;
        public override object SyncRoot => items;
        public override int Add(object value) { items.Add((VistaDBParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) => items.Contains(value as VistaDBParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() => items.GetEnumerator();
        public override int IndexOf(object value) => items.IndexOf(value as VistaDBParameter);
        public override int IndexOf(string parameterName) => items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) { items.Insert(index, (VistaDBParameter)value); }
        public override void Remove(object value) { items.Remove(value as VistaDBParameter); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) => items[index];
        protected override DbParameter GetParameter(string parameterName) => items[IndexOf(parameterName)];
        protected override void SetParameter(int index, DbParameter value) { items[index] = (VistaDBParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (VistaDBParameter)value; }
    }

    public sealed class VistaDBCommand : DbCommand
    {
        readonly VistaDBParameterCollection parameters = new VistaDBParameterCollection();

        public VistaDBCommand() { }
        public VistaDBCommand(string commandText, VistaDBConnection connection) { CommandText = commandText; Connection = connection; }

        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.None;
        public new VistaDBConnection Connection { get; set; }
        public new VistaDBParameterCollection Parameters => parameters;
        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (VistaDBConnection)value; } }
        protected override DbParameterCollection DbParameterCollection => parameters;
        protected override DbTransaction DbTransaction { get; set; }

        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() => new VistaDBParameter();

        public override int ExecuteNonQuery() => Run(s => s.NonQuery(this));

        public override object ExecuteScalar()
        {
            using (var r = ExecuteReader())
                return r.FieldCount > 0 && r.Read() ? r.GetValue(0) : null;
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => Run(s => s.Reader(this, behavior));

        T Run<T>(Func<Session, T> job)
        {
            if (Connection?.Sqlite == null || Connection.State != ConnectionState.Open)
                throw new InvalidOperationException("The connection is not open.");
            try { return job(new Session(Connection.Sqlite)); }
            catch (SqliteException ex) { throw new VistaDBException(ex.Message, (int)ex.ErrorCode, ex); }
        }
    }

    /// <summary>A reader over SQLite's reader or over the result sets of a procedure. Dates written in another form than
    /// SQLite's ISO text are read in the current culture.</summary>
    public sealed class VistaDBDataReader : DbDataReader
    {
        readonly DbDataReader r;
        internal VistaDBDataReader(DbDataReader inner) { r = inner; }

        public override object GetValue(int ordinal)
        {
            try { return Whole(r.GetValue(ordinal), ordinal); }
            catch (Exception) when (r is SqliteDataReader)
            {
                try { return DateTime.TryParse(r.GetString(ordinal), CultureInfo.CurrentCulture, DateTimeStyles.None, out var d) ? d : (object)DBNull.Value; }
                catch (Exception) { return DBNull.Value; }
            }
        }

        /// <summary>Mono.Data.Sqlite reads text as a C string, up to its first NUL: a text that holds one is read again
        /// here by its length in bytes.</summary>
        object Whole(object value, int ordinal)
        {
            if (!(value is string s) || !(r is SqliteDataReader) || ordinal >= r.VisibleFieldCount) return value; // not a hidden key column
            var statement = ActiveStatement.GetValue(r);
            IntPtr handle = (IntPtr)StatementHandle.GetValue(SqliteHandle.GetValue(statement));
            int n = sqlite3_column_bytes(handle, ordinal);
            if (n == Encoding.UTF8.GetByteCount(s)) return s;
            var b = new byte[n];
            Marshal.Copy(sqlite3_column_text(handle, ordinal), b, 0, n);
            return Encoding.UTF8.GetString(b);
        }

        static readonly FieldInfo ActiveStatement = typeof(SqliteDataReader).GetField("_activeStatement", BindingFlags.NonPublic | BindingFlags.Instance);
        static readonly FieldInfo SqliteHandle = ActiveStatement.FieldType.GetField("_sqlite_stmt", BindingFlags.NonPublic | BindingFlags.Instance);
        static readonly FieldInfo StatementHandle = typeof(CriticalHandle).GetField("handle", BindingFlags.NonPublic | BindingFlags.Instance);
        [DllImport("sqlite3")] static extern IntPtr sqlite3_column_text(IntPtr statement, int column);
        [DllImport("sqlite3")] static extern int sqlite3_column_bytes(IntPtr statement, int column);

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override DateTime GetDateTime(int ordinal) => (DateTime)GetValue(ordinal);
        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));
        public override int Depth => r.Depth;
        public override int FieldCount => r.FieldCount;
        public override bool HasRows => r.HasRows;
        public override bool IsClosed => r.IsClosed;
        public override int RecordsAffected => r.RecordsAffected;
        public override bool GetBoolean(int ordinal) => r.GetBoolean(ordinal);
        public override byte GetByte(int ordinal) => r.GetByte(ordinal);
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) => r.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        public override char GetChar(int ordinal) => r.GetChar(ordinal);
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) => r.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
        public override string GetDataTypeName(int ordinal) => r.GetDataTypeName(ordinal);
        public override decimal GetDecimal(int ordinal) => r.GetDecimal(ordinal);
        public override double GetDouble(int ordinal) => r.GetDouble(ordinal);
        public override IEnumerator GetEnumerator() => new DbEnumerator(this);
        public override Type GetFieldType(int ordinal) => r.GetFieldType(ordinal);
        public override float GetFloat(int ordinal) => r.GetFloat(ordinal);
        public override Guid GetGuid(int ordinal) => r.GetGuid(ordinal);
        public override short GetInt16(int ordinal) => r.GetInt16(ordinal);
        public override int GetInt32(int ordinal) => r.GetInt32(ordinal);
        public override long GetInt64(int ordinal) => r.GetInt64(ordinal);
        public override string GetName(int ordinal) => r.GetName(ordinal);
        public override int GetOrdinal(string name) => r.GetOrdinal(name);
        public override string GetString(int ordinal) => (string)Whole(r.GetString(ordinal), ordinal);
        public override bool IsDBNull(int ordinal) => r.IsDBNull(ordinal);
        public override bool NextResult() => r.NextResult();
        public override bool Read() => r.Read();
        public override DataTable GetSchemaTable() => r.GetSchemaTable();
        public override void Close() { r.Close(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) r.Dispose();
            base.Dispose(disposing);
        }
    }

    public sealed class VistaDBDataAdapter : DbDataAdapter
    {
        public VistaDBDataAdapter(VistaDBCommand selectCommand) { SelectCommand = selectCommand; }
        public VistaDBDataAdapter(string selectCommandText, VistaDBConnection connection) : this(new VistaDBCommand(selectCommandText, connection)) { }
        public VistaDBDataAdapter(string selectCommandText, string connectionString) : this(selectCommandText, new VistaDBConnection(connectionString)) { }

        public event EventHandler<RowUpdatingEventArgs> RowUpdating;
        protected override void OnRowUpdating(RowUpdatingEventArgs value) { RowUpdating?.Invoke(this, value); }
    }

    /// <summary>Writes the UPDATE, INSERT and DELETE of a data adapter from its SELECT; rows are found by their key alone.</summary>
    public sealed class VistaDBCommandBuilder : DbCommandBuilder
    {
        public VistaDBCommandBuilder(VistaDBDataAdapter adapter)
        {
            QuotePrefix = "[";
            QuoteSuffix = "]";
            ConflictOption = ConflictOption.OverwriteChanges;
            DataAdapter = adapter;
        }

        /// <summary>
        /// This stub leaves parameters untouched, so the builder's parameters keep DbType.Object;
        /// VistaDB's command builder sets each parameter's type from the row of the schema table.
        /// </summary>
        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) => "@p" + parameterOrdinal.ToString(CultureInfo.InvariantCulture);
        protected override string GetParameterName(string parameterName) => "@" + parameterName;
        protected override string GetParameterPlaceholder(int parameterOrdinal) => GetParameterName(parameterOrdinal);

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            if (adapter == DataAdapter) ((VistaDBDataAdapter)adapter).RowUpdating -= Handler;
            else ((VistaDBDataAdapter)adapter).RowUpdating += Handler;
        }

        void Handler(object sender, RowUpdatingEventArgs e) { RowUpdatingHandler(e); }
    }
}
