// Stands in for Microsoft SQL Server (TDS front end): reads the parameters of an RPC request
// (name, status, TYPE_INFO and value) into Params of the engine's types.
using System.Text;

namespace SqlServerStandIn
{
    public sealed class TdsReader
    {
        readonly byte[] d;
        int p;
        public TdsReader(byte[] data, int start) { d = data; p = start; }

        public bool End => p >= d.Length;
        public byte Peek => d[p];
        public byte Byte() => d[p++];
        public int UShort() { int v = BitConverter.ToUInt16(d, p); p += 2; return v; }
        int Int() { int v = BitConverter.ToInt32(d, p); p += 4; return v; }
        byte[] Take(int n) { var b = d.AsSpan(p, n).ToArray(); p += n; return b; }
        public string Chars(int n) { var s = Encoding.Unicode.GetString(d, p, n * 2); p += n * 2; return s; }

        public Param Param()
        {
            string name = Chars(Byte());
            byte status = Byte();
            var (type, value) = TypedValue();
            return new Param(name, type, value, (status & 0x01) != 0, (status & 0x02) != 0);
        }

        /// <summary>TYPE_INFO then the value, as SqlType and CLR value (null for NULL).</summary>
        (SqlType, object?) TypedValue()
        {
            byte t = Byte();
            switch (t)
            {
                case 0x1F: return (new SqlType(SqlKind.Int), null);
                case 0x30: return (new SqlType(SqlKind.TinyInt), Byte());
                case 0x32: return (new SqlType(SqlKind.Bit), Byte() != 0);
                case 0x34: return (new SqlType(SqlKind.SmallInt), (short)UShort());
                case 0x38: return (new SqlType(SqlKind.Int), Int());
                case 0x7F: return (new SqlType(SqlKind.BigInt), Fixed(t, 8));
                case 0x3B: return (new SqlType(SqlKind.Real), Fixed(t, 4));
                case 0x3E: return (new SqlType(SqlKind.Float), Fixed(t, 8));
                case 0x3C: case 0x7A: return (new SqlType(SqlKind.Money), Fixed(0x6E, t == 0x3C ? 8 : 4));
                case 0x3D: case 0x3A: return (new SqlType(SqlKind.DateTime), Fixed(0x6F, t == 0x3D ? 8 : 4));
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        int max = Byte(), len = Byte();
                        var kind = t switch
                        {
                            0x26 => max switch { 1 => SqlKind.TinyInt, 2 => SqlKind.SmallInt, 4 => SqlKind.Int, _ => SqlKind.BigInt },
                            0x68 => SqlKind.Bit, 0x6D => max == 4 ? SqlKind.Real : SqlKind.Float, 0x6E => SqlKind.Money,
                            0x6F => SqlKind.DateTime, _ => SqlKind.UniqueIdentifier
                        };
                        return (new SqlType(kind), len == 0 ? null : Fixed(t, len));
                    }
                case 0x6A: case 0x6C:
                    {
                        Byte(); byte prec = Byte(), scale = Byte(); int len = Byte();
                        if (len == 0) return (new SqlType(SqlKind.Decimal, 0, prec, scale), null);
                        bool positive = Byte() == 1; var m = Take(len - 1); Array.Resize(ref m, 12);
                        var v = new decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), !positive, scale);
                        return (new SqlType(SqlKind.Decimal, 0, prec, scale), v);
                    }
                case 0x28: case 0x29: case 0x2A: case 0x2B:
                    {
                        int scale = t == 0x28 ? 0 : Byte(), len = Byte();
                        if (len == 0) return (new SqlType(t == 0x28 ? SqlKind.Date : SqlKind.DateTime), null);
                        var b = Take(len); long time = 0; int tl = t == 0x28 ? 0 : scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                        for (int i = tl - 1; i >= 0; i--) time = time << 8 | b[i];
                        for (int i = scale; i < 7; i++) time *= 10;
                        // TIME becomes a DateTime on 1 January 1900, and DATETIMEOFFSET gets its
                        // offset added to the time and then dropped; SQL Server keeps both as
                        // their own types.
                        var v = t == 0x29 ? new DateTime(1900, 1, 1) : new DateTime(1, 1, 1).AddDays(b[tl] | b[tl + 1] << 8 | b[tl + 2] << 16);
                        v = v.AddTicks(time);
                        if (t == 0x2B) v = v.AddMinutes(BitConverter.ToInt16(b, tl + 3));
                        return (new SqlType(t == 0x28 ? SqlKind.Date : SqlKind.DateTime), v);
                    }
                case 0xA7: case 0xAF: case 0xE7: case 0xEF: case 0xA5: case 0xAD:
                    {
                        // The five collation bytes are skipped, so VARCHAR and TEXT values are
                        // always decoded as code page 1252, whereas SQL Server uses the code page
                        // of the collation the client sent.
                        int max = UShort(); if (t is not (0xA5 or 0xAD)) Take(5);
                        bool unicode = t is 0xE7 or 0xEF;
                        var kind = unicode ? SqlKind.NVarChar : t is 0xA5 or 0xAD ? SqlKind.VarBinary : SqlKind.VarChar;
                        var type = new SqlType(kind, max == 0xFFFF ? -1 : unicode ? max / 2 : max);
                        byte[]? b;
                        if (max == 0xFFFF) b = Plp();
                        else { int len = UShort(); b = len == 0xFFFF ? null : Take(len); }
                        return (type, b == null ? null : kind == SqlKind.VarBinary ? b : (unicode ? Encoding.Unicode : TdsWriter.Ansi).GetString(b));
                    }
                case 0x23: case 0x63: case 0x22:
                    {
                        Int(); if (t != 0x22) Take(5);
                        int len = Int(); var b = len < 0 ? null : Take(len);
                        var kind = t == 0x63 ? SqlKind.NText : t == 0x23 ? SqlKind.Text : SqlKind.VarBinary;
                        return (new SqlType(kind, -1), b == null ? null : t == 0x22 ? b : (t == 0x63 ? Encoding.Unicode : TdsWriter.Ansi).GetString(b));
                    }
                // Types with no case here, such as XML, SQL_VARIANT, UDTs and table-valued
                // parameters, fail with this error, while SQL Server accepts them.
                default: throw new SqlError($"Parameter type 0x{t:X2} is not supported by the stand-in.", 8016);
            }
        }

        byte[]? Plp()
        {
            ulong total = BitConverter.ToUInt64(d, p); p += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            for (int n; (n = Int()) != 0;) ms.Write(Take(n));
            return ms.ToArray();
        }

        /// <summary>A value of a fixed-length or INTN-like type of len bytes.</summary>
        object Fixed(byte t, int len)
        {
            var b = Take(len);
            switch (t)
            {
                case 0x26: return len switch { 1 => b[0], 2 => BitConverter.ToInt16(b), 4 => BitConverter.ToInt32(b), _ => (object)BitConverter.ToInt64(b) };
                case 0x7F: return BitConverter.ToInt64(b);
                case 0x68: return b[0] != 0;
                case 0x3B: case 0x3E: case 0x6D: return len == 4 ? BitConverter.ToSingle(b) : (object)BitConverter.ToDouble(b);
                case 0x6E: return len == 4 ? BitConverter.ToInt32(b) / 10000m : ((long)BitConverter.ToInt32(b, 0) << 32 | BitConverter.ToUInt32(b, 4)) / 10000m;
                case 0x6F:
                    if (len == 4) return new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2));
                    return new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddTicks((long)Math.Round(BitConverter.ToUInt32(b, 4) * 100000.0 / 3));
                default: return new Guid(b).ToString();
            }
        }
    }
}
