// Stands in for SQL Server, for the console (003) and VelriTo's SQL Server mode (010), which reach it unchanged through
// System.Data.SqlClient: a TDS 7.4 server on the loopback addresses only (127.0.0.1 and ::1), started as
//     mono bin/SqlServer.exe DATAFOLDER SAPASSWORD [PORT]        (port 1433 when none is given; runs until it is ended)
// The one login is sa with SAPASSWORD. Each database is one SQLite file DATAFOLDER/<name>.mdf (Mono.Data.Sqlite) with its
// log file <name>_log.ldf beside it (kept empty: SQLite keeps its own journal); master.mdf holds the list of databases.
// The SQL runs through the VistaDB stand-in's translator (stubs/VistaDB/Dialect.cs); the server carries out what only a
// server has: databases, sessions, USE, CREATE/DROP DATABASE, KILL, sp_detach_db, sp_attach_db and the system views.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Mono.Data.Sqlite;
using VistaDB.Provider;

namespace SqlServer
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: mono SqlServer.exe DATAFOLDER SAPASSWORD [PORT]");
                return 2;
            }
            var server = new Server(Path.GetFullPath(args[0]), args[1]);
            int port = args.Length > 2 ? int.Parse(args[2], CultureInfo.InvariantCulture) : 1433;
            var threads = new List<Thread>();
            foreach (var address in new[] { IPAddress.Loopback, IPAddress.IPv6Loopback })
            {
                var listener = new TcpListener(address, port);
                try { listener.Start(); }
                catch (SocketException ex) when (address.Equals(IPAddress.IPv6Loopback))
                {
                    Console.Error.WriteLine("::1 not served: " + ex.Message);
                    continue;
                }
                var thread = new Thread(() => server.Accept(listener));
                thread.Start();
                threads.Add(thread);
            }
            Console.WriteLine("SQL Server stand-in on port " + port.ToString(CultureInfo.InvariantCulture) + ", data in " + server.Folder);
            foreach (var thread in threads) thread.Join();
            return 0;
        }
    }

    sealed class Database
    {
        public long Id;
        public string Name, Mdf, Ldf;
    }

    /// <summary>The databases (rows of sysdatabases in master.mdf) and the sessions.</summary>
    sealed class Server
    {
        internal readonly string Folder, Password;
        readonly List<Connection> sessions = new List<Connection>();
        /// <summary>
        /// Session ids here only count up from 51 and are never handed out again, unlike SQL
        /// Server, which reuses the ids of ended sessions.
        /// </summary>
        int lastSpid = 50;

        internal Server(string folder, string password)
        {
            Folder = folder;
            Password = password;
            Directory.CreateDirectory(folder);
            Registry("CREATE TABLE IF NOT EXISTS sysdatabases (database_id INTEGER PRIMARY KEY, name TEXT NOT NULL UNIQUE COLLATE NOCASE, mdf TEXT NOT NULL, ldf TEXT NOT NULL)");
            // Only master is registered at the start, unlike SQL Server, whose tempdb, model and
            // msdb take ids 2 to 4; NextId still keeps those ids free.
            if (Find("master") == null) Add(1, "master");
        }

        internal void Accept(TcpListener listener)
        {
            while (true)
            {
                var client = listener.AcceptTcpClient();
                var connection = new Connection(this, client);
                lock (sessions) connection.Spid = ++lastSpid;
                new Thread(connection.Run) { IsBackground = true }.Start();
            }
        }

        internal static SqliteConnection Open(string path, bool create = false)
        {
            var cn = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, FailIfMissing = !create }.ConnectionString);
            cn.Open();
            // A write that still waits after 30 seconds fails with SQLite's busy error, unlike SQL
            // Server, whose default lock timeout waits without limit.
            using (var c = new SqliteCommand("PRAGMA busy_timeout = 30000", cn)) c.ExecuteNonQuery(); // sessions wait for each other's writes
            return cn;
        }

        List<Database> Registry(string sql, params object[] values)
        {
            lock (this)
                using (var cn = Open(Path.Combine(Folder, "master.mdf"), true))
                using (var c = new SqliteCommand(sql, cn))
                {
                    for (int i = 0; i < values.Length; i++) c.Parameters.Add(new SqliteParameter("@p" + i.ToString(CultureInfo.InvariantCulture), values[i]));
                    var list = new List<Database>();
                    using (var r = c.ExecuteReader())
                        while (r.Read())
                            list.Add(new Database { Id = r.GetInt64(0), Name = r.GetString(1), Mdf = r.GetString(2), Ldf = r.GetString(3) });
                    return list;
                }
        }

        internal List<Database> All() => Registry("SELECT * FROM sysdatabases ORDER BY database_id");
        internal Database Find(string name) => Registry("SELECT * FROM sysdatabases WHERE name = @p0", name).FirstOrDefault();

        void Add(long id, string name)
        {
            string mdf = Path.Combine(Folder, name + ".mdf"), ldf = Path.Combine(Folder, name + "_log.ldf");
            using (var cn = Open(mdf, true))
            using (var c = new SqliteCommand("PRAGMA user_version = 1", cn)) c.ExecuteNonQuery(); // writes the file's first page
            if (!File.Exists(ldf)) File.WriteAllBytes(ldf, new byte[0]);
            Registry("INSERT INTO sysdatabases VALUES (@p0, @p1, @p2, @p3)", id, name, mdf, ldf);
        }

        long NextId() => Math.Max(4, All().Max(d => d.Id)) + 1; // 1 to 4 are SQL Server's system databases

        internal void Create(string name)
        {
            lock (this)
            {
                if (Find(name) != null) throw Error("Database '" + name + "' already exists. Choose a different database name.", 1801);
                string mdf = Path.Combine(Folder, name + ".mdf");
                if (File.Exists(mdf)) throw Error("Cannot create file '" + mdf + "' because it already exists. Change the file path or the file name, and retry the operation.", 5170);
                Add(NextId(), name);
            }
        }

        /// <summary>DROP DATABASE takes the database off the list and deletes its files; sp_detach_db leaves them whole.</summary>
        internal void Remove(string name, bool drop)
        {
            lock (this)
            {
                var db = Find(name) ?? throw (drop ? Error("Cannot drop the database '" + name + "', because it does not exist or you do not have permission.", 3701)
                    : Error("The database '" + name + "' does not exist. Supply a valid database name. To see available databases, use sys.databases.", 15010));
                if (InUse(db)) throw drop ? Error("Cannot drop database \"" + db.Name + "\" because it is currently in use.", 3702)
                    : Error("Cannot detach the database '" + db.Name + "' because it is currently in use.", 3703);
                Registry("DELETE FROM sysdatabases WHERE database_id = @p0", db.Id);
                SqliteConnection.ClearAllPools();
                if (!drop) return;
                File.Delete(db.Mdf);
                File.Delete(db.Ldf);
            }
        }

        internal void Attach(string name, string mdf, string ldf)
        {
            lock (this)
            {
                if (Find(name) != null) throw Error("Database '" + name + "' already exists. Choose a different database name.", 1801);
                foreach (var file in new[] { mdf, ldf })
                    if (!File.Exists(file)) throw Error("Unable to open the physical file \"" + file + "\". Operating system error 2: \"2(The system cannot find the file specified.)\".", 5120);
                Registry("INSERT INTO sysdatabases VALUES (@p0, @p1, @p2, @p3)", NextId(), name, Path.GetFullPath(mdf), Path.GetFullPath(ldf));
            }
        }

        internal static Exception Error(string message, int number) => new VistaDB.Diagnostic.VistaDBException(message, number);

        bool InUse(Database db)
        {
            lock (sessions) return sessions.Any(c => string.Equals(c.Database, db.Name, StringComparison.OrdinalIgnoreCase));
        }

        internal void Login(Connection c) { lock (sessions) sessions.Add(c); }
        internal void Logout(Connection c) { lock (sessions) sessions.Remove(c); }

        internal void Kill(Connection by, long spid)
        {
            Connection target;
            lock (sessions)
            {
                target = sessions.FirstOrDefault(c => c.Spid == spid);
                if (target == by) throw Error("Cannot use KILL to kill your own process.", 6104);
                if (target == null) throw Error("Process ID " + spid.ToString(CultureInfo.InvariantCulture) + " is not an active process ID.", 6106);
                sessions.Remove(target);
            }
            target.Close();
            target.Ended.WaitOne(5000); // its SQLite connection is closed too
        }

        /// <summary>The temp tables of one SQLite connection that the translator reads for DB_NAME, DB_ID, HAS_DBACCESS,
        /// @@SPID, sys.master_files and master..sysprocesses, filled with the server's state now.</summary>
        internal void Refresh(SqliteConnection cn, Connection me)
        {
            var dbs = All();
            List<Connection> list;
            lock (sessions) list = sessions.ToList();
            var sql = new List<(string, object[])> {
                ("CREATE TEMP TABLE IF NOT EXISTS sys_databases (database_id INTEGER, name TEXT COLLATE NOCASE, current INTEGER)", null),
                ("CREATE TEMP TABLE IF NOT EXISTS sys_master_files (database_id INTEGER, file_id INTEGER, type INTEGER, type_desc TEXT, name TEXT, physical_name TEXT, state INTEGER, size INTEGER)", null),
                ("CREATE TEMP TABLE IF NOT EXISTS sysprocesses (spid INTEGER, dbid INTEGER, current INTEGER)", null),
                ("DELETE FROM temp.sys_databases", null), ("DELETE FROM temp.sys_master_files", null), ("DELETE FROM temp.sysprocesses", null) };
            foreach (var db in dbs)
            {
                sql.Add(("INSERT INTO temp.sys_databases VALUES (@p0, @p1, @p2)", new object[] { db.Id, db.Name, string.Equals(db.Name, me.Database, StringComparison.OrdinalIgnoreCase) ? 1 : 0 }));
                sql.Add(("INSERT INTO temp.sys_master_files VALUES (@p0, 1, 0, 'ROWS', @p1, @p2, 0, @p3)", new object[] { db.Id, db.Name, db.Mdf, Pages(db.Mdf) }));
                sql.Add(("INSERT INTO temp.sys_master_files VALUES (@p0, 2, 1, 'LOG', @p1, @p2, 0, @p3)", new object[] { db.Id, db.Name + "_log", db.Ldf, Pages(db.Ldf) }));
            }
            foreach (var c in list)
                sql.Add(("INSERT INTO temp.sysprocesses VALUES (@p0, @p1, @p2)", new object[] { c.Spid, dbs.FirstOrDefault(d => string.Equals(d.Name, c.Database, StringComparison.OrdinalIgnoreCase))?.Id ?? 0, c == me ? 1 : 0 }));
            foreach (var (text, values) in sql)
                using (var cmd = new SqliteCommand(text, cn))
                {
                    for (int i = 0; values != null && i < values.Length; i++) cmd.Parameters.Add(new SqliteParameter("@p" + i.ToString(CultureInfo.InvariantCulture), values[i]));
                    cmd.ExecuteNonQuery();
                }
        }

        /// <summary>A file's size in SQL Server's 8 KB pages.</summary>
        static long Pages(string path) => File.Exists(path) ? (new FileInfo(path).Length + 8191) / 8192 : 0;
    }
}
