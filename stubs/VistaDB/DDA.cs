// Stands in for VistaDB 4's direct data access (namespace VistaDB.DDA), of which 010 uses only PackDatabase: the
// .vdb4 file (an SQLite database) is copied table by table into a fresh file, with a progress report after each table,
// and the fresh file then takes the place of the old one.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;
using VistaDB.Provider;

namespace VistaDB.DDA
{
    public interface IVistaDBOperationCallbackStatus
    {
        string ObjectName { get; }
        string Message { get; }
        int Progress { get; }
    }

    public delegate void OperationCallbackDelegate(IVistaDBOperationCallbackStatus operationCallbackDelegate);

    public interface IVistaDBDDA : IDisposable
    {
        void PackDatabase(string fileName, string encryptionKeyString, bool backup, OperationCallbackDelegate operationCallbackDelegate);
    }

    public sealed class VistaDBEngineConnections
    {
        internal VistaDBEngineConnections() { }
        public IVistaDBDDA OpenDDA() => new Dda();
    }

    public static class VistaDBEngine
    {
        public static VistaDBEngineConnections Connections { get; } = new VistaDBEngineConnections();
    }

    sealed class Status : IVistaDBOperationCallbackStatus
    {
        public string ObjectName { get; set; }
        public string Message { get; set; }
        public int Progress { get; set; }
    }

    sealed class Dda : IVistaDBDDA
    {
        static readonly Regex CreateHead = new Regex(@"^\s*CREATE\s+(UNIQUE\s+)?(TABLE|INDEX)\s+(IF\s+NOT\s+EXISTS\s+)?", RegexOptions.IgnoreCase);

        public void Dispose() { }

        /// <summary>The key is not used (the replacement keeps no encrypted files). With backup the old file is kept
        /// beside the new one as fileName.bak.</summary>
        public void PackDatabase(string fileName, string encryptionKeyString, bool backup, OperationCallbackDelegate callback)
        {
            VistaDBConnection.ClearAllPools();
            void Report(string obj, string message, int progress) =>
                callback?.Invoke(new Status { ObjectName = obj, Message = message, Progress = progress });

            string path = Dialect.FilePath(fileName), packed = path + ".pack";
            using (var cn = Dialect.Open(fileName))
            {
                File.WriteAllBytes(packed, new byte[0]); // the connection may not create files, ATTACH neither
                Report(Path.GetFileName(path), "Reading the schema", 0);
                var objects = new List<(string Type, string Name, string Sql)>();
                using (var c = new SqliteCommand("SELECT type, name, sql FROM sqlite_master WHERE sql IS NOT NULL AND name NOT LIKE 'sqlite_%' ORDER BY type <> 'table', rowid", cn))
                using (var r = c.ExecuteReader())
                    while (r.Read()) objects.Add((r.GetString(0), r.GetString(1), r.GetString(2)));
                var rows = new Dictionary<string, long>();
                long total = 0, done = 0;
                foreach (var o in objects)
                    if (o.Type == "table") total += rows[o.Name] = Convert.ToInt64(Scalar(cn, "SELECT COUNT(*) FROM " + Dialect.Bracket(o.Name)));

                Run(cn, "ATTACH DATABASE @file AS packed", packed);
                try
                {
                    Run(cn, "BEGIN");
                    foreach (var o in objects)
                    {
                        var head = CreateHead.Match(o.Sql);
                        if (!head.Success) continue;
                        Run(cn, o.Sql.Substring(0, head.Length) + "packed." + o.Sql.Substring(head.Length));
                        if (o.Type != "table") continue;
                        Run(cn, "INSERT INTO packed." + Dialect.Bracket(o.Name) + " SELECT * FROM main." + Dialect.Bracket(o.Name));
                        done += rows[o.Name];
                        Report(o.Name, "Packing table " + o.Name, (int)(5 + 90 * (total == 0 ? 1 : (double)done / total)));
                    }
                    if (Convert.ToInt64(Scalar(cn, "SELECT COUNT(*) FROM main.sqlite_master WHERE name = 'sqlite_sequence'")) > 0)
                    {
                        Run(cn, "DELETE FROM packed.sqlite_sequence");
                        Run(cn, "INSERT INTO packed.sqlite_sequence SELECT * FROM main.sqlite_sequence");
                    }
                    Run(cn, "COMMIT");
                }
                catch (SqliteException ex)
                {
                    try { Run(cn, "ROLLBACK"); } catch (SqliteException) { } // nothing to roll back when BEGIN failed
                    Run(cn, "DETACH DATABASE packed");
                    File.Delete(packed);
                    throw new VistaDBException(ex.Message, (int)ex.ErrorCode, ex);
                }
                Run(cn, "DETACH DATABASE packed");
            }
            if (backup) File.Copy(path, path + ".bak", true);
            File.Delete(path);
            File.Move(packed, path);
            Report(Path.GetFileName(path), "Pack complete", 100);
        }

        static object Scalar(SqliteConnection cn, string sql)
        {
            using (var c = new SqliteCommand(sql, cn)) return c.ExecuteScalar();
        }

        static void Run(SqliteConnection cn, string sql, string file = null)
        {
            using (var c = new SqliteCommand(sql, cn))
            {
                if (file != null) c.Parameters.Add(new SqliteParameter("@file", file));
                c.ExecuteNonQuery();
            }
        }
    }
}
