// Stands in for Microsoft SQL Server (TDS front end): writes the tokens of a tabular result
// (COLMETADATA, ROW, DONE*, RETURNSTATUS, RETURNVALUE, ERROR, ENVCHANGE, LOGINACK) and the values in their wire types.
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A column as it goes on the wire: TDS type byte, length in bytes (max length for strings), precision/scale, PLP (max) or not.</summary>
    public sealed record WireType(byte Type, int Size, byte Precision = 0, byte Scale = 0, bool Plp = false);

    public sealed class TdsWriter
    {
        public const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;
        public static readonly Encoding Ansi;
        /// <summary>SQL_Latin1_General_CP1_CI_AS: code page 1252.</summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        static TdsWriter() { Encoding.RegisterProvider(CodePagesEncodingProvider.Instance); Ansi = Encoding.GetEncoding(1252); }

        public readonly MemoryStream Buffer = new MemoryStream();
        readonly BinaryWriter w;
        long lastDone = -1;   // position of the status of the last DONE token, while nothing followed it
        public TdsWriter() { w = new BinaryWriter(Buffer, Encoding.Unicode); }

        public void Byte(byte b) => w.Write(b);
        public void UShort(int v) => w.Write((ushort)v);
        public void Int(int v) => w.Write(v);
        public void Bytes(byte[] b) => w.Write(b);
        public void BVarChar(string s) { w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { w.Write((ushort)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

        /// <summary>Starts a token with a 2-byte length, returns the position to patch with EndLength.</summary>
        long Begin(byte token) { lastDone = -1; w.Write(token); w.Write((ushort)0); return Buffer.Position; }
        void EndLength(long start)
        {
            long end = Buffer.Position;
            Buffer.Position = start - 2; w.Write((ushort)(end - start)); Buffer.Position = end;
        }

        public void EnvChange(byte type, string now, string before)
        {
            var p = Begin(0xE3); Byte(type); BVarChar(now); BVarChar(before); EndLength(p);
        }

        public void EnvChange(byte type, byte[] now, byte[] before)
        {
            var p = Begin(0xE3); Byte(type); Byte((byte)now.Length); Bytes(now); Byte((byte)before.Length); Bytes(before); EndLength(p);
        }

        public void EnvCollation()
        {
            var p = Begin(0xE3); Byte(7); Byte((byte)Collation.Length); Bytes(Collation); Byte(0); EndLength(p);
        }

        public void LoginAck(uint tdsVersion)
        {
            var p = Begin(0xAD); Byte(1);
            Bytes(new[] { (byte)(tdsVersion >> 24), (byte)(tdsVersion >> 16), (byte)(tdsVersion >> 8), (byte)tdsVersion });
            BVarChar("Microsoft SQL Server"); Bytes(new byte[] { 11, 0, 0x08, 0x34 }); EndLength(p);
        }

        /// <summary>ERROR token (INFO when severity is 10 or less).</summary>
        public void Error(int number, byte severity, string message)
        {
            var p = Begin(severity > 10 ? (byte)0xAA : (byte)0xAB);
            // The server name is fixed, the procedure name is empty and the line number is always
            // 1; SQL Server reports its own name and the procedure and line that raised the
            // message.
            Int(number); Byte(1); Byte(severity); UsVarChar(message); BVarChar("SqlServerStandIn"); BVarChar(""); Int(1);
            EndLength(p);
        }

        /// <summary>DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF).</summary>
        public void Done(byte token, ushort status, ushort curCmd, long count)
        {
            w.Write(token); lastDone = Buffer.Position; w.Write(status); w.Write(curCmd); w.Write(count);
        }

        /// <summary>Ends a response: the last DONE loses its MORE flag, or a final DONE of the given token is added.</summary>
        public void Final(byte token, ushort status)
        {
            if (lastDone < 0) { Done(token, status, 0, 0); return; }
            long end = Buffer.Position; Buffer.Position = lastDone;
            var old = (ushort)(Buffer.ReadByte() | Buffer.ReadByte() << 8);
            Buffer.Position = lastDone; w.Write((ushort)(old & ~DoneMore | status)); Buffer.Position = end;
        }

        public void ReturnStatus(int value) { lastDone = -1; Byte(0x79); Int(value); }

        public void ReturnValue(int ordinal, string name, int value)
        {
            lastDone = -1; Byte(0xAC); UShort(ordinal); BVarChar(name); Byte(1); Int(0); UShort(1);
            var t = new WireType(0x26, 4); TypeInfo(t); Value(t, value);
        }

        public void RowSet(RowSet rs)
        {
            lastDone = -1;
            var types = rs.Columns.Select((c, i) => Wire(c.Type, rs.Rows.Select(r => r[i]))).ToArray();
            Byte(0x81); UShort(rs.Columns.Count);
            for (int i = 0; i < types.Length; i++)
            {
                Int(0); UShort(rs.Columns[i].Nullable ? 0x09 : 0x08);
                TypeInfo(types[i]); BVarChar(rs.Columns[i].Name);
            }
            foreach (var row in rs.Rows)
            {
                Byte(0xD1);
                for (int i = 0; i < types.Length; i++) Value(types[i], row[i]);
            }
        }

        /// <summary>The wire type of a column of this SQL type holding these values.</summary>
        static WireType Wire(SqlType t, IEnumerable<object?> values)
        {
            switch (t.Kind)
            {
                case SqlKind.Bit: return new WireType(0x68, 1);
                case SqlKind.TinyInt: return new WireType(0x26, 1);
                case SqlKind.SmallInt: return new WireType(0x26, 2);
                case SqlKind.Int: return new WireType(0x26, 4);
                case SqlKind.BigInt: return new WireType(0x26, 8);
                case SqlKind.Real: return new WireType(0x6D, 4);
                case SqlKind.Float: return new WireType(0x6D, 8);
                case SqlKind.Money: return new WireType(0x6E, 8);
                // DATE columns go out as DATETIME, while SQL Server sends its own DATE type to
                // clients of TDS 7.3 and later.
                case SqlKind.DateTime: case SqlKind.Date: return new WireType(0x6F, 8);
                case SqlKind.UniqueIdentifier: return new WireType(0x24, 16);
                case SqlKind.Decimal:
                    byte prec = t.Precision, scale = t.Scale;
                    if (prec == 0) { prec = 38; scale = (byte)Math.Min(10, values.Select(v => v == null ? 0 : (decimal.GetBits(Convert.ToDecimal(v))[3] >> 16) & 0xFF).DefaultIfEmpty(0).Max()); }
                    return new WireType(0x6A, 1 + MantissaBytes(prec), prec, scale);
            }
            bool unicode = t.Kind is SqlKind.NVarChar or SqlKind.NChar or SqlKind.NText;
            bool binary = t.Kind == SqlKind.VarBinary;
            byte type = binary ? (byte)0xA5 : unicode ? (byte)0xE7 : (byte)0xA7;
            // TEXT and NTEXT columns go out as VARCHAR(MAX) or NVARCHAR(MAX) with PLP values, not
            // as the TEXT and NTEXT wire types that SQL Server uses for them.
            if (t.Length < 0 || t.Kind is SqlKind.Text or SqlKind.NText) return new WireType(type, 0xFFFF, Plp: true);
            int longest = values.Select(v => v == null ? 0 : Encode(type, v).Length).DefaultIfEmpty(0).Max();
            // A string column's size grows to fit its longest value when that value exceeds the
            // declared length, and past 8000 bytes the column becomes MAX; SQL Server reports the
            // declared length.
            int size = Math.Max(Math.Max(longest, t.Length * (unicode ? 2 : 1)), unicode ? 2 : 1);
            return size > 8000 ? new WireType(type, 0xFFFF, Plp: true) : new WireType(type, size);
        }

        static int MantissaBytes(int precision) => precision <= 9 ? 4 : precision <= 19 ? 8 : precision <= 28 ? 12 : 16;

        static byte[] Encode(byte type, object v) => v is byte[] b ? b
            : (type == 0xE7 ? Encoding.Unicode : Ansi).GetBytes(v as string ?? Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture) ?? "");

        public void TypeInfo(WireType t)
        {
            Byte(t.Type);
            switch (t.Type)
            {
                case 0x6A: Byte((byte)t.Size); Byte(t.Precision); Byte(t.Scale); break;
                case 0xA7: case 0xE7: UShort(t.Size); Bytes(Collation); break;
                case 0xA5: UShort(t.Size); break;
                default: Byte((byte)t.Size); break;
            }
        }

        public void Value(WireType t, object? v)
        {
            if (t.Plp)
            {
                if (v == null) { w.Write(ulong.MaxValue); return; }
                var b = Encode(t.Type, v);
                w.Write((ulong)b.Length); if (b.Length > 0) { Int(b.Length); Bytes(b); } Int(0);
                return;
            }
            if (t.Type is 0xA7 or 0xE7 or 0xA5)
            {
                if (v == null) { UShort(0xFFFF); return; }
                var b = Encode(t.Type, v); UShort(b.Length); Bytes(b); return;
            }
            if (v == null) { Byte(0); return; }
            Byte((byte)t.Size);
            var inv = System.Globalization.CultureInfo.InvariantCulture;
            switch (t.Type)
            {
                case 0x68: Byte(Convert.ToBoolean(v, inv) ? (byte)1 : (byte)0); break;
                case 0x26:
                    if (t.Size == 1) Byte(Convert.ToByte(v, inv));
                    else if (t.Size == 2) w.Write(Convert.ToInt16(v, inv));
                    else if (t.Size == 4) w.Write(Convert.ToInt32(v, inv));
                    else w.Write(Convert.ToInt64(v, inv));
                    break;
                case 0x6D: if (t.Size == 4) w.Write(Convert.ToSingle(v, inv)); else w.Write(Convert.ToDouble(v, inv)); break;
                case 0x6E:
                    long m = (long)Math.Round(Convert.ToDecimal(v, inv) * 10000m);
                    Int((int)(m >> 32)); Int((int)m); break;
                case 0x6F:
                    var dt = v is DateTime d ? d : Convert.ToDateTime(v, inv);
                    int days = (dt.Date - Base1900).Days;
                    long ticks = (long)Math.Round(dt.TimeOfDay.Ticks * 3 / 100000.0);
                    if (ticks >= 300L * 86400) { days++; ticks = 0; }
                    Int(days); Int((int)ticks); break;
                case 0x24: Bytes((v is Guid g ? g : Guid.Parse(v.ToString()!)).ToByteArray()); break;
                case 0x6A:
                    var dec = Math.Round(Convert.ToDecimal(v, inv), t.Scale);
                    var bits = decimal.GetBits(dec);
                    var mant = new BigInteger((uint)bits[0]) | new BigInteger((uint)bits[1]) << 32 | new BigInteger((uint)bits[2]) << 64;
                    mant *= BigInteger.Pow(10, t.Scale - ((bits[3] >> 16) & 0xFF));
                    Byte(dec < 0 ? (byte)0 : (byte)1);
                    var mb = mant.ToByteArray(isUnsigned: true);
                    Array.Resize(ref mb, t.Size - 1); Bytes(mb); break;
            }
        }
    }
}
