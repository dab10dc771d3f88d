// Stand-in for Microsoft SQL Server (SQL engine over SQLite): turns the T-SQL syntax tree into SQLite's SQL
// and types each result column as SQL Server would type it.
using System.Text;

namespace SqlServerStandIn
{
    static class SqlTypes
    {
        /// <summary>
        /// Unlike SQL Server, datetime2 and smalldatetime collapse into datetime, image and binary
        /// into varbinary, and smallmoney gets money's precision of 19; an unknown type name gives
        /// null here, where SQL Server raises an error.
        /// </summary>
        public static SqlType? Parse(string name, int a, int b) => name switch
        {
            "int" or "integer" => new(SqlKind.Int), "smallint" => new(SqlKind.SmallInt), "tinyint" => new(SqlKind.TinyInt),
            "bigint" => new(SqlKind.BigInt), "bit" => new(SqlKind.Bit),
            "float" => a is > 0 and <= 24 ? new(SqlKind.Real) : new(SqlKind.Float), "real" => new(SqlKind.Real),
            "decimal" or "numeric" => new(SqlKind.Decimal, 0, (byte)(a > 0 ? a : 18), (byte)b),
            "money" or "smallmoney" => new(SqlKind.Money, 0, 19, 4),
            "datetime" or "datetime2" or "smalldatetime" => new(SqlKind.DateTime), "date" => new(SqlKind.Date),
            "varchar" => new(SqlKind.VarChar, a == -2 ? 1 : a), "nvarchar" => new(SqlKind.NVarChar, a == -2 ? 1 : a),
            "char" => new(SqlKind.Char, a == -2 ? 1 : a), "nchar" => new(SqlKind.NChar, a == -2 ? 1 : a),
            "sysname" => new(SqlKind.NVarChar, 128), "text" => new(SqlKind.Text, -1), "ntext" => new(SqlKind.NText, -1),
            "varbinary" or "binary" or "image" => new(SqlKind.VarBinary, a == -2 ? 1 : a), "uniqueidentifier" => new(SqlKind.UniqueIdentifier),
            _ => null
        };
        public static bool IsText(SqlType? t) => t != null && t.Kind is SqlKind.VarChar or SqlKind.NVarChar or SqlKind.Char or SqlKind.NChar or SqlKind.Text or SqlKind.NText;
        public static bool IsDate(SqlType? t) => t != null && t.Kind is SqlKind.DateTime or SqlKind.Date;
        static readonly SqlKind[] Order = { SqlKind.DateTime, SqlKind.Date, SqlKind.Float, SqlKind.Real, SqlKind.Decimal, SqlKind.Money, SqlKind.BigInt, SqlKind.Int,
            SqlKind.SmallInt, SqlKind.TinyInt, SqlKind.Bit, SqlKind.NText, SqlKind.Text, SqlKind.UniqueIdentifier, SqlKind.NVarChar, SqlKind.NChar, SqlKind.VarChar, SqlKind.Char, SqlKind.VarBinary };
        /// <summary>Data type precedence: the type of CASE, COALESCE and arithmetic over a and b.</summary>
        public static SqlType? Max(SqlType? a, SqlType? b)
        {
            if (a == null || b == null) return a ?? b;
            int ia = Array.IndexOf(Order, a.Kind), ib = Array.IndexOf(Order, b.Kind);
            if (ia != ib) return ia < ib ? a : b;
            // Two decimals combine here by the rule SQL Server uses for CASE and UNION; SQL Server
            // gives decimal arithmetic a larger precision (one more for addition, p1+p2+1 for
            // multiplication), which this stub does not compute.
            if (a.Kind == SqlKind.Decimal) { int s = Math.Max(a.Scale, b.Scale); return new(SqlKind.Decimal, 0, (byte)Math.Min(38, Math.Max(a.Precision - a.Scale, b.Precision - b.Scale) + s), (byte)s); }
            return a.Length < 0 || b.Length < 0 ? a with { Length = -1 } : a.Length >= b.Length ? a : b;
        }
        /// <summary>SQLite column declaration: affinity and the comparison rules of SQL Server's default collation.</summary>
        public static string Decl(SqlType t) => t.Kind switch
        {
            SqlKind.Real or SqlKind.Float => "REAL", SqlKind.Decimal or SqlKind.Money => "NUMERIC",
            SqlKind.DateTime or SqlKind.Date => "TEXT COLLATE SSDATE", SqlKind.VarBinary => "BLOB",
            _ when IsText(t) || t.Kind == SqlKind.UniqueIdentifier => "TEXT COLLATE SSCI", _ => "INTEGER"
        };
    }

    sealed record TableDef(string Name, List<ColDef> Cols);

    /// <summary>What one SELECT gives: its SQLite text and the SQL Server name and type (null: from the values) of each column.</summary>
    sealed record Plan(string Sql, List<string> Names, List<SqlType?> Types);

    sealed class Scope
    {
        public readonly Scope? Outer; public readonly List<(string Key, string? Table, List<(string Name, SqlType Type)> Cols)> Srcs = new();
        public Scope(Scope? outer) { Outer = outer; }
    }

    sealed class SqlTranslator
    {
        readonly Dictionary<string, TableDef> tables; readonly Func<string, SqlType?> varType; readonly string db;
        public readonly HashSet<string> Used = new();
        public SqlTranslator(Dictionary<string, TableDef> tables, Func<string, SqlType?> varType, string db) { this.tables = tables; this.varType = varType; this.db = db; }

        public static string PName(string v) => "@" + v.Replace("@", "_");
        public static string Q(string id) => "[" + id.Replace("]", "") + "]";
        public TableDef Table(string name) => tables.TryGetValue(name, out var t) ? t : throw new SqlError($"Invalid object name '{name}'.", 208);

        public Plan Select(Sel q, Scope? outer)
        {
            var sc = new Scope(outer); var sb = new StringBuilder("SELECT ");
            var from = new StringBuilder();
            foreach (var s in q.From)
            {
                from.Append(s.Join == null ? " FROM " : s.Join == "," ? ", " : " " + s.Join.ToUpperInvariant() + " ");
                string key; List<(string, SqlType)> cols;
                if (s.Sub != null) { var p = Select(s.Sub, outer); key = s.Alias ?? ""; cols = p.Names.Select((n, i) => (n, p.Types[i] ?? new SqlType(SqlKind.NVarChar, 4000))).ToList(); from.Append('(').Append(p.Sql).Append(')'); }
                else if (s.Table!.StartsWith("sys.tables"))
                {
                    // This sys.tables has only three columns, and object_id is SQLite's rootpage,
                    // not a SQL Server object id.
                    key = s.Alias ?? "tables"; cols = new() { ("name", new(SqlKind.NVarChar, 128)), ("object_id", new(SqlKind.Int)), ("type", new(SqlKind.Char, 2)) };
                    from.Append("(SELECT name COLLATE SSCI AS name, rootpage AS object_id, 'U' COLLATE SSCI AS type FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%' AND name<>'ss_catalog')");
                }
                else if (s.Table.Equals("sysdatabases", StringComparison.OrdinalIgnoreCase))
                {
                    // Only name and dbid columns and these five rows exist, unlike SQL Server's
                    // sysdatabases, which has many more columns.
                    key = s.Alias ?? "sysdatabases"; cols = new() { ("name", new(SqlKind.NVarChar, 128)), ("dbid", new(SqlKind.SmallInt)) };
                    from.Append("(SELECT 'master' COLLATE SSCI AS name, 1 AS dbid UNION ALL SELECT 'tempdb',2 UNION ALL SELECT 'model',3 UNION ALL SELECT 'msdb',4 UNION ALL SELECT '" + db.Replace("'", "''") + "',5)");
                }
                else { var t = Table(s.Table); key = s.Alias ?? t.Name; cols = t.Cols.Select(c => (c.Name, c.Type)).ToList(); from.Append(Q(t.Name)); }
                from.Append(' ').Append(Q(key));
                sc.Srcs.Add((key, s.Table, cols));
                if (s.On != null) from.Append(" ON ").Append(E(s.On, sc));
            }
            if (q.Distinct) sb.Append("DISTINCT ");
            var names = new List<string>(); var types = new List<SqlType?>(); bool firstItem = true;
            foreach (var (e, alias) in q.Items)
            {
                if (e is Col { Name: "*" } star)
                {
                    var srcs = sc.Srcs.Where(s => star.Q == null || Is(s.Key, star.Q) || Is(s.Table, star.Q)).ToList();
                    if (srcs.Count == 0) throw new SqlError(star.Q == null ? "Must specify table to select from." : $"The column prefix '{star.Q}' does not match with a table name or alias name used in the query.", 263);
                    foreach (var s in srcs) foreach (var (n, ty) in s.Cols)
                    { if (!firstItem) sb.Append(", "); firstItem = false; sb.Append(Q(s.Key)).Append('.').Append(Q(n)); names.Add(n); types.Add(ty); }
                    continue;
                }
                if (!firstItem) sb.Append(", "); firstItem = false;
                sb.Append(E(e, sc)); if (alias != null) sb.Append(" AS ").Append(Q(alias));
                names.Add(alias ?? (e is Col c ? c.Name : "")); types.Add(TypeOf(e, sc));
            }
            sb.Append(from);
            if (q.Where != null) sb.Append(" WHERE ").Append(E(q.Where, sc));
            if (q.Group.Count > 0) sb.Append(" GROUP BY ").Append(string.Join(", ", q.Group.Select(g => E(g, sc))));
            if (q.Having != null) sb.Append(" HAVING ").Append(E(q.Having, sc));
            if (q.Union != null) sb.Append(' ').Append(q.UnionOp).Append(' ').Append(Select(q.Union, outer).Sql);
            if (q.Order.Count > 0)
                sb.Append(" ORDER BY ").Append(string.Join(", ", q.Order.Select(o =>
                    (q.Union != null && o.E is Col oc ? Q(oc.Name) : E(o.E, sc)) + (o.Desc ? " DESC" : ""))));
            if (q.Top != null) sb.Append(" LIMIT ").Append(E(q.Top, sc));
            return new Plan(sb.ToString(), names, types);
        }

        static bool Is(string? a, string b) => a != null && a.Equals(b, StringComparison.OrdinalIgnoreCase);

        (string Key, SqlType? Type)? Resolve(Col c, Scope? sc)
        {
            for (var s = sc; s != null; s = s.Outer)
                foreach (var src in s.Srcs)
                {
                    if (c.Q != null && !Is(src.Key, c.Q) && !Is(src.Table, c.Q)) continue;
                    foreach (var (n, t) in src.Cols) if (Is(n, c.Name)) return (src.Key, t);
                }
            return null;
        }

        string Var(string name)
        {
            var n = name.ToLowerInvariant();
            if (varType(n) == null && !Used.Contains(n)) throw new SqlError($"Must declare the scalar variable \"{name}\".", 137);
            Used.Add(n); return PName(n);
        }

        public string E(Ex e, Scope? sc)
        {
            switch (e)
            {
                case Lit l: return l.Sql;
                case VarRef v: return Var(v.Name);
                case Col c: return c.Q == null ? Q(c.Name) : Q(c.Q) + "." + Q(c.Name);
                case Un u: return "(" + (u.Op == "NOT" ? "NOT " : u.Op) + E(u.E, sc) + ")";
                case Bin b:
                    var op = b.Op;
                    if (op == "+" && (SqlTypes.IsText(TypeOf(b.L, sc)) || SqlTypes.IsText(TypeOf(b.R, sc))) && !IsNumber(TypeOf(b.L, sc)) && !IsNumber(TypeOf(b.R, sc))) op = "||";
                    var right = E(b.R, sc);
                    if (op is "=" or "<>" or "<" or ">" or "<=" or ">=" && b.L is not Col && b.R is not Col)
                    {   // no column gives its collation: compare as SQL Server's default collation and its datetime do
                        SqlType? lt = TypeOf(b.L, sc), rt = TypeOf(b.R, sc);
                        if (SqlTypes.IsDate(lt) || SqlTypes.IsDate(rt)) right += " COLLATE SSDATE";
                        else if (SqlTypes.IsText(lt) && SqlTypes.IsText(rt)) right += " COLLATE SSCI";
                    }
                    return "(" + E(b.L, sc) + " " + op + " " + right + ")";
                case CaseEx k:
                    var sb = new StringBuilder("CASE");
                    if (k.Op != null) sb.Append(' ').Append(E(k.Op, sc));
                    foreach (var (w, t) in k.Whens) sb.Append(" WHEN ").Append(E(w, sc)).Append(" THEN ").Append(E(t, sc));
                    if (k.Else != null) sb.Append(" ELSE ").Append(E(k.Else, sc));
                    return sb.Append(" END").ToString();
                case SubQ s: return "(" + Select(s.Q, sc).Sql + ")";
                case InEx i: return "(" + E(i.E, sc) + (i.Not ? " NOT IN (" : " IN (") + (i.Q != null ? Select(i.Q, sc).Sql : string.Join(", ", i.List!.Select(x => E(x, sc)))) + "))";
                case BetweenEx bw: return "(" + E(bw.E, sc) + (bw.Not ? " NOT BETWEEN " : " BETWEEN ") + E(bw.Lo, sc) + " AND " + E(bw.Hi, sc) + ")";
                case IsNullEx n: return "(" + E(n.E, sc) + (n.Not ? " IS NOT NULL)" : " IS NULL)");
                case ExistsEx x: return "EXISTS (" + Select(x.Q, sc).Sql + ")";
                case Call f: return Fn(f, sc);
            }
            throw new SqlError("Unsupported expression.");
        }

        static bool IsNumber(SqlType? t) => t != null && !SqlTypes.IsText(t) && !SqlTypes.IsDate(t) && t.Kind != SqlKind.VarBinary && t.Kind != SqlKind.UniqueIdentifier;

        string Fn(Call f, Scope? sc)
        {
            var a = f.Args.Select(x => x is Col { Name: "*" } ? "*" : E(x, sc)).ToList();
            string A(int i) => i < a.Count ? a[i] : throw new SqlError($"The {f.Name} function requires {i + 1} argument(s).", 174);
            switch (f.Name)
            {
                case "": return "(" + A(0) + ")";
                case "ISNULL":   // the replacement takes the type of the checked value, as in SQL Server
                    var t0 = TypeOf(f.Args[0], sc);
                    return $"coalesce({A(0)}, {(SqlTypes.IsDate(t0) ? $"ss_dt({A(1)})" : IsNumber(t0) ? $"CAST({A(1)} AS {SqlTypes.Decl(t0!)})" : A(1))})";
                case "GETDATE": case "SYSDATETIME": case "CURRENT_TIMESTAMP": return "ss_now()";
                case "YEAR": case "MONTH": case "DAY": return $"CAST(ss_datepart('{f.Name.ToLowerInvariant()}', {A(0)}) AS INTEGER)";
                case "DATEPART": return $"CAST(ss_datepart({A(0)}, {A(1)}) AS INTEGER)";
                case "DATEADD": return $"ss_dateadd({A(0)}, {A(1)}, {A(2)})";
                case "DATEDIFF": return $"CAST(ss_datediff({A(0)}, {A(1)}, {A(2)}) AS INTEGER)";
                case "LEN": return $"length(rtrim({A(0)}))";
                // SQLite's length counts the characters of text, unlike SQL Server's DATALENGTH,
                // which counts two bytes per nvarchar character.
                case "DATALENGTH": return $"length({A(0)})";
                case "LEFT": return $"substr({A(0)}, 1, {A(1)})";
                case "RIGHT": return $"ss_right({A(0)}, {A(1)})";
                case "SUBSTRING": return $"substr({A(0)}, {A(1)}, {A(2)})";
                // Any third start-position argument is dropped, though SQL Server's CHARINDEX
                // honours it.
                case "CHARINDEX": return $"instr({A(1)}, {A(0)})";
                case "COUNT_BIG": return $"count({(f.Distinct ? "DISTINCT " : "")}{A(0)})";
                case "SCOPE_IDENTITY": return Var("@@identity");
                case "IDENT_CURRENT":
                    return $"(SELECT CASE WHEN EXISTS (SELECT 1 FROM sqlite_master WHERE type='table' AND name=ss_objname({A(0)}) COLLATE NOCASE) THEN coalesce((SELECT seq FROM sqlite_sequence WHERE name=ss_objname({A(0)}) COLLATE NOCASE), 1) END)";
                case "CONVERT":
                    var to = f.To!; var from = TypeOf(f.Args[0], sc);
                    if (SqlTypes.IsDate(to)) return $"ss_dt({A(0)}{(to.Kind == SqlKind.Date ? ", 1" : "")})";
                    if (SqlTypes.IsText(to))
                    {
                        var v = SqlTypes.IsDate(from) ? $"ss_fmtdate({A(0)}, {(a.Count > 1 ? a[1] : "0")})" : $"ss_text({A(0)})";
                        return to.Length > 0 ? $"substr({v}, 1, {to.Length})" : v;
                    }
                    // The result stays a floating-point value rounded to the scale, where SQL
                    // Server gives an exact decimal.
                    if (to.Kind is SqlKind.Decimal or SqlKind.Money) return $"round(CAST({A(0)} AS REAL), {to.Scale})";
                    return $"CAST({A(0)} AS {SqlTypes.Decl(to).Split(' ')[0]})";
            }
            return f.Name.ToLowerInvariant() + "(" + (f.Distinct ? "DISTINCT " : "") + string.Join(", ", a) + ")";
        }

        public SqlType? TypeOf(Ex e, Scope? sc)
        {
            switch (e)
            {
                case Lit li: return li.Type;
                // Every undeclared @@ variable is typed decimal(38,0) here, while in SQL Server
                // @@ROWCOUNT and @@ERROR are int.
                case VarRef v: return varType(v.Name.ToLowerInvariant()) ?? (v.Name.StartsWith("@@") ? new SqlType(SqlKind.Decimal, 0, 38, 0) : null);
                case Col c: return Resolve(c, sc)?.Type;
                case Un u: return u.Op == "NOT" ? new SqlType(SqlKind.Int) : TypeOf(u.E, sc);
                case Bin b when b.Op is "+" or "-" or "*" or "/" or "%" or "&" or "|" or "^":
                    SqlType? l = TypeOf(b.L, sc), r = TypeOf(b.R, sc);
                    if (b.Op == "+" && SqlTypes.IsText(l) && SqlTypes.IsText(r)) return SqlTypes.Max(l, r) is var m && m!.Length > 0 ? m with { Length = Math.Min(8000, l!.Length + r!.Length) } : m;
                    return SqlTypes.Max(l, r);
                case CaseEx k: return k.Whens.Select(w => TypeOf(w.T, sc)).Aggregate(k.Else == null ? null : TypeOf(k.Else, sc), SqlTypes.Max);
                case SubQ s: return Select(s.Q, sc).Types.FirstOrDefault();
                case Call f:
                    SqlType? a0 = f.Args.Count > 0 && f.Args[0] is not Col { Name: "*" } ? TypeOf(f.Args[0], sc) : null;
                    switch (f.Name)
                    {
                        case "": case "MIN": case "MAX": case "ABS": case "ROUND": case "FLOOR": case "CEILING": case "NULLIF": return a0;
                        case "ISNULL": return a0 ?? TypeOf(f.Args[1], sc);
                        case "COALESCE": return f.Args.Select(x => TypeOf(x, sc)).Aggregate((SqlType?)null, SqlTypes.Max);
                        case "COUNT": case "LEN": case "DATALENGTH": case "CHARINDEX": case "YEAR": case "MONTH": case "DAY": case "DATEPART": case "DATEDIFF": return new(SqlKind.Int);
                        case "COUNT_BIG": return new(SqlKind.BigInt);
                        case "SUM": case "AVG":
                            return a0?.Kind switch
                            {
                                SqlKind.Int or SqlKind.SmallInt or SqlKind.TinyInt or SqlKind.Bit => new(SqlKind.Int), SqlKind.BigInt => a0,
                                SqlKind.Real or SqlKind.Float => new(SqlKind.Float), SqlKind.Money => a0,
                                SqlKind.Decimal => new(SqlKind.Decimal, 0, 38, f.Name == "AVG" ? Math.Max((byte)6, a0.Scale) : a0.Scale), _ => null
                            };
                        case "GETDATE": case "SYSDATETIME": case "CURRENT_TIMESTAMP": return new(SqlKind.DateTime);
                        case "DATEADD": var d = TypeOf(f.Args[2], sc); return SqlTypes.IsDate(d) ? d : new(SqlKind.DateTime);
                        case "LEFT": case "RIGHT": case "SUBSTRING": case "LTRIM": case "RTRIM": case "UPPER": case "LOWER": case "REPLACE":
                            return SqlTypes.IsText(a0) ? a0 : new(SqlKind.VarChar, 8000);
                        case "IDENT_CURRENT": case "SCOPE_IDENTITY": return new(SqlKind.Decimal, 0, 38, 0);
                        case "CONVERT": return f.To;
                    }
                    return null;
            }
            return new SqlType(SqlKind.Int);   // comparisons, IN, EXISTS ...
        }
    }
}
