// Stands in for the SQL engine of VistaDB 4: the one place where its SQL Server-like dialect is turned into SQLite's and
// where T-SQL batches and stored procedures are carried out.
//  - Names: [brackets] stay (SQLite reads them), a leading dbo. is dropped.
//  - Expressions: + joins text (typeof decides when no literal shows it), @@IDENTITY and SCOPE_IDENTITY() -> last_insert_rowid(),
//    GetDate() -> local datetime, ISNULL -> IFNULL, LEN -> LENGTH, @variables are bound as parameters,
//    a text literal in the current culture's full date-time form ('" & Now & "') is stored as ISO text.
//  - CREATE TABLE with SQL Server types (SmallDateTime -> DATETIME, text columns compare without case as in SQL Server),
//    IDENTITY -> INTEGER PRIMARY KEY AUTOINCREMENT; ALTER TABLE ADD column / ADD CONSTRAINT PRIMARY KEY /
//    ALTER COLUMN [type] [IDENTITY] (the table is rebuilt; IDENTITY on an identity column restarts its count).
//  - CREATE/ALTER/DROP PROCEDURE keep the text in the table StoredProcedures; a call runs the body: BEGIN/END,
//    IF/ELSE, DECLARE, SET @x = expr | SELECT ..., SELECT @x = ..., RETURN, and any other statement through SQLite.
//    Statements need no semicolons between them; output parameters are read back from the variables.
//  - The T-SQL that the SQL Server stand-in (stubs/SqlServer) also runs: WHILE, PRINT, EXEC(@sql), EXEC or a bare call of a
//    procedure with positional or named arguments (missing and extra ones are errors there), CREATE FUNCTION (kept, not run),
//    alias = expr in a select list, CONVERT, TEXTPTR, DATALENGTH, READTEXT, UPDATETEXT, ALTER TABLE ADD DEFAULT ... FOR, 0x0,
//    the leading-dot name .t.col, db..t; the server's own views and functions (sys.master_files, master..sysprocesses,
//    DB_NAME, DB_ID, HAS_DBACCESS, @@SPID) read temp tables that its IHost fills, and USE, CREATE/DROP DATABASE and KILL
//    are carried out by that host.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;

namespace VistaDB.Provider
{
    enum K { Word, Var, Str, Num, Op, Raw }

    sealed class Tok
    {
        public K Kind;
        public string Text;  // as written to SQLite
        public string Up;    // upper case of a single unquoted word (keywords), else null
        public string Name;  // a word's last part without quotes; a string literal's value
        public bool Concat;  // a Raw made by joining text

        public Tok(K kind, string text) { Kind = kind; Text = text; }
        public bool Is(string s) => Kind == K.Op ? Text == s : Up == s;
        public override string ToString() => Text;
    }

    sealed class Stmt
    {
        public string Kind = "";
        public List<Tok> T;
        public List<Stmt> Body;
        public Stmt Then, Else;
    }

    static class Dialect
    {
        internal static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        static readonly HashSet<string> Breakers = new HashSet<string> {
            "SELECT", "INSERT", "UPDATE", "DELETE", "SET", "DECLARE", "IF", "ELSE", "BEGIN", "END", "ALTER", "CREATE", "DROP", "RETURN",
            "WHILE", "PRINT", "EXEC", "EXECUTE", "USE", "KILL" };

        /// <summary>The words that start a statement; a batch that starts with another name calls that procedure.</summary>
        internal static readonly HashSet<string> Starts = new HashSet<string>(Breakers) { "BLOCK", "READTEXT", "UPDATETEXT", "WITH", "TRUNCATE" };

        static readonly HashSet<string> Keywords = new HashSet<string> {
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "ON", "AS", "BY", "ORDER", "GROUP", "HAVING", "JOIN", "INNER", "LEFT",
            "RIGHT", "OUTER", "CROSS", "FULL", "UNION", "ALL", "DISTINCT", "SET", "VALUES", "INTO", "INSERT", "UPDATE", "DELETE",
            "IS", "IN", "LIKE", "BETWEEN", "ESCAPE", "CASE", "WHEN", "THEN", "ELSE", "ASC", "DESC", "EXISTS", "TOP", "IF",
            "BEGIN", "RETURN", "DECLARE", "COLLATE", "WITH", "LIMIT", "OFFSET", "EXCEPT", "INTERSECT" };

        internal static VistaDBException Err(string message, int number = 1) => new VistaDBException(message, number);

        /// <summary>Opens the .vdb4 file; VistaDB refuses a file that is not there, so does this.</summary>
        internal static SqliteConnection Open(string dataSource)
        {
            string path = FilePath(dataSource);
            if (string.IsNullOrEmpty(path) || !File.Exists(path)) throw new VistaDBException("Database file not found: " + dataSource, 100);
            var cn = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, FailIfMissing = true }.ConnectionString);
            try { cn.Open(); }
            catch (SqliteException ex) { cn.Dispose(); throw new VistaDBException(ex.Message, (int)ex.ErrorCode, ex); }
            return cn;
        }

        /// <summary>The callers build paths with backslashes.</summary>
        internal static string FilePath(string dataSource) =>
            Path.DirectorySeparatorChar == '/' ? (dataSource ?? "").Replace('\\', '/') : dataSource ?? "";

        // ---------------------------------------------------------------- tokens

        static char At(string s, int i) => i < s.Length ? s[i] : '\0';
        static bool PartStart(char c) => c == '[' || c == '"' || char.IsLetter(c) || c == '_' || c == '#';
        static bool NameChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$';
        internal static string Quote(string value) => "'" + value.Replace("'", "''") + "'";
        internal static string Bracket(string name) => "[" + name.Replace("]", "]]") + "]";
        internal static string Join(IEnumerable<Tok> ts) => string.Join(" ", ts.Select(t => t.Text));

        internal static List<Tok> Lex(string s)
        {
            var ts = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && At(s, i + 1) == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && At(s, i + 1) == '*') { int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? n : e + 2; continue; }
                if (c == '\'' || ((c == 'N' || c == 'n') && At(s, i + 1) == '\''))
                {
                    i += c == '\'' ? 1 : 2;
                    var sb = new StringBuilder();
                    while (i < n)
                    {
                        if (s[i] == '\'') { if (At(s, i + 1) != '\'') { i++; break; } i++; }
                        sb.Append(s[i++]);
                    }
                    ts.Add(new Tok(K.Str, Quote(sb.ToString())) { Name = sb.ToString() });
                    continue;
                }
                if (c == '@')
                {
                    int st = i++;
                    if (At(s, i) == '@') i++;
                    while (i < n && NameChar(s[i])) i++;
                    ts.Add(new Tok(K.Var, s.Substring(st, i - st)));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && char.IsDigit(At(s, i + 1))))
                {
                    int st = i;
                    if (c == '0' && (At(s, i + 1) == 'x' || At(s, i + 1) == 'X'))
                    {
                        i += 2;
                        while (i < n && Uri.IsHexDigit(s[i])) i++;
                        string hex = s.Substring(st + 2, i - st - 2);
                        ts.Add(new Tok(K.Raw, "X'" + (hex.Length % 2 == 1 ? "0" : "") + hex + "'"));
                        continue;
                    }
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if ((At(s, i) == 'e' || At(s, i) == 'E') && (char.IsDigit(At(s, i + 1)) || ("+-".IndexOf(At(s, i + 1)) >= 0 && char.IsDigit(At(s, i + 2)))))
                        for (i += 2; i < n && char.IsDigit(s[i]); i++) { }
                    ts.Add(new Tok(K.Num, s.Substring(st, i - st)));
                    continue;
                }
                if (c == '.' && PartStart(At(s, i + 1))) { i++; continue; } // .Table.col: SQL Server reads the name without its dot
                if (PartStart(c))
                {
                    var parts = new List<string>();
                    var quoted = new List<bool>();
                    while (true)
                    {
                        char q = s[i];
                        if (q == '[' || q == '"')
                        {
                            char close = q == '[' ? ']' : '"';
                            var sb = new StringBuilder();
                            for (i++; i < n; i++)
                            {
                                if (s[i] == close) { if (At(s, i + 1) != close) { i++; break; } i++; }
                                sb.Append(s[i]);
                            }
                            parts.Add(sb.ToString()); quoted.Add(true);
                        }
                        else
                        {
                            int st = i;
                            while (i < n && NameChar(s[i])) i++;
                            parts.Add(s.Substring(st, i - st)); quoted.Add(false);
                        }
                        if (At(s, i) == '.' && At(s, i + 1) == '*') { parts.Add("*"); quoted.Add(false); i += 2; break; }
                        if (At(s, i) == '.' && PartStart(At(s, i + 1))) { i++; continue; }
                        if (At(s, i) == '.' && At(s, i + 1) == '.' && PartStart(At(s, i + 2))) { i += 2; continue; } // db..table
                        break;
                    }
                    if (parts.Count > 1 && string.Equals(parts[0], "dbo", StringComparison.OrdinalIgnoreCase)) { parts.RemoveAt(0); quoted.RemoveAt(0); }
                    string text = string.Join(".", parts.Select((p, k) => quoted[k] ? Bracket(p) : p));
                    ts.Add(new Tok(K.Word, text) { Up = parts.Count == 1 && !quoted[0] ? parts[0].ToUpperInvariant() : null, Name = parts[parts.Count - 1] });
                    continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "||") { ts.Add(new Tok(K.Op, two)); i += 2; continue; }
                ts.Add(new Tok(K.Op, c.ToString()));
                i++;
            }
            return ts;
        }

        internal static int CloseOf(List<Tok> t, int open)
        {
            int d = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].Is("(")) d++;
                else if (t[i].Is(")") && --d == 0) return i;
            }
            return t.Count;
        }

        /// <summary>Splits at the commas outside parentheses.</summary>
        internal static List<List<Tok>> Split(List<Tok> t)
        {
            var list = new List<List<Tok>> { new List<Tok>() };
            int d = 0;
            foreach (var k in t)
            {
                if (k.Is("(")) d++;
                else if (k.Is(")")) d--;
                else if (d == 0 && k.Is(",")) { list.Add(new List<Tok>()); continue; }
                list[list.Count - 1].Add(k);
            }
            return list;
        }

        // ---------------------------------------------------------------- statements

        internal static List<Stmt> ParseBlock(List<Tok> t, ref int i, bool untilEnd)
        {
            var list = new List<Stmt>();
            while (i < t.Count)
            {
                if (t[i].Is(";")) { i++; continue; }
                if (untilEnd && t[i].Is("END")) { i++; return list; }
                list.Add(ParseStmt(t, ref i));
            }
            if (untilEnd) throw Err("BEGIN without END.");
            return list;
        }

        static Stmt ParseStmt(List<Tok> t, ref int i)
        {
            string u = t[i].Up ?? "";
            if (u == "BEGIN") { i++; return new Stmt { Kind = "BLOCK", Body = ParseBlock(t, ref i, true) }; }
            if (u == "IF" || u == "WHILE")
            {
                int s = ++i, d = 0;
                for (; i < t.Count && !(d == 0 && t[i].Up != null && Breakers.Contains(t[i].Up)); i++)
                    d += t[i].Is("(") ? 1 : t[i].Is(")") ? -1 : 0;
                if (i >= t.Count) throw Err(u + " without a statement.");
                var st = new Stmt { Kind = u, T = t.GetRange(s, i - s), Then = ParseStmt(t, ref i) };
                while (i < t.Count && t[i].Is(";")) i++;
                if (u == "IF" && i < t.Count && t[i].Is("ELSE")) { i++; st.Else = ParseStmt(t, ref i); }
                return st;
            }
            int start = i++, depth = 0, cases = 0;
            bool sawSet = false, sawValues = false;
            for (; i < t.Count; i++)
            {
                var k = t[i];
                if (k.Is("(")) { depth++; continue; }
                if (k.Is(")")) { depth--; continue; }
                if (depth != 0) continue;
                if (k.Is(";")) break;
                string w = k.Up;
                if (w == "CASE") cases++;
                else if (w == "END" && cases > 0) cases--;
                else if (w == "VALUES") sawValues = true;
                else if (w != null && Breakers.Contains(w) && !(w == "ELSE" && cases > 0))
                {
                    var prev = t[i - 1];
                    if (w == "SET" && u == "UPDATE" && !sawSet) { sawSet = true; continue; }
                    if (w == "SELECT" && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("="))) continue;
                    if (w == "SELECT" && u == "INSERT" && !sawValues) { sawValues = true; continue; }
                    if (w == "SELECT" && u == "CREATE" && prev.Is("AS")) continue; // CREATE VIEW v AS SELECT
                    if ((w == "ALTER" || w == "DROP") && u == "ALTER" && i == start + 3) continue;
                    break;
                }
            }
            var stmt = new Stmt { Kind = u, T = t.GetRange(start, i - start) };
            if (i < t.Count && t[i].Is(";")) i++;
            return stmt;
        }

        // ---------------------------------------------------------------- expressions

        /// <summary>Writes a statement or expression in SQLite's SQL; the variables it names are added to used.</summary>
        internal static string Translate(List<Tok> toks, ISet<string> used)
        {
            var ts = new List<Tok>();
            toks = Aliases(toks);
            // LEN is rewritten to SQLite's LENGTH, which keeps trailing spaces and counts the
            // bytes of a blob, whereas SQL Server's LEN leaves out trailing spaces.
            for (int i = 0; i < toks.Count; i++)
            {
                var k = toks[i];
                if (k.Kind == K.Var)
                {
                    string up = k.Text.ToUpperInvariant();
                    // @@IDENTITY and SCOPE_IDENTITY() both become last_insert_rowid(), the rowid
                    // of the connection's latest insert into any rowid table, with or without an
                    // identity column; SQL Server keeps the two apart, lets @@IDENTITY also see
                    // values made by triggers, and gives NULL when no identity value was made.
                    // @@ROWCOUNT becomes changes(), which counts only the rows of the latest
                    // INSERT, UPDATE or DELETE, whereas SQL Server sets @@ROWCOUNT after every
                    // statement, a SELECT's rows included.
                    if (up == "@@IDENTITY") ts.Add(new Tok(K.Raw, "last_insert_rowid()"));
                    else if (up == "@@ROWCOUNT") ts.Add(new Tok(K.Raw, "changes()"));
                    else if (up == "@@SPID") ts.Add(new Tok(K.Raw, "(SELECT spid FROM temp.sysprocesses WHERE current = 1)"));
                    else if (up.StartsWith("@@", StringComparison.Ordinal)) throw Err("Unknown system variable " + k.Text + ".");
                    else { string v = Var(k.Text); used?.Add(v); ts.Add(new Tok(K.Raw, "@" + v)); }
                }
                else if ((k.Up == "GETDATE" || k.Up == "SCOPE_IDENTITY") && i + 2 < toks.Count && toks[i + 1].Is("(") && toks[i + 2].Is(")"))
                {
                    // datetime('now','localtime') gives text to the whole second in the form
                    // yyyy-MM-dd HH:mm:ss, whereas SQL Server's GETDATE() returns a datetime value
                    // that keeps fractions of a second.
                    ts.Add(new Tok(K.Raw, k.Up == "GETDATE" ? "datetime('now','localtime')" : "last_insert_rowid()"));
                    i += 2;
                }
                else if (k.Kind == K.Word && SysViews.TryGetValue(k.Text, out var view)) ts.Add(new Tok(K.Raw, view));
                else if (k.Up != null && Functions.Contains(k.Up) && i + 1 < toks.Count && toks[i + 1].Is("("))
                {
                    int j = CloseOf(toks, i + 1);
                    var inner = toks.GetRange(i + 2, Math.Min(j, toks.Count) - i - 2);
                    string arg = inner.Count > 0 ? Translate(inner, used) : null;
                    switch (k.Up)
                    {
                        case "DB_NAME": ts.Add(new Tok(K.Raw, "(SELECT name FROM temp.sys_databases WHERE " + (arg == null ? "current = 1)" : "database_id = (" + arg + "))"))); break;
                        case "DB_ID": ts.Add(new Tok(K.Raw, "(SELECT database_id FROM temp.sys_databases WHERE " + (arg == null ? "current = 1)" : "name = (" + arg + "))"))); break;
                        case "HAS_DBACCESS": ts.Add(new Tok(K.Raw, "(SELECT count(*) FROM temp.sys_databases WHERE name = (" + arg + "))")); break;
                        case "TEXTPTR": ts.Add(new Tok(K.Raw, "CAST(printf('%016d', rowid) AS BLOB)")); break; // a pointer is the row's id
                        // This counts the bytes of the value as SQLite holds it, so text is
                        // measured in the database's encoding and a number by its text form (3 for
                        // 123). SQL Server gives two bytes per character for nvarchar and the size
                        // of the type for a number (4 for an int).
                        case "DATALENGTH": ts.Add(new Tok(K.Raw, "length(CAST(" + arg + " AS BLOB))")); break;
                        // Only the type and the expression are used. A third, style argument,
                        // which in SQL Server picks the date or number format of the result, is
                        // dropped.
                        default: // CONVERT(type, expr [, style])
                            var parts = Split(inner);
                            ts.Add(new Tok(K.Raw, "CAST(" + Translate(parts[1], used) + " AS " + parts[0][0].Name + string.Concat(parts[0].Skip(1).Select(x => x.Text)) + ")"));
                            break;
                    }
                    i = j;
                }
                else if (k.Up == "ISNULL" || k.Up == "LEN") ts.Add(new Tok(K.Word, k.Up == "LEN" ? "LENGTH" : "IFNULL"));
                else if (k.Up == "CLUSTERED" || k.Up == "NONCLUSTERED") { }
                else if (k.Kind == K.Str && DateTime.TryParseExact(k.Name, "G", CultureInfo.CurrentCulture, DateTimeStyles.None, out var d))
                    ts.Add(new Tok(K.Str, Quote(d.ToString("yyyy-MM-dd HH:mm:ss", Inv))));
                else ts.Add(k);
            }
            return Join(Fold(ts));
        }

        internal static string Var(string name) => name.TrimStart('@').ToLowerInvariant();

        /// <summary>SQL Server's own views, as the temp tables that the server's IHost fills.</summary>
        static readonly Dictionary<string, string> SysViews = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase) {
            { "sys.master_files", "temp.sys_master_files" }, { "master.sysprocesses", "temp.sysprocesses" } };

        static readonly HashSet<string> Functions = new HashSet<string> { "DB_NAME", "DB_ID", "HAS_DBACCESS", "TEXTPTR", "DATALENGTH", "CONVERT" };

        /// <summary>SELECT name = expr, ...: the select list's items in SQL Server's other form, expr AS name.</summary>
        static List<Tok> Aliases(List<Tok> t)
        {
            if (t.Count < 3 || !t[0].Is("SELECT")) return t;
            var list = new List<Tok> { t[0] };
            int i = 1, d = 0, item = 1;
            for (; i <= t.Count; i++)
            {
                bool end = i == t.Count || d == 0 && (t[i].Is(",") || t[i].Is("FROM"));
                if (i < t.Count && !end) { d += t[i].Is("(") ? 1 : t[i].Is(")") ? -1 : 0; continue; }
                var it = t.GetRange(item, i - item);
                if (it.Count > 2 && it[0].Kind == K.Word && Atom(it[0]) && it[1].Is("=")) list.AddRange(it.Skip(2).Concat(new[] { new Tok(K.Word, "AS"), it[0] }));
                else list.AddRange(it);
                if (i == t.Count || t[i].Is("FROM")) break;
                list.Add(t[i]);
                item = i + 1;
            }
            list.AddRange(t.Skip(i));
            return list;
        }

        /// <summary>Turns each parenthesised group into one token, inner groups first, and rewrites + in every group.</summary>
        static List<Tok> Fold(List<Tok> ts)
        {
            var list = new List<Tok>();
            for (int i = 0; i < ts.Count; i++)
            {
                if (!ts[i].Is("(")) { list.Add(ts[i]); continue; }
                int j = CloseOf(ts, i);
                list.Add(new Tok(K.Raw, "(" + Join(Fold(ts.GetRange(i + 1, Math.Min(j, ts.Count) - i - 1))) + ")"));
                i = j;
            }
            Plus(list);
            return list;
        }

        static bool Atom(Tok k) => k.Kind != K.Op && (k.Kind != K.Word || k.Up == null || !Keywords.Contains(k.Up));
        static bool Group(Tok k) => k.Kind == K.Raw && k.Text.StartsWith("(", StringComparison.Ordinal);
        static bool IsOp(Tok k, params string[] ops) => k.Kind == K.Op && ops.Contains(k.Text);

        /// <summary>First token of the operand that ends at i: a function call takes its name, END its CASE.</summary>
        static int AtomStart(List<Tok> t, int i)
        {
            if (t[i].Is("END"))
            {
                for (int d = 0, j = i; j >= 0; j--)
                {
                    if (t[j].Is("END")) d++;
                    else if (t[j].Is("CASE") && --d == 0) return j;
                }
            }
            return Group(t[i]) && i > 0 && t[i - 1].Kind == K.Word && Atom(t[i - 1]) ? i - 1 : i;
        }

        /// <summary>Last token of the operand that starts at i, or -1.</summary>
        static int AtomEnd(List<Tok> t, int i)
        {
            if (i >= t.Count) return -1;
            if (t[i].Is("CASE"))
            {
                for (int d = 0, j = i; j < t.Count; j++)
                {
                    if (t[j].Is("CASE")) d++;
                    else if (t[j].Is("END") && --d == 0) return j;
                }
                return -1;
            }
            if (!Atom(t[i])) return -1;
            return t[i].Kind == K.Word && i + 1 < t.Count && Group(t[i + 1]) ? i + 1 : i;
        }

        /// <summary>SQL Server's +: text joins text. With a text literal on either side it is ||, with a number literal it
        /// stays +, else typeof chooses when the row is read.</summary>
        static void Plus(List<Tok> t)
        {
            for (int p = 1; p < t.Count; p++)
            {
                if (!t[p].Is("+") || !(Atom(t[p - 1]) || t[p - 1].Is("END"))) continue;
                int l = p - 1;
                while (true)
                {
                    int s = AtomStart(t, l), j = s - 1;
                    if (j > 0 && IsOp(t[j], "*", "/", "%", "||", "+", "-") && (Atom(t[j - 1]) || t[j - 1].Is("END"))) { l = j - 1; continue; }
                    l = j >= 0 && IsOp(t[j], "+", "-") && (j == 0 || !Atom(t[j - 1])) ? j : s;
                    break;
                }
                int r = p + 1 < t.Count && IsOp(t[p + 1], "+", "-") ? p + 2 : p + 1;
                int e = AtomEnd(t, r);
                if (e < 0) continue;
                while (e + 2 < t.Count && IsOp(t[e + 1], "*", "/", "%", "||") && AtomEnd(t, e + 2) > 0) e = AtomEnd(t, e + 2);
                var left = t.GetRange(l, p - l);
                var right = t.GetRange(p + 1, e - p);
                string a = Join(left), b = Join(right);
                bool text = left.Count == 1 && (left[0].Kind == K.Str || left[0].Concat) || right.Count == 1 && (right[0].Kind == K.Str || right[0].Concat);
                if (!text && (left.Count == 1 && left[0].Kind == K.Num || right.Count == 1 && right[0].Kind == K.Num)) continue;
                string sql = text ? "(" + a + " || " + b + ")"
                    : "(CASE WHEN typeof(" + a + ") = 'text' OR typeof(" + b + ") = 'text' THEN " + a + " || " + b + " ELSE " + a + " + " + b + " END)";
                t.RemoveRange(l, e - l + 1);
                t.Insert(l, new Tok(K.Raw, sql) { Concat = text });
                p = l;
            }
        }

        // ---------------------------------------------------------------- tables

        sealed class Col
        {
            public string Name, Type = "", Default;
            public bool NotNull, Identity, Key;
        }

        static readonly string[] ColWords = { "NOT", "NULL", "IDENTITY", "PRIMARY", "DEFAULT", "CONSTRAINT", "UNIQUE", "CHECK", "REFERENCES", "COLLATE" };

        /// <summary>The columns and key of a table, read from a CREATE TABLE or from SQLite, written as SQLite's CREATE TABLE.</summary>
        internal sealed class TableModel
        {
            readonly List<Col> cols = new List<Col>();
            List<string> key = new List<string>();

            public TableModel() { }
            public TableModel(List<Tok> column) { Add(column); }

            /// <summary>From PRAGMA table_info; an INTEGER key of a table made with AUTOINCREMENT is an identity.</summary>
            public TableModel(DataTable info, bool autoincrement)
            {
                foreach (DataRow r in info.Rows)
                    cols.Add(new Col { Name = (string)r["name"], Type = Convert.ToString(r["type"], Inv), NotNull = Convert.ToInt64(r["notnull"], Inv) != 0, Default = r["dflt_value"] as string });
                key = info.Rows.Cast<DataRow>().Where(r => Convert.ToInt64(r["pk"], Inv) > 0).OrderBy(r => Convert.ToInt64(r["pk"], Inv)).Select(r => (string)r["name"]).ToList();
                if (autoincrement && key.Count == 1 && string.Equals(Find(key[0]).Type, "INTEGER", StringComparison.OrdinalIgnoreCase)) Find(key[0]).Identity = true;
            }

            Col Find(string name) => cols.FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
            public List<string> Names() => cols.Select(c => c.Name).ToList();
            public bool NeedsRebuild => cols.Any(c => c.Identity || c.Key);
            public bool IsIdentity(string name) => Find(name)?.Identity == true;
            public void SetKey(List<string> columns) { key = columns; }
            public void SetDefault(string name, string value) { (Find(name) ?? throw Err("Column " + name + " not found.")).Default = value; }
            public string ColumnSql(int index) => ColSql(cols[index]);

            public void Add(List<Tok> item)
            {
                var c = ParseCol(item);
                cols.Add(c);
                if (c.Key) key = new List<string> { c.Name };
            }

            /// <summary>ALTER COLUMN: the new type, NULL or NOT NULL, IDENTITY.</summary>
            public void Replace(List<Tok> item)
            {
                var c = ParseCol(item);
                var old = Find(c.Name) ?? throw Err("Column " + c.Name + " not found.");
                if (c.Type != "") old.Type = c.Type;
                old.NotNull = c.NotNull;
                old.Identity = c.Identity;
                if (c.Default != null) old.Default = c.Default;
                if (c.Identity) key = new List<string> { old.Name };
            }

            public string Sql(string name)
            {
                var items = cols.Select(ColSql).ToList();
                // When a column is an identity, it becomes the key and any other key is left out.
                // SQL Server lets an identity column sit beside a primary key made of other
                // columns.
                if (key.Count > 0 && !cols.Any(c => c.Identity)) items.Add("PRIMARY KEY (" + string.Join(", ", key.Select(Bracket)) + ")");
                return "CREATE TABLE " + Bracket(name) + " (" + string.Join(", ", items) + ")";
            }
        }

        static Col ParseCol(List<Tok> it)
        {
            var c = new Col { Name = it[0].Name };
            int i = 1, n = it.Count;
            if (i < n && it[i].Kind == K.Word && !ColWords.Contains(it[i].Up))
            {
                c.Type = it[i++].Name; // [int], [varchar](250): SQL Server scripts bracket their types
                if (i < n && it[i].Is("(")) { int j = CloseOf(it, i); c.Type += "(" + string.Concat(it.GetRange(i + 1, j - i - 1).Select(x => x.Text)) + ")"; i = j + 1; }
            }
            while (i < n)
            {
                string u = it[i].Up;
                if (u == "NOT" && i + 1 < n && it[i + 1].Is("NULL")) { c.NotNull = true; i += 2; }
                else if (u == "IDENTITY") { c.Identity = true; i = i + 1 < n && it[i + 1].Is("(") ? CloseOf(it, i + 1) + 1 : i + 1; }
                else if (u == "PRIMARY") { c.Key = true; i += 2; }
                else if (u == "DEFAULT")
                {
                    int s = ++i;
                    while (i < n && !(it[i].Kind == K.Word && ColWords.Contains(it[i].Up))) i = it[i].Is("(") ? CloseOf(it, i) + 1 : i + 1;
                    c.Default = Translate(it.GetRange(s, Math.Min(i, n) - s), null);
                }
                else i++;
            }
            return c;
        }

        /// <summary>SmallDateTime is stored as DATETIME so that it reads back as a date; text compares without case.</summary>
        static string ColSql(Col c)
        {
            string up = c.Type.ToUpperInvariant();
            // Here a smalldatetime keeps the seconds of the text it is given, whereas SQL Server
            // rounds smalldatetime values to the minute.
            string type = c.Identity ? "INTEGER" : up.StartsWith("SMALLDATETIME", StringComparison.Ordinal) || up.StartsWith("DATETIME2", StringComparison.Ordinal) ? "DATETIME" : c.Type;
            var sb = new StringBuilder(Bracket(c.Name) + " " + type);
            // An identity column is always INTEGER, whatever type was declared. ParseCol skips the
            // seed and increment of IDENTITY(seed, increment), so AUTOINCREMENT counts up from 1
            // in steps of 1 where SQL Server would follow those arguments.
            if (c.Identity) sb.Append(" PRIMARY KEY AUTOINCREMENT");
            else if (c.NotNull) sb.Append(" NOT NULL");
            if (c.Default != null) sb.Append(" DEFAULT (" + c.Default + ")");
            // NOCASE folds only the 26 ASCII letters, so accented and other non-ASCII letters
            // still compare with case. SQL Server's usual case-insensitive collations fold them as
            // well.
            if (up.Contains("CHAR") || up.Contains("TEXT")) sb.Append(" COLLATE NOCASE");
            return sb.ToString();
        }

        internal static List<string> KeyColumns(List<Tok> t, int from)
        {
            int open = t.FindIndex(from, x => x.Is("("));
            if (open < 0) throw Err("PRIMARY KEY without columns.");
            return Split(t.GetRange(open + 1, CloseOf(t, open) - open - 1)).Where(x => x.Count > 0).Select(x => x[0].Name).ToList();
        }

        // ---------------------------------------------------------------- procedures

        internal sealed class Proc
        {
            public List<(string Name, List<Tok> Default)> Params = new List<(string, List<Tok>)>();
            public List<Stmt> Body;
        }

        /// <summary>[CREATE|ALTER] PROCEDURE name [(] @p type [= default] [OUT], ... [)] AS body</summary>
        internal static Proc ParseProc(List<Tok> t)
        {
            var p = new Proc();
            int i = 3;
            bool paren = i < t.Count && t[i].Is("(");
            if (paren) i++;
            while (i < t.Count && t[i].Kind == K.Var)
            {
                string name = Var(t[i++].Text);
                if (i < t.Count && t[i].Is("AS")) i++; // @p AS type
                List<Tok> def = null;
                for (int d = 0; i < t.Count; i++)
                {
                    var k = t[i];
                    if (k.Is("(")) d++;
                    else if (k.Is(")")) { if (d == 0) break; d--; }
                    else if (d == 0 && (k.Is(",") || k.Is("AS"))) break;
                    else if (d == 0 && k.Is("=")) def = new List<Tok>();
                    else if (def != null && !k.Is("OUT") && !k.Is("OUTPUT")) def.Add(k);
                }
                p.Params.Add((name, def));
                if (i < t.Count && t[i].Is(",")) i++;
            }
            if (paren && i < t.Count && t[i].Is(")")) i++;
            if (i >= t.Count || !t[i].Is("AS")) throw Err("AS expected after the parameters of the procedure.");
            i++;
            p.Body = ParseBlock(t, ref i, false);
            return p;
        }

        internal static object ToDb(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                // Dates go in as text to the second, so fractions of a second are lost; SQL
                // Server's datetime keeps them to about three milliseconds.
                case DateTime d: return d.ToString("yyyy-MM-dd HH:mm:ss", Inv);
                case bool b: return b ? 1L : 0L;
                case Guid g: return g.ToString();
                case Enum e: return Convert.ToInt64(e, Inv);
                // A decimal is passed as a double and keeps only about 15 to 17 significant
                // digits, whereas SQL Server stores decimal values exactly.
                case decimal m: return (double)m;
                case char ch: return ch.ToString();
                default: return v;
            }
        }
    }

    /// <summary>The server that runs a session (the SQL Server stand-in, stubs/SqlServer); VistaDB has none.</summary>
    internal interface IHost
    {
        /// <summary>Carries out the server's own statements (USE, CREATE/DROP DATABASE, KILL); false for the others.</summary>
        bool Statement(Session session, Stmt statement);
        /// <summary>Runs a system procedure (sp_detach_db, sp_attach_db); false when there is none of that name.</summary>
        bool Procedure(Session session, string name, List<(string Name, object Value)> args);
        /// <summary>Fills the temp tables that stand for the server's views: sys_databases, sys_master_files, sysprocesses.</summary>
        void Refresh(SqliteConnection connection);
    }

    /// <summary>Runs one command on one open SQLite connection: its variables, its result sets, its count of changed rows.</summary>
    sealed class Session
    {
        const string ProcTable = "StoredProcedures";
        SqliteConnection cn;
        readonly IHost host;
        Dictionary<string, object> vars = new Dictionary<string, object>();
        /// <summary>Result sets (DataTable) and the counts of rows changed by INSERT, UPDATE and DELETE (int; none under
        /// SET NOCOUNT ON), in their order.</summary>
        internal readonly List<object> Outputs = new List<object>();
        internal bool NoCount;
        internal object ReturnValue = DBNull.Value;
        int affected;
        bool returned;

        internal Session(SqliteConnection connection, IHost server = null) { cn = connection; host = server; }

        internal Dictionary<string, object> Vars => vars;

        /// <summary>USE: the rest of the batch runs on another database.</summary>
        internal void Use(SqliteConnection connection) { cn = connection; }

        internal int NonQuery(VistaDBCommand cmd)
        {
            Execute(cmd, false, CommandBehavior.Default);
            // The count never goes below zero, so a batch that only selects gives 0. SqlClient's
            // ExecuteNonQuery gives -1 when no statement in the batch counts rows.
            return affected;
        }

        internal DbDataReader Reader(VistaDBCommand cmd, CommandBehavior behavior)
        {
            var reader = Execute(cmd, true, behavior);
            var tables = Outputs.OfType<DataTable>().ToArray();
            return reader ?? new VistaDBDataReader(new DataTableReader(tables.Length > 0 ? tables : new[] { new DataTable() }));
        }

        DbDataReader Execute(VistaDBCommand cmd, bool wantReader, CommandBehavior behavior)
        {
            var args = new List<(string, object)>();
            foreach (VistaDBParameter p in cmd.Parameters)
                if (p.Direction != ParameterDirection.ReturnValue)
                    args.Add((p.ParameterName, p.Direction == ParameterDirection.Output ? DBNull.Value : Dialect.ToDb(p.Value)));
            if (cmd.CommandType == CommandType.StoredProcedure)
            {
                var t = Dialect.Lex(cmd.CommandText ?? "");
                vars = Call(t.Count > 0 ? t[0].Name : "", args);
            }
            else
            {
                foreach (var (name, value) in args) vars[Dialect.Var(name)] = value;
                var reader = Batch(cmd.CommandText, wantReader, behavior);
                if (reader != null) return reader;
            }
            foreach (VistaDBParameter p in cmd.Parameters)
            {
                if (p.Direction == ParameterDirection.ReturnValue) p.Value = ReturnValue;
                else if (p.Direction != ParameterDirection.Input && vars.TryGetValue(Dialect.Var(p.ParameterName), out var v)) p.Value = v;
            }
            return null;
        }

        /// <summary>Runs a batch. When a reader is wanted, a batch of one plain SELECT comes back as SQLite's own reader (with
        /// key information for the command builder); everything else is run here and its result sets are kept.</summary>
        internal DbDataReader Batch(string text, bool wantReader = false, CommandBehavior behavior = CommandBehavior.Default)
        {
            var t = Dialect.Lex(text ?? "");
            if (t.Count > 2 && (t[0].Is("CREATE") || t[0].Is("ALTER") || t[0].Is("DROP")) && (t[1].Is("PROCEDURE") || t[1].Is("PROC") || t[1].Is("FUNCTION")))
            {
                ProcDdl(text, t);
                return null;
            }
            int i = 0;
            var stmts = Dialect.ParseBlock(t, ref i, false);
            if (wantReader && stmts.Count == 1 && stmts[0].Kind == "SELECT" && !Assigns(stmts[0].T))
                return new VistaDBDataReader(Command(stmts[0].T).ExecuteReader(behavior));
            if (host != null && stmts.Count > 0 && t[0].Kind == K.Word && !Dialect.Starts.Contains(stmts[0].Kind)) stmts[0].Kind = "CALL";
            Run(stmts);
            return null;
        }

        void Run(List<Stmt> list)
        {
            foreach (var s in list)
            {
                if (returned) return;
                Exec(s);
            }
        }

        bool True(List<Tok> condition) => Convert.ToInt64(Scalar(Concat("SELECT CASE WHEN", condition, "THEN 1 ELSE 0 END")), Dialect.Inv) == 1;

        void Exec(Stmt s)
        {
            var t = s.T;
            if (host != null && t != null && host.Statement(this, s)) return;
            switch (s.Kind)
            {
                case "BLOCK": Run(s.Body); return;
                case "IF":
                    if (True(t)) Exec(s.Then);
                    else if (s.Else != null) Exec(s.Else);
                    return;
                // There is no case for BREAK or CONTINUE, so such a statement inside the loop is
                // passed on as SQL like any other. In SQL Server, BREAK leaves the loop and
                // CONTINUE starts the next turn.
                case "WHILE":
                    while (!returned && True(t)) Exec(s.Then);
                    return;
                case "PRINT": return; // messages are not sent
                case "CALL": CallStatement(t, 0); return;
                case "EXEC":
                case "EXECUTE":
                    if (t.Count > 1 && t[1].Is("(")) Dynamic(Convert.ToString(Scalar(Expr(t.Skip(1).ToList())), Dialect.Inv));
                    else CallStatement(t, 1);
                    return;
                case "READTEXT": // READTEXT table.column @pointer @offset @size [HOLDLOCK]
                    Outputs.Add(Query(Dialect.Lex("SELECT substr(" + t[1].Text + ", " + t[3].Text + " + 1, " + t[4].Text + ") AS " + Dialect.Bracket(t[1].Name) +
                        " FROM " + TableOf(t[1]) + " WHERE rowid = " + RowOf(t[2]))));
                    return;
                case "UPDATETEXT": // UPDATETEXT table.column @pointer @offset @delete [WITH LOG] @data: the data replaces @delete bytes at @offset
                    {
                        // A NULL offset or delete length makes the whole stored value NULL here,
                        // because substr and || give NULL. In SQL Server, a NULL offset appends
                        // the data and a NULL length deletes everything from the offset to the
                        // end.
                        string c = Dialect.Bracket(t[1].Name), off = t[3].Text;
                        using (var u = Command(Dialect.Lex("UPDATE " + TableOf(t[1]) + " SET " + c + " = CAST(substr(" + c + ", 1, " + off + ") || " + t[t.Count - 1].Text +
                            " || substr(" + c + ", " + off + " + " + t[4].Text + " + 1) AS BLOB) WHERE rowid = " + RowOf(t[2]))))
                            u.ExecuteNonQuery();
                    }
                    return;
                case "DECLARE":
                    foreach (var item in Dialect.Split(t.GetRange(1, t.Count - 1)))
                    {
                        int eq = item.FindIndex(x => x.Is("="));
                        // The declared type is not applied: the variable holds whatever the
                        // expression gives, so DECLARE @i int = '5' keeps the text '5'. Declaring
                        // a name again resets it, whereas SQL Server converts the value to the
                        // declared type and rejects a second declaration of the same name in a
                        // batch.
                        vars[Dialect.Var(item[0].Text)] = eq > 0 ? Scalar(Expr(item.GetRange(eq + 1, item.Count - eq - 1))) : DBNull.Value;
                    }
                    return;
                case "SET":
                    if (t.Count > 3 && t[1].Kind == K.Var && t[2].Is("=")) vars[Dialect.Var(t[1].Text)] = Scalar(Expr(t.GetRange(3, t.Count - 3)));
                    else if (t.Count == 3 && t[1].Is("NOCOUNT")) NoCount = t[2].Is("ON");
                    return; // other options change nothing here
                case "RETURN":
                    ReturnValue = t.Count > 1 ? Scalar(Expr(t.GetRange(1, t.Count - 1))) : 0L;
                    returned = true;
                    return;
                case "SELECT":
                    if (Assigns(t)) AssignSelect(t);
                    else using (var c = Command(t)) using (var r = c.ExecuteReader()) Outputs.Add(Load(new VistaDBDataReader(r)));
                    return;
                case "CREATE":
                    if (t.Count > 3 && t[1].Is("TABLE")) { CreateTable(t); return; }
                    break;
                case "ALTER":
                    if (t.Count > 3 && t[1].Is("TABLE")) { AlterTable(t); return; }
                    break;
            }
            using (var c = Command(t))
            {
                int n = Math.Max(0, c.ExecuteNonQuery());
                affected += n;
                if (!NoCount && (s.Kind == "INSERT" || s.Kind == "UPDATE" || s.Kind == "DELETE")) Outputs.Add(n);
            }
        }

        static string TableOf(Tok column) => column.Text.Substring(0, Math.Max(0, column.Text.LastIndexOf('.')));
        static string RowOf(Tok pointer) => "CAST(CAST(" + pointer.Text + " AS TEXT) AS INTEGER)";

        /// <summary>EXEC name args: positional or @name = value arguments.</summary>
        void CallStatement(List<Tok> t, int at)
        {
            var args = new List<(string, object)>();
            if (t.Count > at + 1)
                foreach (var item in Dialect.Split(t.GetRange(at + 1, t.Count - at - 1)))
                {
                    var value = item.Where(x => !x.Is("OUTPUT") && !x.Is("OUT")).ToList();
                    bool named = value.Count > 2 && value[0].Kind == K.Var && value[1].Is("=");
                    args.Add((named ? value[0].Text : null, Scalar(Expr(named ? value.Skip(2).ToList() : value))));
                }
            Call(t[at].Name, args);
        }

        /// <summary>EXEC (@sql): the text runs as a batch of its own, which does not see the caller's variables.</summary>
        void Dynamic(string text)
        {
            var outer = vars;
            vars = new Dictionary<string, object>();
            try
            {
                int i = 0;
                Run(Dialect.ParseBlock(Dialect.Lex(text), ref i, false));
            }
            finally { vars = outer; }
        }

        static List<Tok> Concat(string before, List<Tok> t, string after) =>
            Dialect.Lex(before).Concat(t).Concat(Dialect.Lex(after)).ToList();

        static List<Tok> Expr(List<Tok> t) => t.Count > 0 && t[0].Is("SELECT") ? t : Concat("SELECT", t, "");

        static bool Assigns(List<Tok> t) => t.Count > 2 && t[1].Kind == K.Var && t[2].Is("=");

        /// <summary>SELECT @a = x, @b = y FROM ...: the variables take the values of the last row.</summary>
        void AssignSelect(List<Tok> t)
        {
            int from = t.Count, d = 0;
            for (int i = 1; i < t.Count; i++)
            {
                d += t[i].Is("(") ? 1 : t[i].Is(")") ? -1 : 0;
                if (d == 0 && t[i].Is("FROM")) { from = i; break; }
            }
            var names = new List<string>();
            var q = Dialect.Lex("SELECT");
            foreach (var item in Dialect.Split(t.GetRange(1, from - 1)))
            {
                if (q.Count > 1) q.Add(new Tok(K.Op, ","));
                bool assign = item.Count > 2 && item[0].Kind == K.Var && item[1].Is("=");
                names.Add(assign ? Dialect.Var(item[0].Text) : null);
                q.AddRange(assign ? item.Skip(2) : item);
            }
            q.AddRange(t.Skip(from));
            var table = Query(q);
            if (table.Rows.Count == 0) return;
            var row = table.Rows[table.Rows.Count - 1];
            for (int i = 0; i < names.Count; i++)
                if (names[i] != null) vars[names[i]] = Dialect.ToDb(row[i]);
        }

        SqliteCommand Command(List<Tok> t)
        {
            var used = new HashSet<string>();
            var c = new SqliteCommand(Dialect.Translate(t, used), cn);
            if (host != null && c.CommandText.IndexOf("temp.sys", StringComparison.Ordinal) >= 0) host.Refresh(cn);
            foreach (var v in used)
            {
                if (!vars.TryGetValue(v, out var value)) { c.Dispose(); throw Dialect.Err("Must declare the variable @" + v + "."); }
                c.Parameters.Add(new SqliteParameter("@" + v, value));
            }
            return c;
        }

        object Scalar(List<Tok> t)
        {
            using (var c = Command(t))
            using (var r = new VistaDBDataReader(c.ExecuteReader()))
                return r.Read() ? Dialect.ToDb(r.GetValue(0)) : DBNull.Value;
        }

        DataTable Query(List<Tok> t)
        {
            using (var c = Command(t))
            using (var r = c.ExecuteReader())
                return Load(new VistaDBDataReader(r));
        }

        static DataTable Load(VistaDBDataReader r)
        {
            var table = new DataTable();
            for (int i = 0; i < r.FieldCount; i++)
            {
                string name = r.GetName(i), unique = name;
                for (int k = 1; table.Columns.Contains(unique); k++) unique = name + k.ToString(Dialect.Inv);
                string type = r.GetDataTypeName(i);
                table.Columns.Add(unique, string.IsNullOrEmpty(type) ? typeof(object) : r.GetFieldType(i) ?? typeof(object)).ExtendedProperties["type"] = type;
            }
            var values = new object[r.FieldCount];
            while (r.Read())
            {
                r.GetValues(values);
                table.Rows.Add(values);
            }
            return table;
        }

        void Sql(string sql, string name = null)
        {
            using (var c = new SqliteCommand(sql, cn))
            {
                if (name != null) c.Parameters.Add(new SqliteParameter("@name", name));
                c.ExecuteNonQuery();
            }
        }

        // ---------------------------------------------------------------- tables

        void CreateTable(List<Tok> t)
        {
            int open = t.FindIndex(x => x.Is("("));
            if (open < 0) throw Dialect.Err("CREATE TABLE without columns.");
            var table = new Dialect.TableModel();
            foreach (var it in Dialect.Split(t.GetRange(open + 1, Dialect.CloseOf(t, open) - open - 1)))
            {
                var item = it.Count > 1 && it[0].Is("CONSTRAINT") ? it.Skip(2).ToList() : it;
                if (item.Count == 0) continue;
                // Table-level UNIQUE, FOREIGN KEY and CHECK constraints are dropped here, and
                // ParseCol also passes over column-level UNIQUE, CHECK and REFERENCES. Unlike SQL
                // Server, the table does not enforce any of them.
                if (item[0].Is("PRIMARY")) table.SetKey(Dialect.KeyColumns(item, 0));
                else if (!item[0].Is("UNIQUE") && !item[0].Is("FOREIGN") && !item[0].Is("CHECK")) table.Add(item);
            }
            Sql(table.Sql(t[2].Name));
        }

        void AlterTable(List<Tok> t)
        {
            string name = t[2].Name;
            string what = t[3].Up;
            int df = t.Count > 4 && t[4].Is("CONSTRAINT") ? 6 : 4, f = t.FindIndex(x => x.Is("FOR"));
            if (what == "ADD" && t.Count > df && t[df].Is("DEFAULT") && f > df && f + 1 < t.Count)
            {
                string def = Dialect.Translate(t.GetRange(df + 1, f - df - 1), null);
                Rebuild(name, m => m.SetDefault(t[f + 1].Name, def));
            }
            else if (what == "ADD" && t.Count > 4 && (t[4].Is("CONSTRAINT") || t[4].Is("PRIMARY")))
            {
                var keys = Dialect.KeyColumns(t, 4);
                Rebuild(name, m => m.SetKey(keys));
            }
            else if (what == "ADD")
            {
                foreach (var item in Dialect.Split(t.Skip(t.Count > 5 && t[4].Is("COLUMN") ? 5 : 4).ToList()))
                {
                    var m = new Dialect.TableModel();
                    m.Add(item);
                    if (m.NeedsRebuild) Rebuild(name, x => x.Add(item));
                    else Sql("ALTER TABLE " + Dialect.Bracket(name) + " ADD COLUMN " + m.ColumnSql(0));
                }
            }
            else if (what == "ALTER" && t.Count > 5 && t[4].Is("COLUMN"))
            {
                var item = t.Skip(5).ToList();
                var model = Model(name);
                if (model.IsIdentity(item[0].Name) && new Dialect.TableModel(item).IsIdentity(item[0].Name))
                    Sql("DELETE FROM sqlite_sequence WHERE name = @name", name); // IDENTITY (1, 1) again: the count starts over
                else Rebuild(name, m => m.Replace(item));
            }
            else using (var c = Command(t)) c.ExecuteNonQuery();
        }

        Dialect.TableModel Model(string name)
        {
            var info = Query(Dialect.Lex("PRAGMA table_info(" + Dialect.Bracket(name) + ")"));
            if (info.Rows.Count == 0) throw Dialect.Err("Table " + name + " not found.");
            string sql;
            using (var c = new SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @name", cn))
            {
                c.Parameters.Add(new SqliteParameter("@name", name));
                sql = Convert.ToString(c.ExecuteScalar(), Dialect.Inv);
            }
            return new Dialect.TableModel(info, sql.IndexOf("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) >= 0);
        }

        /// <summary>SQLite cannot change a column or add a key in place: a new table is made and the rows are copied.</summary>
        void Rebuild(string name, Action<Dialect.TableModel> change)
        {
            var model = Model(name);
            var old = model.Names();
            change(model);
            string tmp = name + "__rebuild";
            string cols = string.Join(", ", model.Names().Where(c => old.Contains(c, StringComparer.OrdinalIgnoreCase)).Select(Dialect.Bracket));
            Sql("SAVEPOINT rebuild");
            try
            {
                Sql(model.Sql(tmp));
                Sql("INSERT INTO " + Dialect.Bracket(tmp) + " (" + cols + ") SELECT " + cols + " FROM " + Dialect.Bracket(name));
                // SQLite's DROP TABLE also removes the table's indexes and triggers, and the
                // rebuilt table gets none of them back. In SQL Server, an ALTER TABLE keeps them.
                Sql("DROP TABLE " + Dialect.Bracket(name));
                Sql("ALTER TABLE " + Dialect.Bracket(tmp) + " RENAME TO " + Dialect.Bracket(name));
                Sql("RELEASE rebuild");
            }
            catch
            {
                Sql("ROLLBACK TO rebuild");
                Sql("RELEASE rebuild");
                throw;
            }
        }

        // ---------------------------------------------------------------- procedures

        void ProcDdl(string text, List<Tok> t)
        {
            string name = t[2].Name;
            Sql("CREATE TABLE IF NOT EXISTS " + ProcTable + " (Name TEXT PRIMARY KEY COLLATE NOCASE, Body TEXT)");
            bool exists = ProcText(name) != null;
            if (t[0].Is("DROP"))
            {
                if (!exists) throw Dialect.Err("Stored procedure " + name + " not found.");
                Sql("DELETE FROM " + ProcTable + " WHERE Name = @name", name);
                return;
            }
            if (t[0].Is("CREATE") == exists) throw Dialect.Err(exists ? "Stored procedure " + name + " already exists." : "Stored procedure " + name + " not found.");
            if (!t[1].Is("FUNCTION")) Dialect.ParseProc(t); // a function is kept, not run
            using (var c = new SqliteCommand("INSERT OR REPLACE INTO " + ProcTable + " (Name, Body) VALUES (@name, @body)", cn))
            {
                c.Parameters.Add(new SqliteParameter("@name", name));
                c.Parameters.Add(new SqliteParameter("@body", text));
                c.ExecuteNonQuery();
            }
        }

        string ProcText(string name)
        {
            try
            {
                using (var c = new SqliteCommand("SELECT Body FROM " + ProcTable + " WHERE Name = @name", cn))
                {
                    c.Parameters.Add(new SqliteParameter("@name", name));
                    return c.ExecuteScalar() as string;
                }
            }
            catch (SqliteException) { return null; }
        }

        /// <summary>Runs a stored procedure in a scope of its own and returns its variables, the output parameters among them.
        /// Arguments are named or, without a name, taken in order; under a host a missing or an extra one is an error.</summary>
        internal Dictionary<string, object> Call(string name, List<(string Name, object Value)> args)
        {
            var outer = vars;
            bool noCount = NoCount;
            vars = new Dictionary<string, object>();
            try
            {
                if (host != null && host.Procedure(this, name, args)) return vars;
                string text = ProcText(name) ?? throw Dialect.Err("Could not find stored procedure '" + name + "'.", 2812);
                var proc = Dialect.ParseProc(Dialect.Lex(text));
                var given = new Dictionary<string, object>();
                for (int k = 0; k < args.Count; k++)
                {
                    string param = args[k].Name == null ? (k < proc.Params.Count ? proc.Params[k].Name : null) : Dialect.Var(args[k].Name);
                    if (param != null && proc.Params.Any(p => p.Name == param)) given[param] = args[k].Value;
                    else if (host != null)
                        throw param == null ? Dialect.Err("Procedure or function " + name + " has too many arguments specified.", 8144)
                            : Dialect.Err(args[k].Name + " is not a parameter for procedure " + name + ".", 8145);
                }
                foreach (var (param, def) in proc.Params)
                    vars[param] = given.TryGetValue(param, out var v) ? v : def != null ? Scalar(Expr(def)) : host == null ? DBNull.Value
                        : throw Dialect.Err("Procedure or function '" + name + "' expects parameter '@" + param + "', which was not supplied.", 201);
                Run(proc.Body);
                return vars;
            }
            finally
            {
                vars = outer;
                returned = false;
                NoCount = noCount;
            }
        }
    }
}
