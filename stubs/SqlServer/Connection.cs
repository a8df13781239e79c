// Stands in for one session of SQL Server: the TDS 7.4 protocol as Mono 6.8's managed System.Data.SqlClient speaks it.
// PRELOGIN is answered "encryption not supported", so the login comes in the clear; LOGIN7 as sa; SQL batches; RPC by
// name and sp_executesql (ProcID 10); attention; the reset flag of a pooled connection (back to the login's database,
// SET NOCOUNT OFF). Replies are cut into packets of the size the client asked for.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;
using VistaDB.Provider;

namespace SqlServer
{
    sealed class Connection : IHost
    {
        const byte Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF;
        readonly Server server;
        readonly TcpClient client;
        readonly Stream stream;
        internal readonly ManualResetEvent Ended = new ManualResetEvent(false);
        internal long Spid;
        internal volatile string Database;
        string loginDatabase, announced;
        SqliteConnection cn;
        bool noCount;
        int packetSize = 4096;

        internal Connection(Server server, TcpClient client)
        {
            this.server = server;
            this.client = client;
            stream = client.GetStream();
        }

        internal void Close()
        {
            try { client.Close(); }
            catch (Exception) { }
        }

        internal void Run()
        {
            try
            {
                for (var (type, status, message) = Receive(); message != null; (type, status, message) = Receive())
                {
                    var w = new BinaryWriter(new MemoryStream(), Encoding.Unicode);
                    if (type == 0x12) PreLogin(w);
                    else if (type == 0x10) { if (!Login(message, w)) { Send(w); return; } }
                    else if (Database == null) return;
                    else
                    {
                        if ((status & 0x18) != 0) Reset(w);
                        if (type == 0x01) Batch(message, w);
                        else if (type == 0x03) Rpc(message, w);
                        else if (type == 0x06) Token(w, Done, 0x20, 0, 0); // attention: this server has already answered
                        else return;
                    }
                    Send(w);
                }
            }
            catch (Exception ex) when (ex is IOException || ex is ObjectDisposedException || ex is SocketException) { }
            catch (Exception ex) { Console.Error.WriteLine("spid " + Spid.ToString(CultureInfo.InvariantCulture) + " ended: " + ex); }
            finally
            {
                server.Logout(this);
                cn?.Dispose();
                Close();
                Ended.Set();
            }
        }

        // ---------------------------------------------------------------- packets

        byte[] ReadExactly(int n)
        {
            var b = new byte[n];
            for (int at = 0, got; at < n; at += got)
                if ((got = stream.Read(b, at, n - at)) == 0) return null;
            return b;
        }

        /// <summary>One message: the packets up to the one marked last; the status of its first packet.</summary>
        (byte, byte, byte[]) Receive()
        {
            var body = new MemoryStream();
            byte type = 0, status = 0;
            for (bool first = true; ; first = false)
            {
                var h = ReadExactly(8);
                var data = h == null ? null : ReadExactly((h[2] << 8 | h[3]) - 8);
                if (data == null) return (0, 0, null);
                if (first) { type = h[0]; status = h[1]; }
                body.Write(data, 0, data.Length);
                if ((h[1] & 1) != 0) return (type, status, body.ToArray());
            }
        }

        void Send(BinaryWriter w)
        {
            var data = ((MemoryStream)w.BaseStream).ToArray();
            int size = packetSize - 8;
            for (int at = 0, id = 1; at < data.Length || at == 0; at += size, id++)
            {
                int n = Math.Min(size, data.Length - at);
                bool last = at + n >= data.Length;
                var h = new byte[] { 0x04, (byte)(last ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), (byte)(Spid >> 8), (byte)Spid, (byte)id, 0 };
                stream.Write(h, 0, 8);
                stream.Write(data, at, n);
                if (last) break;
            }
            stream.Flush();
        }

        // ---------------------------------------------------------------- tokens

        static void BVarChar(BinaryWriter w, string s) { w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

        static void Token(BinaryWriter w, byte token, int status, int command, long count)
        {
            w.Write(token);
            w.Write((ushort)status);
            w.Write((ushort)command);
            w.Write(count);
        }

        static void EnvChange(BinaryWriter w, byte type, string value, string old)
        {
            w.Write((byte)0xE3);
            w.Write((ushort)(3 + 2 * (value.Length + old.Length)));
            w.Write(type);
            BVarChar(w, value);
            BVarChar(w, old);
        }

        static void Error(BinaryWriter w, int number, byte severity, string message)
        {
            const string server = "SqlServer", proc = "";
            w.Write((byte)0xAA);
            w.Write((ushort)(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 2 * proc.Length + 4));
            w.Write(number);
            w.Write((byte)1);
            w.Write(severity);
            w.Write((ushort)message.Length);
            w.Write(Encoding.Unicode.GetBytes(message));
            BVarChar(w, server);
            BVarChar(w, proc);
            w.Write(1);
        }

        /// <summary>The database the client was last told of, when USE or a reset changed it.</summary>
        void Announce(BinaryWriter w)
        {
            if (Database == announced) return;
            EnvChange(w, 1, Database, announced ?? "master");
            announced = Database;
        }

        // ---------------------------------------------------------------- login

        void PreLogin(BinaryWriter w)
        {
            // VERSION 11.0.3128, ENCRYPTION 2 = not supported, INSTOPT 0 = the instance matches, MARS 0 = off
            var options = new (byte, byte[])[] { (0, new byte[] { 11, 0, 0x0C, 0x38, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (4, new byte[] { 0 }) };
            int offset = options.Length * 5 + 1;
            foreach (var (option, data) in options)
            {
                w.Write(option);
                w.Write(new[] { (byte)(offset >> 8), (byte)offset, (byte)0, (byte)data.Length });
                offset += data.Length;
            }
            w.Write((byte)0xFF);
            foreach (var (_, data) in options) w.Write(data);
        }

        bool Login(byte[] m, BinaryWriter w)
        {
            int U(int at) => m[at] | m[at + 1] << 8;
            string Field(int at) => Encoding.Unicode.GetString(m, U(at), U(at + 2) * 2);
            var pw = new byte[U(46) * 2];
            for (int i = 0; i < pw.Length; i++) // the client swaps the nibbles of each byte and xors it with 0xA5
            {
                int b = m[U(44) + i] ^ 0xA5;
                pw[i] = (byte)((b & 0x0F) << 4 | b >> 4);
            }
            string user = Field(40), password = Encoding.Unicode.GetString(pw), catalog = Field(68);
            // Only the login sa is let in, with the one password the server holds, whereas SQL
            // Server checks the name and password against each of its own SQL logins.
            if (!string.Equals(user, "sa", StringComparison.OrdinalIgnoreCase) || password != server.Password)
            {
                Console.Error.WriteLine("login of '" + user + "' refused: wrong password");
                Error(w, 18456, 14, "Login failed for user '" + user + "'.");
                Token(w, Done, 2, 0, 0);
                return false;
            }
            var db = server.Find(catalog.Length == 0 ? "master" : catalog);
            if (db == null)
            {
                Console.Error.WriteLine("login of '" + user + "' refused: no database '" + catalog + "'");
                Error(w, 4060, 11, "Cannot open database \"" + catalog + "\" requested by the login. The login failed.");
                Error(w, 18456, 14, "Login failed for user '" + user + "'.");
                Token(w, Done, 2, 0, 0);
                return false;
            }
            packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(m, 8)));
            Use(db.Name);
            loginDatabase = db.Name;
            server.Login(this);
            Announce(w);
            w.Write((byte)0xE3); // the collation
            w.Write((ushort)8);
            w.Write(new byte[] { 7, 5 });
            w.Write(TdsType.Collation);
            w.Write((byte)0);
            EnvChange(w, 2, "us_english", "");
            EnvChange(w, 4, packetSize.ToString(CultureInfo.InvariantCulture), "4096");
            const string name = "Microsoft SQL Server";
            w.Write((byte)0xAD); // LOGINACK: T-SQL, TDS 7.4, the server's name and version
            w.Write((ushort)(1 + 4 + 1 + 2 * name.Length + 4));
            w.Write(new byte[] { 1, 0x74, 0, 0, 4 });
            BVarChar(w, name);
            w.Write(new byte[] { 11, 0, 0x0C, 0x38 });
            Token(w, Done, 0, 0, 0);
            return true;
        }

        void Use(string name)
        {
            var db = server.Find(name) ?? throw Server.Error("Database '" + name + "' does not exist. Make sure that the name is entered correctly.", 911);
            var next = Server.Open(db.Mdf);
            cn?.Dispose();
            cn = next;
            Database = db.Name;
        }

        /// <summary>A pooled connection taken again: the session starts over in the login's database.</summary>
        void Reset(BinaryWriter w)
        {
            noCount = false;
            if (Database != loginDatabase) Use(loginDatabase);
            // Only SET NOCOUNT and the database are put back before the reset is acknowledged with
            // ENVCHANGE 18, whereas SQL Server's reset also drops temporary tables, rolls back
            // open transactions and restores the other SET options.
            w.Write(new byte[] { 0xE3, 3, 0, 18, 0, 0 });
        }

        // ---------------------------------------------------------------- requests

        void Batch(byte[] m, BinaryWriter w)
        {
            int headers = BitConverter.ToInt32(m, 0);
            var s = new Session(cn, this) { NoCount = noCount };
            Exception error = null;
            try { s.Batch(Encoding.Unicode.GetString(m, headers, m.Length - headers)); }
            catch (Exception ex) { error = ex; }
            noCount = s.NoCount;
            Finish(w, s, Done, error, null);
        }

        sealed class Param
        {
            public string Name;
            public bool Output;
            public TdsType Type;
            public object Value;
        }

        void Rpc(byte[] m, BinaryWriter w)
        {
            var ps = new List<Param>();
            var s = new Session(cn, this) { NoCount = noCount };
            Dictionary<string, object> vars = null;
            Exception error = null;
            try
            {
                var r = new BinaryReader(new MemoryStream(m), Encoding.Unicode);
                r.BaseStream.Position = BitConverter.ToInt32(m, 0);
                int length = r.ReadUInt16();
                // Of the procedure IDs a client may send in place of a name, only 10 is known here
                // and any other gives an empty name, whereas SQL Server also serves sp_prepare,
                // sp_execute and the rest of its numbered procedures.
                string name = length == 0xFFFF ? (r.ReadUInt16() == 10 ? "sp_executesql" : "") : Encoding.Unicode.GetString(r.ReadBytes(length * 2));
                r.ReadUInt16(); // option flags
                while (r.BaseStream.Position < m.Length)
                {
                    var p = new Param { Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2)), Output = (r.ReadByte() & 1) != 0 };
                    p.Type = TdsType.Read(r);
                    p.Value = p.Type.ReadValue(r);
                    ps.Add(p);
                }
                var proc = Dialect.Lex(name);
                if (proc.Count == 1 && string.Equals(proc[0].Name, "sp_executesql", StringComparison.OrdinalIgnoreCase))
                {
                    foreach (var p in ps.Skip(2)) s.Vars[Dialect.Var(p.Name)] = Dialect.ToDb(p.Value);
                    s.Batch(ps.Count > 0 ? Convert.ToString(ps[0].Value, CultureInfo.InvariantCulture) : "");
                    vars = s.Vars;
                }
                else vars = s.Call(proc.Count > 0 ? proc[0].Name : "", ps.Select(p => (p.Name.Length > 0 ? p.Name : null, Dialect.ToDb(p.Value))).ToList());
            }
            catch (Exception ex) { error = ex; }
            Finish(w, s, DoneProc, error, () =>
            {
                w.Write((byte)0x79); // RETURNSTATUS
                w.Write(s.ReturnValue is DBNull ? 0 : Convert.ToInt32(s.ReturnValue, CultureInfo.InvariantCulture));
                for (int i = 0; i < ps.Count; i++)
                {
                    if (!ps[i].Output) continue;
                    var type = ps[i].Type.ForOutput();
                    w.Write((byte)0xAC); // RETURNVALUE
                    w.Write((ushort)i);
                    BVarChar(w, ps[i].Name);
                    w.Write((byte)1);
                    w.Write(0);
                    w.Write((ushort)1);
                    type.WriteInfo(w);
                    type.WriteValue(w, vars.TryGetValue(Dialect.Var(ps[i].Name), out var v) ? v : null);
                }
            });
        }

        /// <summary>The result sets and row counts of a request, its error or its output parameters, and its last DONE. The
        /// replies of a procedure call (and of sp_executesql) end their statements with DONEINPROC.</summary>
        void Finish(BinaryWriter w, Session s, byte done, Exception error, Action outputs)
        {
            byte inner = done == Done ? Done : DoneInProc;
            var results = new BinaryWriter(new MemoryStream(), Encoding.Unicode);
            try
            {
                foreach (var o in s.Outputs)
                {
                    if (o is DataTable table)
                    {
                        Write(results, table);
                        Token(results, inner, noCount ? 1 : 0x11, 0xC1, table.Rows.Count);
                    }
                    else Token(results, inner, 0x11, 0xC3, (int)o);
                }
                if (error == null) outputs?.Invoke();
            }
            catch (Exception ex) when (error == null) { error = ex; }
            if (error == null) results.Flush();
            var data = ((MemoryStream)results.BaseStream).ToArray();
            // On an error every result set and row count of the request is dropped and only the
            // error goes out, whereas SQL Server still sends what the statements before the
            // failing one produced.
            if (error == null) w.Write(data);
            else
            {
                var (number, message) = Describe(error);
                Console.Error.WriteLine("spid " + Spid.ToString(CultureInfo.InvariantCulture) + ": error " + number.ToString(CultureInfo.InvariantCulture) + ": " + message);
                Error(w, number, 16, message);
            }
            Announce(w);
            Token(w, done, error == null ? 0 : 2, 0, 0);
        }

        static (int, string) Describe(Exception ex)
        {
            if (ex is VistaDBException v && v.ErrorCode > 1 && v.InnerException == null) return (v.ErrorCode, v.Message);
            string message = ex.Message.Split('\n').Last().Trim(); // Mono.Data.Sqlite: "SQLite error\nno such table: x"
            const string noTable = "no such table: ";
            // Only SQLite's missing-table message gets SQL Server's number 208, and any other
            // failure that is not a VistaDB error is reported as 50000, which SQL Server uses for
            // messages raised by its callers with RAISERROR rather than for its own errors.
            if (message.StartsWith(noTable, StringComparison.Ordinal)) return (208, "Invalid object name '" + message.Substring(noTable.Length) + "'.");
            return (50000, message);
        }

        static void Write(BinaryWriter w, DataTable table)
        {
            var types = table.Columns.Cast<DataColumn>().Select(TdsType.For).ToList();
            w.Write((byte)0x81); // COLMETADATA
            w.Write((ushort)types.Count);
            for (int i = 0; i < types.Count; i++)
            {
                w.Write(0); // user type
                // Every column is described as nullable and updatable, whereas SQL Server flags
                // each column by whether it can really hold null and be updated.
                w.Write((ushort)0x0009); // nullable, updatable
                types[i].WriteInfo(w);
                BVarChar(w, table.Columns[i].ColumnName);
            }
            foreach (DataRow row in table.Rows)
            {
                w.Write((byte)0xD1); // ROW
                for (int i = 0; i < types.Count; i++) types[i].WriteValue(w, row[i]);
            }
        }

        // ---------------------------------------------------------------- what the server carries out itself

        bool IHost.Statement(Session session, Stmt st)
        {
            var t = st.T;
            switch (st.Kind)
            {
                case "USE":
                    Use(t[1].Name);
                    session.Use(cn);
                    return true;
                case "KILL":
                    server.Kill(this, long.Parse(t[1].Text, CultureInfo.InvariantCulture));
                    return true;
                case "CREATE" when t.Count > 2 && t[1].Is("DATABASE"):
                    server.Create(t[2].Name);
                    return true;
                case "DROP" when t.Count > 2 && t[1].Is("DATABASE"):
                    server.Remove(t[2].Name, true);
                    return true;
            }
            return false;
        }

        bool IHost.Procedure(Session session, string name, List<(string Name, object Value)> args)
        {
            string Arg(int i) => Convert.ToString(args[i].Value, CultureInfo.InvariantCulture);
            if (string.Equals(name, "sp_detach_db", StringComparison.OrdinalIgnoreCase)) server.Remove(Arg(0), false);
            else if (string.Equals(name, "sp_attach_db", StringComparison.OrdinalIgnoreCase) && args.Count >= 3) server.Attach(Arg(0), Arg(1), Arg(2));
            else return false;
            return true;
        }

        void IHost.Refresh(SqliteConnection connection) { server.Refresh(connection, this); }
    }
}
