// Stands in for SQL Server's data types on the wire (TDS 7.4): the TYPE_INFO and the values of RPC parameters as
// System.Data.SqlClient sends them, and of result columns and output parameters as it reads them.
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SqlServer
{
    sealed class TdsType
    {
        const byte IntN = 0x26, BitN = 0x68, FltN = 0x6D, DateTimeN = 0x6F, DateN = 0x28, TimeN = 0x29, DateTime2N = 0x2A,
            DateTimeOffsetN = 0x2B, GuidN = 0x24, DecimalN = 0x6A, NumericN = 0x6C, MoneyN = 0x6E, VarBinary = 0xA5, VarChar = 0xA7,
            Binary = 0xAD, Char = 0xAF, NVarChar = 0xE7, NChar = 0xEF, Image = 0x22, Text = 0x23, NText = 0x63;
        const int Max = 0xFFFF;

        /// <summary>Latin1_General_CI_AS: LCID 1033, code page 1252.</summary>
        internal static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        static readonly Encoding Ansi = Encoding.GetEncoding(1252);
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly DateTime Base = new DateTime(1900, 1, 1);

        byte code;
        int length; // in bytes; Max for the (max) types
        byte precision, scale;

        TdsType(byte code, int length) { this.code = code; this.length = length; }

        bool Chars => code == VarChar || code == Char || code == NVarChar || code == NChar || code == Text || code == NText;
        bool Unicode => code == NVarChar || code == NChar || code == NText;
        bool UShortLength => code == VarBinary || code == VarChar || code == Binary || code == Char || code == NVarChar || code == NChar;
        bool Long => code == Image || code == Text || code == NText;

        // ---------------------------------------------------------------- reading parameters

        internal static TdsType Read(BinaryReader r)
        {
            byte c = r.ReadByte();
            var t = new TdsType(c, Fixed(c));
            if (t.length > 0) return t;
            if (c == DateN) t.length = 3;
            else if (c == TimeN || c == DateTime2N || c == DateTimeOffsetN) t.scale = r.ReadByte();
            else if (c == DecimalN || c == NumericN) { t.length = r.ReadByte(); t.precision = r.ReadByte(); t.scale = r.ReadByte(); }
            else if (c == IntN || c == BitN || c == FltN || c == DateTimeN || c == GuidN || c == MoneyN) t.length = r.ReadByte();
            else if (t.UShortLength) t.length = r.ReadUInt16();
            else if (t.Long) t.length = r.ReadInt32();
            else throw new NotSupportedException("TDS type 0x" + c.ToString("X2", Inv) + " is not served.");
            if (t.Chars) r.ReadBytes(5); // the collation: the client sends the server's own
            return t;
        }

        /// <summary>The fixed-length types (with no length in TYPE_INFO): their length, else 0.</summary>
        static int Fixed(byte c)
        {
            switch (c)
            {
                case 0x30: return 1; // tinyint
                case 0x32: return 1; // bit
                case 0x34: return 2; // smallint
                case 0x38: case 0x3A: case 0x3B: case 0x7A: return 4; // int, smalldatetime, real, smallmoney
                case 0x3C: case 0x3D: case 0x3E: case 0x7F: return 8; // money, datetime, float, bigint
                default: return 0;
            }
        }

        internal object ReadValue(BinaryReader r)
        {
            byte[] b;
            if (Fixed(code) > 0) b = r.ReadBytes(length);
            else if (UShortLength && length == Max)
            {
                if (r.ReadUInt64() == ulong.MaxValue) return null;
                var ms = new MemoryStream();
                for (uint n; (n = r.ReadUInt32()) != 0;) ms.Write(r.ReadBytes((int)n), 0, (int)n);
                b = ms.ToArray();
            }
            else
            {
                int n = UShortLength ? r.ReadUInt16() : Long ? r.ReadInt32() : r.ReadByte();
                if (UShortLength ? n == Max : Long ? n == -1 : n == 0) return null;
                b = r.ReadBytes(n);
            }
            return Decode(b);
        }

        object Decode(byte[] b)
        {
            if (Chars) return (Unicode ? Encoding.Unicode : Ansi).GetString(b);
            if (code == VarBinary || code == Binary || code == Image) return b;
            switch (code)
            {
                case 0x32: case BitN: return b[0] != 0;
                case GuidN: return new Guid(b);
                case 0x3B: return (double)BitConverter.ToSingle(b, 0);
                case 0x3E: return BitConverter.ToDouble(b, 0);
                case FltN: return b.Length == 4 ? BitConverter.ToSingle(b, 0) : BitConverter.ToDouble(b, 0);
                case 0x3A: case 0x3D: case DateTimeN:
                    return b.Length == 4 ? Base.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        : Base.AddDays(BitConverter.ToInt32(b, 0)).AddTicks((long)Math.Round(BitConverter.ToUInt32(b, 4) * (TimeSpan.TicksPerSecond / 300.0)));
                case DateN: return Date(b, 0);
                case TimeN: case DateTime2N: case DateTimeOffsetN:
                    {
                        int timeBytes = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                        long units = 0;
                        for (int i = timeBytes - 1; i >= 0; i--) units = units << 8 | b[i];
                        var time = TimeSpan.FromTicks(units * (long)Math.Pow(10, 7 - scale));
                        return code == TimeN ? (object)time : Date(b, timeBytes).Add(time);
                    }
                case 0x3C: case 0x7A: case MoneyN:
                    return (b.Length == 4 ? BitConverter.ToInt32(b, 0) : (long)BitConverter.ToInt32(b, 0) << 32 | BitConverter.ToUInt32(b, 4)) / 10000m;
                case DecimalN: case NumericN:
                    {
                        var m = new int[3];
                        for (int i = 1; i < b.Length && i < 13; i++) m[(i - 1) / 4] |= b[i] << ((i - 1) % 4 * 8);
                        return new decimal(m[0], m[1], m[2], b[0] == 0, scale);
                    }
                default: // tinyint, smallint, int, bigint
                    long v = 0;
                    for (int i = b.Length - 1; i >= 0; i--) v = v << 8 | b[i];
                    return b.Length == 1 ? v : b.Length == 2 ? (short)v : b.Length == 4 ? (int)v : v;
            }
        }

        static DateTime Date(byte[] b, int at) => DateTime.MinValue.AddDays(b[at] | b[at + 1] << 8 | b[at + 2] << 16);

        // ---------------------------------------------------------------- writing results and output parameters

        /// <summary>An output parameter goes back in the type it was sent in, as one of the types this server writes.</summary>
        internal TdsType ForOutput()
        {
            if (Long) return new TdsType(code == Image ? VarBinary : code == Text ? VarChar : NVarChar, Max);
            switch (code)
            {
                case 0x30: case 0x34: case 0x38: case 0x7F: return new TdsType(IntN, length);
                case 0x32: return new TdsType(BitN, 1);
                case 0x3A: case 0x3D: return new TdsType(DateTimeN, length);
                // datetime2 and datetimeoffset output parameters come back as datetime, rounded to
                // 1/300 second and without the offset, unlike SQL Server, which returns them in
                // their declared type.
                case DateTime2N: case DateTimeOffsetN: return new TdsType(DateTimeN, 8);
                case IntN: case BitN: case DateTimeN: case DateN: case GuidN: return this;
                // Output parameters of any other type that is not a string or binary type, among
                // them decimal, numeric, money, smallmoney, real and float, come back as an 8-byte
                // float, unlike SQL Server, which keeps their declared type.
                default: return UShortLength ? this : new TdsType(FltN, 8);
            }
        }

        /// <summary>A result column's type, from its SQLite type and the values it holds.</summary>
        internal static TdsType For(DataColumn column)
        {
            var values = column.Table.Rows.Cast<DataRow>().Select(r => r[column]).Where(v => !(v is DBNull)).ToList();
            var type = column.DataType == typeof(object) ? values.FirstOrDefault()?.GetType() ?? typeof(string) : column.DataType;
            string declared = (column.ExtendedProperties["type"] as string ?? "").ToUpperInvariant();
            // Result columns come out in fewer types than SQL Server sends: tinyint and smallint
            // as int, decimal as float, every date as datetime and every string as nvarchar,
            // whatever the column's declared type.
            if (type == typeof(bool)) return new TdsType(BitN, 1);
            if (type == typeof(int) || type == typeof(short) || type == typeof(byte)) return new TdsType(IntN, 4);
            if (type == typeof(long)) // an IDENTITY column is SQLite's INTEGER: int for SQL Server
                return new TdsType(IntN, declared.StartsWith("BIGINT", StringComparison.Ordinal) || values.Any(v => v is long l && (l > int.MaxValue || l < int.MinValue)) ? 8 : 4);
            if (type == typeof(double) || type == typeof(float) || type == typeof(decimal)) return new TdsType(FltN, 8);
            if (type == typeof(DateTime)) return new TdsType(DateTimeN, 8);
            if (type == typeof(Guid)) return new TdsType(GuidN, 16);
            if (type == typeof(byte[])) return new TdsType(VarBinary, values.Any(v => v is byte[] a && a.Length > 8000) ? Max : 8000);
            return new TdsType(NVarChar, values.Any(v => Convert.ToString(v, Inv).Length > 4000) ? Max : 8000);
        }

        internal void WriteInfo(BinaryWriter w)
        {
            w.Write(code);
            if (code == DateN) return;
            if (UShortLength) w.Write((ushort)length);
            else w.Write((byte)length);
            if (Chars) w.Write(Collation);
        }

        internal void WriteValue(BinaryWriter w, object v)
        {
            bool isNull = v == null || v is DBNull;
            if (UShortLength)
            {
                byte[] b = isNull ? null : v is byte[] bytes ? bytes : (Unicode ? Encoding.Unicode : Chars ? Ansi : Encoding.UTF8).GetBytes(Convert.ToString(v, Inv));
                if (length != Max) { w.Write((ushort)(b?.Length ?? Max)); if (b != null) w.Write(b); return; }
                w.Write(b == null ? ulong.MaxValue : (ulong)b.Length);
                if (b == null) return;
                if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
                w.Write(0);
                return;
            }
            if (isNull) { w.Write((byte)0); return; }
            switch (code)
            {
                case BitN: w.Write((byte)1); w.Write((byte)(ToBool(v) ? 1 : 0)); return;
                case FltN: w.Write((byte)8); w.Write(Convert.ToDouble(v, Inv)); return;
                case GuidN: w.Write((byte)16); w.Write((v is Guid g ? g : new Guid(Convert.ToString(v, Inv))).ToByteArray()); return;
                case DateN: w.Write((byte)3); w.Write(BitConverter.GetBytes((ToDate(v) - DateTime.MinValue).Days), 0, 3); return;
                case DateTimeN:
                    {
                        var d = ToDate(v);
                        long ticks = (long)Math.Round((d - d.Date).Ticks * 300.0 / TimeSpan.TicksPerSecond);
                        int days = (d.Date - Base).Days + (int)(ticks / (300L * 86400));
                        ticks %= 300L * 86400;
                        w.Write((byte)length);
                        if (length == 4) { w.Write((ushort)days); w.Write((ushort)((d - d.Date).TotalMinutes + 0.5)); }
                        else { w.Write(days); w.Write((uint)ticks); }
                        return;
                    }
                default: // IntN
                    long n = v is bool bit ? (bit ? 1 : 0) : Convert.ToInt64(v, Inv);
                    w.Write((byte)length);
                    w.Write(BitConverter.GetBytes(n), 0, length);
                    return;
            }
        }

        static bool ToBool(object v) => v is string s ? s == "1" || s != "0" && bool.Parse(s) : Convert.ToInt64(v, Inv) != 0;
        static DateTime ToDate(object v) => v is DateTime d ? d : DateTime.Parse(Convert.ToString(v, Inv), Inv);
    }
}
