// Stand-in for Microsoft SQL Server (SQL engine over SQLite): SQL Server's comparison rules (collations),
// the functions SQLite lacks, and the conversion of values between SQLite and SQL Server's types.
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    static class SqlFunctions
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        const string Canon = "yyyy-MM-dd HH:mm:ss.fff";
        static readonly string[] Formats = {
            "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff",
            "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm", "yyyyMMdd HH:mm:ss.fff", "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy H:mm", "M/d/yyyy h:mm:ss tt",
            "yyyy-MM-dd HH:mm:ss.fffffff" };

        /// <summary>A date as SQL Server reads it from text (ymd, yyyyMMdd, or mdy as us_english does), else null.</summary>
        public static DateTime? ParseDate(string s)
        {
            s = s.Trim();
            if (s.Length == 0) return new DateTime(1900, 1, 1);     // as CONVERT(datetime, '') gives
            if (s.Length >= 19 && s[4] == '-' && s[10] == ' ' && DateTime.TryParseExact(s, Canon, Inv, DateTimeStyles.None, out var c)) return c;
            return DateTime.TryParseExact(s, Formats, Inv, DateTimeStyles.AllowWhiteSpaces, out var d) ? d : null;
        }
        public static string Text(DateTime d) => d.ToString(Canon, Inv);

        /// <summary>
        /// Compares by character code after ignoring case, so rows sort in ordinal order rather
        /// than in the language-aware order of SQL Server's case-insensitive collations. Trailing
        /// blanks are ignored in both.
        /// </summary>
        static int CompareCi(string? a, string? b) => string.Compare(a?.TrimEnd(' '), b?.TrimEnd(' '), StringComparison.OrdinalIgnoreCase);
        static int CompareDate(string? a, string? b)
        {
            string? Norm(string? s) => s == null || (s.Length == 23 && s[4] == '-') ? s : ParseDate(s) is DateTime d ? Text(d) : s;
            return string.CompareOrdinal(Norm(a), Norm(b));
        }

        static object? Dt(object? v, bool dateOnly = false)
        {
            DateTime? d = v switch { string s => ParseDate(s), long l => new DateTime(1900, 1, 1).AddDays(l), double x => new DateTime(1900, 1, 1).AddDays(x), _ => null };
            if (v == null || v is DBNull) return null;
            if (d == null) throw new SqlError("Conversion failed when converting date and/or time from character string.", 241);
            return Text(dateOnly ? d.Value.Date : d.Value);
        }
        static DateTime? D(object? v) => Dt(v) is string s ? DateTime.ParseExact(s, Canon, Inv) : null;

        static readonly Dictionary<string, Regex> LikeCache = new();
        static bool Like(string pattern, string value)
        {
            Regex? re;
            lock (LikeCache)
                if (!LikeCache.TryGetValue(pattern, out re))
                {
                    var b = new StringBuilder("^");
                    for (int i = 0; i < pattern.Length; i++)
                    {
                        char c = pattern[i];
                        if (c == '%') b.Append(".*"); else if (c == '_') b.Append('.');
                        else if (c == '[' && pattern.IndexOf(']', i + 1) is int j && j > i)
                        { var set = pattern.Substring(i + 1, j - i - 1); b.Append('[').Append(set.StartsWith('^') ? "^" + Regex.Escape(set[1..]) : Regex.Escape(set)).Append(']'); i = j; }
                        else b.Append(Regex.Escape(c.ToString()));
                    }
                    // The regex always ignores case, whereas SQL Server's LIKE is case-sensitive
                    // under a case-sensitive collation.
                    LikeCache[pattern] = re = new Regex(b.Append('$').ToString(), RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
                }
            return re.IsMatch(value);
        }

        static string Part(string p) => p switch
        {
            "yy" or "yyyy" or "year" => "year", "mm" or "m" or "month" => "month", "dd" or "d" or "day" => "day", "hh" or "hour" => "hour",
            "mi" or "n" or "minute" => "minute", "ss" or "s" or "second" => "second", "dw" or "weekday" => "weekday", "dy" or "y" or "dayofyear" => "dayofyear",
            "wk" or "ww" or "week" => "week", "qq" or "q" or "quarter" => "quarter", "ms" or "millisecond" => "millisecond", _ => throw new SqlError($"'{p}' is not a recognized datepart option.", 155)
        };

        public static void Register(SqliteConnection c)
        {
            c.CreateCollation("SSCI", CompareCi);
            c.CreateCollation("SSDATE", CompareDate);
            c.CreateFunction("ss_now", () => Text(DateTime.Now), false);
            c.CreateFunction("ss_dt", (object? v) => Dt(v), true);
            c.CreateFunction("ss_dt", (object? v, long dateOnly) => Dt(v, dateOnly != 0), true);
            c.CreateFunction("ss_objname", (string? n) => n?.Split('.')[^1].Trim('[', ']'), true);
            // A negative length gives an empty string here, whereas SQL Server's RIGHT raises an
            // invalid-length error.
            c.CreateFunction("ss_right", (string? s, long? n) => s == null || n == null ? null : n >= s.Length ? s : s.Substring(s.Length - (int)Math.Max(0, n.Value)), true);
            c.CreateFunction("ss_text", (object? v) => v switch { null or DBNull => null, double d => d == Math.Floor(d) && Math.Abs(d) < 1e15 ? ((long)d).ToString(Inv) : d.ToString("R", Inv), byte[] b => Encoding.UTF8.GetString(b), _ => Convert.ToString(v, Inv) }, true);
            c.CreateFunction("like", (string? p, string? v) => p == null || v == null ? (bool?)null : Like(p, v), true);
            c.CreateFunction("ss_datepart", (string p, object? v) =>
            {
                if (D(v) is not DateTime d) return (long?)null;
                return Part(p) switch
                {
                    "year" => d.Year, "month" => d.Month, "day" => d.Day, "hour" => d.Hour, "minute" => d.Minute, "second" => d.Second,
                    "weekday" => (int)d.DayOfWeek + 1, "dayofyear" => d.DayOfYear, "quarter" => (d.Month + 2) / 3, "millisecond" => d.Millisecond,
                    _ => Inv.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday)
                };
            }, true);
            c.CreateFunction("ss_dateadd", (string p, double n, object? v) =>
            {
                if (D(v) is not DateTime d) return null;
                int k = (int)n;
                return Text(Part(p) switch
                {
                    "year" => d.AddYears(k), "month" => d.AddMonths(k), "quarter" => d.AddMonths(3 * k), "hour" => d.AddHours(k), "minute" => d.AddMinutes(k),
                    "second" => d.AddSeconds(k), "millisecond" => d.AddMilliseconds(k), "week" => d.AddDays(7 * k), _ => d.AddDays(k)
                });
            }, true);
            c.CreateFunction("ss_datediff", (string p, object? a, object? b) =>
            {
                if (D(a) is not DateTime x || D(b) is not DateTime y) return (long?)null;
                return Part(p) switch
                {
                    "year" => y.Year - x.Year, "month" => (y.Year - x.Year) * 12 + y.Month - x.Month, "quarter" => (y.Year * 4 + (y.Month - 1) / 3) - (x.Year * 4 + (x.Month - 1) / 3),
                    "hour" => (long)(Trunc(y, TimeSpan.TicksPerHour) - Trunc(x, TimeSpan.TicksPerHour)) / TimeSpan.TicksPerHour,
                    "minute" => (Trunc(y, TimeSpan.TicksPerMinute) - Trunc(x, TimeSpan.TicksPerMinute)) / TimeSpan.TicksPerMinute,
                    "second" => (Trunc(y, TimeSpan.TicksPerSecond) - Trunc(x, TimeSpan.TicksPerSecond)) / TimeSpan.TicksPerSecond,
                    "millisecond" => (long)(y - x).TotalMilliseconds, "week" => ((y.Date - x.Date).Days + (int)x.DayOfWeek) / 7, _ => (y.Date - x.Date).Days
                };
            }, true);
            c.CreateFunction("ss_fmtdate", (object? v, long style) =>
            {
                if (D(v) is not DateTime d) return null;
                // Any style not listed, including valid SQL Server styles such as 102 or 113,
                // falls back to the mon dd yyyy layout, where SQL Server would use that style or
                // reject an invalid number.
                return d.ToString(style switch
                {
                    112 => "yyyyMMdd", 12 => "yyMMdd", 101 => "MM/dd/yyyy", 1 => "MM/dd/yy", 103 => "dd/MM/yyyy", 3 => "dd/MM/yy", 104 => "dd.MM.yyyy", 105 => "dd-MM-yyyy",
                    108 or 8 => "HH:mm:ss", 120 or 20 => "yyyy-MM-dd HH:mm:ss", 121 or 21 => Canon, 23 => "yyyy-MM-dd", 126 => "yyyy-MM-ddTHH:mm:ss.fff", _ => "MMM dd yyyy  h:mmtt"
                }, Inv).Replace("  ", d.Hour % 12 is > 0 and < 10 ? "  " : " ");
            }, true);
        }
        static long Trunc(DateTime d, long unit) => d.Ticks / unit * unit;

        /// <summary>A value as SQLite stores it for a column or variable of SQL Server type t.</summary>
        public static object? ToDb(object? v, SqlType? t)
        {
            switch (v)
            {
                case null or DBNull: return null;
                case bool b: return b ? 1L : 0L;
                case byte or sbyte or short or ushort or int or uint or long: return Convert.ToInt64(v);
                case float or double: return Convert.ToDouble(v);
                // Decimal and money are stored as SQLite doubles, so digits beyond a double's
                // precision are lost, unlike SQL Server's exact decimal storage.
                case decimal m: return (double)m;
                case DateTime d: return Text(d);
                case Guid g: return g.ToString().ToUpperInvariant();
                case string s when SqlTypes.IsDate(t): return Dt(s, t!.Kind == SqlKind.Date);
                // Text longer than the declared length is also cut silently for a column, where
                // SQL Server's INSERT or UPDATE fails with a truncation error.
                case string s when SqlTypes.IsText(t) && t!.Length > 0 && s.Length > t.Length: return s[..t.Length];   // a variable keeps its declared length
                default: return v;
            }
        }

        /// <summary>A SQLite value as the CLR type of SQL Server type t (see Contracts.cs).</summary>
        public static object? FromDb(object? v, SqlType t)
        {
            if (v == null || v is DBNull) return null;
            if (v is string blank && blank.Trim().Length == 0 && t.Kind is >= SqlKind.Bit and <= SqlKind.Money) v = 0L;   // '' converts to 0
            try
            {
                switch (t.Kind)
                {
                    case SqlKind.Bit: return v is string bs ? bs.Trim().Equals("true", StringComparison.OrdinalIgnoreCase) || bs.Trim() == "1" : Convert.ToDouble(v, Inv) != 0;
                    case SqlKind.TinyInt: return Convert.ToByte(Num(v), Inv);
                    case SqlKind.SmallInt: return Convert.ToInt16(Num(v), Inv);
                    // A string such as '1.5' is truncated to 1 here by Num, whereas CONVERT(int,
                    // '1.5') fails with a conversion error in SQL Server.
                    case SqlKind.Int: return Convert.ToInt32(Num(v), Inv);
                    case SqlKind.BigInt: return Convert.ToInt64(Num(v), Inv);
                    case SqlKind.Real: return Convert.ToSingle(v, Inv);
                    case SqlKind.Float: return Convert.ToDouble(v, Inv);
                    case SqlKind.Decimal: case SqlKind.Money:
                        return Math.Round(v is double x ? (decimal)x : Convert.ToDecimal(v, Inv), t.Kind == SqlKind.Money ? 4 : t.Scale, MidpointRounding.AwayFromZero);
                    case SqlKind.DateTime: case SqlKind.Date: return D(v);
                    case SqlKind.VarBinary: return v as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(v, Inv)!);
                    case SqlKind.UniqueIdentifier: return Guid.Parse(Convert.ToString(v, Inv)!);
                }
                var s = v is double dv ? dv.ToString("R", Inv) : v is byte[] by ? Encoding.UTF8.GetString(by) : Convert.ToString(v, Inv)!;
                return t.Kind is SqlKind.Char or SqlKind.NChar && t.Length > s.Length ? s.PadRight(t.Length) : s;
            }
            catch (Exception e) when (e is FormatException or OverflowException or InvalidCastException)
            {
                throw new SqlError($"Conversion failed when converting the value '{v}' to data type {t.Kind.ToString().ToLowerInvariant()}.", 245);
            }
        }
        // int conversion truncates a float the way CONVERT(int, x) does
        static object Num(object v) => v is double d ? Math.Truncate(d) : v is string s && double.TryParse(s, NumberStyles.Float, Inv, out var x) && s.Contains('.') ? Math.Truncate(x) : v;

        /// <summary>The SQL Server type of a value found in a column whose type the analysis could not tell.</summary>
        public static SqlType Guess(IEnumerable<object?> values)
        {
            SqlType? t = null;
            foreach (var v in values)
            {
                var k = v switch { long l => l is >= int.MinValue and <= int.MaxValue ? new SqlType(SqlKind.Int) : new SqlType(SqlKind.BigInt), double => new SqlType(SqlKind.Float), byte[] => new SqlType(SqlKind.VarBinary, -1), string => new SqlType(SqlKind.NVarChar, 4000), _ => null };
                t = SqlTypes.Max(t, k);
            }
            return t ?? new SqlType(SqlKind.Int);
        }
    }
}
