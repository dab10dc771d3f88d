// Stand-in for Microsoft SQL Server (SQL engine over SQLite): the database (tables and stored procedures of the
// schema file) and the sessions that run T-SQL batches and procedure calls on it. A transaction scopes
// sp_getapplock's locks and undoes nothing.
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    public sealed class Engine
    {
        internal readonly SqliteConnection Db;                 // one connection, used by one statement at a time
        internal readonly object Gate = new();
        internal readonly Dictionary<string, TableDef> Tables = new(StringComparer.OrdinalIgnoreCase);
        internal readonly Dictionary<string, CreateProcSt> Procs = new(StringComparer.OrdinalIgnoreCase);
        internal readonly Dictionary<string, Session> AppLocks = new(StringComparer.OrdinalIgnoreCase);   // sp_getapplock: resource, holder

        public Engine(string schemaFile, string? databaseFile)
        {
            bool fresh = databaseFile == null || !File.Exists(databaseFile);
            Db = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = databaseFile ?? ":memory:", Pooling = false }.ToString());
            Db.Open();
            SqlFunctions.Register(Db);
            if (fresh)
            {
                Raw("CREATE TABLE ss_catalog (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT)");
                using var s = OpenSession();
                foreach (var batch in SplitBatches(File.ReadAllText(schemaFile)))
                    foreach (var _ in s.Execute(batch, Array.Empty<Param>())) { }
            }
            else
            {
                using var cmd = new SqliteCommand("SELECT definition FROM ss_catalog", Db);
                using var r = cmd.ExecuteReader();
                while (r.Read())
                    foreach (var st in SqlParser.ParseBatch(r.GetString(0)))
                        if (st is CreateTableSt ct) Tables[ct.Name] = new TableDef(ct.Name, ct.Cols);
                        else if (st is CreateProcSt cp) Procs[cp.Name] = cp;
                        else if (st is AlterAddSt aa) Tables[aa.Table].Cols.AddRange(aa.Cols);
            }
        }

        public Session OpenSession() => new(this);

        /// <summary>Batches of a script: the text between lines holding only GO.</summary>
        public static IEnumerable<string> SplitBatches(string script) =>
            Regex.Split(script, @"^[ \t]*GO[ \t]*;?[ \t]*\r?$", RegexOptions.Multiline | RegexOptions.IgnoreCase).Where(b => b.Trim().Length > 0);

        internal int Raw(string sql, params (string, object?)[] ps)
        {
            using var cmd = new SqliteCommand(sql, Db);
            foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v ?? DBNull.Value);
            return cmd.ExecuteNonQuery();
        }
    }

    public sealed class Session : IDisposable
    {
        readonly Engine en;
        public string Database { get; set; } = "master";
        bool fmtOnly;                                           // SET FMTONLY ON: result shapes only, nothing run
        object? identity;                                       // @@IDENTITY: the last identity this session inserted
        static long transactions;
        static readonly SqlType IdentityType = new(SqlKind.Decimal, 0, 38, 0);
        internal Session(Engine en) { this.en = en; }
        public void Dispose() => EndTransaction();

        /// <summary>The open transaction's descriptor, 0 when none. Transactions only scope application locks: their
        /// changes are not undone on rollback.</summary>
        public long TransactionId { get; private set; }
        public void BeginTransaction() => TransactionId = Interlocked.Increment(ref transactions);

        /// <summary>Commit or rollback: the application locks this session holds are released.</summary>
        public void EndTransaction()
        {
            TransactionId = 0;
            lock (en.AppLocks)
            {
                foreach (var held in en.AppLocks.Where(l => l.Value == this).Select(l => l.Key).ToList()) en.AppLocks.Remove(held);
                Monitor.PulseAll(en.AppLocks);
            }
        }

        /// <summary>sp_getapplock: an exclusive lock on @Resource, held until the transaction ends; other sessions wait
        /// for it. Returns 0 when granted at once, 1 after waiting.</summary>
        int GetAppLock(List<(string? Name, object? Value)> args)
        {
            // Only @Resource is read: @LockMode, @LockOwner and @LockTimeout are ignored, so every
            // lock is exclusive and a waiter waits without limit, whereas SQL Server requires
            // @LockMode and honours the other two.
            var resource = args.Where(a => "@Resource".Equals(a.Name, StringComparison.OrdinalIgnoreCase)).Select(a => Convert.ToString(a.Value)).FirstOrDefault()
                ?? throw new SqlError("Procedure or function 'sp_getapplock' expects parameter '@Resource', which was not supplied.", 201);
            bool waited = false;
            lock (en.AppLocks)
            {
                for (; en.AppLocks.TryGetValue(resource, out var holder) && holder != this; waited = true) Monitor.Wait(en.AppLocks);
                en.AppLocks[resource] = this;
            }
            return waited ? 1 : 0;
        }

        sealed class Ctx
        {
            public readonly Dictionary<string, (SqlType Type, object? Value)> Vars = new()
            {
                ["@@trancount"] = (new(SqlKind.Int), 0L), ["@@rowcount"] = (new(SqlKind.Int), 0L), ["@@spid"] = (new(SqlKind.SmallInt), 51L),
                ["@@version"] = (new(SqlKind.NVarChar, 300), "Microsoft SQL Server stand-in (SQLite)"), ["@@error"] = (new(SqlKind.Int), 0L)
            };
            public bool NoCount, Returned; public int ReturnValue;
        }

        public IEnumerable<Result> Execute(string batch, IReadOnlyList<Param> parameters)
        {
            // A new Ctx is made for each batch, so SET NOCOUNT ON lasts only to the end of its
            // batch here, whereas in SQL Server it stays on for the session until it is set off.
            var c = new Ctx();
            c.Vars["@@identity"] = (IdentityType, identity);
            foreach (var p in parameters) c.Vars[p.Name.ToLowerInvariant()] = (p.Type, SqlFunctions.ToDb(p.Value, p.Type));
            var sts = SqlParser.ParseBatch(batch);
            foreach (var st in sts)
            {
                if (st is CreateProcSt && sts.Count > 1) throw new SqlError("'CREATE/ALTER PROCEDURE' must be the first statement in a query batch.", 111);
                foreach (var r in Run(st, c, batch)) yield return r;
                if (c.Returned) yield break;
            }
        }

        public IEnumerable<Result> ExecuteProcedure(string name, IReadOnlyList<Param> parameters)
        {
            // The Output and Default flags of each Param are dropped: no output values come back
            // to the caller, and a DEFAULT-flagged parameter passes its Value instead of the
            // procedure's declared default, unlike SQL Server.
            var args = parameters.Select(p => ((string?)(string.IsNullOrEmpty(p.Name) ? null : p.Name), SqlFunctions.ToDb(p.Value, p.Type))).ToList();
            return CallProc(name, args, false);
        }

        IEnumerable<Result> CallProc(string name, List<(string? Name, object? Value)> args, bool noCount)
        {
            var nm = name.Split('.')[^1].Trim('[', ']');
            // sp_getapplock is the only built-in procedure here: any other name not created by a
            // script, such as sp_releaseapplock, gives error 2812, though SQL Server provides such
            // system procedures.
            if (nm.Equals("sp_getapplock", StringComparison.OrdinalIgnoreCase)) { yield return new ReturnStatus(GetAppLock(args)); yield break; }
            if (!en.Procs.TryGetValue(nm, out var proc)) throw new SqlError($"Could not find stored procedure '{name}'.", 2812);
            var c = new Ctx { NoCount = noCount };
            c.Vars["@@identity"] = (IdentityType, identity);
            for (int i = 0; i < proc.Params.Count; i++)
            {
                var pp = proc.Params[i]; var key = pp.Name.ToLowerInvariant();
                int at = args.FindIndex(a => a.Name != null && a.Name.Equals(pp.Name, StringComparison.OrdinalIgnoreCase));
                if (at < 0 && i < args.Count && args[i].Name == null) at = i;
                if (at >= 0) c.Vars[key] = (pp.Type, SqlFunctions.ToDb(args[at].Value, pp.Type));
                else if (pp.Default != null) c.Vars[key] = (pp.Type, SqlFunctions.ToDb(Eval(pp.Default, c), pp.Type));
                else throw new SqlError($"Procedure or function '{proc.Name}' expects parameter '{pp.Name}', which was not supplied.", 201);
            }
            foreach (var a in args) if (a.Name != null && !proc.Params.Any(pp => pp.Name.Equals(a.Name, StringComparison.OrdinalIgnoreCase)))
                throw new SqlError($"{a.Name} is not a parameter for procedure {proc.Name}.", 8145);
            foreach (var st in proc.Body)
            {
                foreach (var r in Run(st, c, null)) yield return r;
                if (c.Returned) break;
            }
            yield return new ReturnStatus(c.ReturnValue);
        }

        IEnumerable<Result> Run(St st, Ctx c, string? batch)
        {
            switch (st)
            {
                case BlockSt b:
                    foreach (var s in b.Body) { foreach (var r in Run(s, c, batch)) yield return r; if (c.Returned) yield break; }
                    break;
                case IfSt i:
                    var branch = Convert.ToInt64(Eval(new CaseEx(null, new() { (i.Cond, new Lit("1", null)) }, new Lit("0", null)), c)) != 0 ? i.Then : i.Else;
                    if (branch != null) foreach (var r in Run(branch, c, batch)) yield return r;
                    break;
                case ExecSt e:
                    var args = e.Args.Select(a => (a.Name, Eval(a.E, c))).ToList();
                    int ret = 0;
                    foreach (var r in CallProc(e.Name, args, c.NoCount)) { if (r is ReturnStatus rs) ret = rs.Value; yield return r; }
                    if (e.RetVar != null) c.Vars[e.RetVar.ToLowerInvariant()] = (new SqlType(SqlKind.Int), (long)ret);
                    break;
                default:
                    List<Result> res;
                    lock (en.Gate) res = Simple(st, c, batch);     // translation and run see one state of the database
                    // @@rowcount is updated only from counted results, so under SET NOCOUNT ON it
                    // keeps its old value, whereas SQL Server updates @@ROWCOUNT whatever NOCOUNT
                    // is.
                    foreach (var r in res) { if (r is Done { HasCount: true } d) c.Vars["@@rowcount"] = (new SqlType(SqlKind.Int), d.Count); yield return r; }
                    break;
            }
        }

        static readonly Done NoCount = new(0, false);

        List<Result> Simple(St st, Ctx c, string? batch)
        {
            var res = new List<Result>();
            switch (st)
            {
                case NoOpSt: res.Add(NoCount); break;
                case OptionSt o:
                    if (o.Name == "nocount") c.NoCount = o.On; else fmtOnly = o.On;
                    res.Add(NoCount); break;
                case UseSt u: Database = u.Db; res.Add(NoCount); break;
                case ReturnSt r: c.ReturnValue = r.E == null ? 0 : Convert.ToInt32(SqlFunctions.FromDb(Eval(r.E, c), new SqlType(SqlKind.Int)) ?? 0); c.Returned = true; break;
                case DeclareSt d:
                    foreach (var (v, t, init) in d.Vars) c.Vars[v.ToLowerInvariant()] = (t, null);
                    foreach (var (v, t, init) in d.Vars) if (init != null) c.Vars[v.ToLowerInvariant()] = (t, SqlFunctions.ToDb(Eval(init, c), t));
                    res.Add(NoCount); break;
                case SetVarSt s:
                    var vt = c.Vars.TryGetValue(s.Var.ToLowerInvariant(), out var old) ? old.Type : throw new SqlError($"Must declare the scalar variable \"{s.Var}\".", 137);
                    c.Vars[s.Var.ToLowerInvariant()] = (vt, SqlFunctions.ToDb(Eval(s.E, c), vt)); res.Add(NoCount); break;
                case SelectSt q: Query(q.Q, c, res); break;
                case CreateTableSt ct: CreateTable(ct); res.Add(NoCount); break;
                case AlterAddSt aa:
                    var at = Tr(c).Table(aa.Table);
                    foreach (var col in aa.Cols) Wrap(() => en.Raw($"ALTER TABLE {SqlTranslator.Q(at.Name)} ADD COLUMN {ColumnSql(col, false)}"));
                    en.Raw("UPDATE ss_catalog SET definition = definition || char(10) || @d WHERE name = @n", ("@n", at.Name), ("@d", aa.Text));
                    at.Cols.AddRange(aa.Cols); res.Add(NoCount); break;
                case CreateProcSt cp:
                    if (en.Procs.ContainsKey(cp.Name) || en.Tables.ContainsKey(cp.Name)) throw new SqlError($"There is already an object named '{cp.Name}' in the database.", 2714);
                    en.Raw("INSERT INTO ss_catalog VALUES (@n, @d)", ("@n", cp.Name), ("@d", batch)); en.Procs[cp.Name] = cp;
                    res.Add(NoCount); break;
                case DropSt dr:
                    if (!(dr.Proc ? en.Procs.Remove(dr.Name) : en.Tables.Remove(dr.Name)))
                    {
                        if (dr.IfExists) { res.Add(NoCount); break; }
                        throw new SqlError($"Cannot drop the {(dr.Proc ? "procedure" : "table")} '{dr.Name}', because it does not exist or you do not have permission.", 3701);
                    }
                    if (!dr.Proc) en.Raw($"DROP TABLE {SqlTranslator.Q(dr.Name)}");
                    en.Raw("DELETE FROM ss_catalog WHERE name=@n", ("@n", dr.Name));
                    res.Add(NoCount); break;
                default: res.Add(new Done(fmtOnly ? 0 : Modify(st, c), !c.NoCount)); break;
            }
            return res;
        }

        SqlTranslator Tr(Ctx c) => new(en.Tables, v => c.Vars.TryGetValue(v, out var x) ? x.Type : null, Database);

        void Query(Sel q, Ctx c, List<Result> res)
        {
            var tr = Tr(c); var plan = tr.Select(q, null);
            var rows = new List<object?[]>();
            Wrap(() =>
                {
                    using var cmd = Command(plan.Sql, tr.Used, c);
                    using var r = cmd.ExecuteReader();
                    while (!fmtOnly && r.Read()) { var row = new object?[r.FieldCount]; for (int i = 0; i < row.Length; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i); rows.Add(row); }
                    return 0;
                });
            var types = plan.Types.Select((t, i) => t ?? SqlFunctions.Guess(rows.Select(r => r[i]))).ToList();
            if (q.Assign.Any(a => a != null))
            {
                foreach (var row in rows)
                    for (int i = 0; i < row.Length; i++)
                        if (q.Assign[i] is string v) c.Vars[v.ToLowerInvariant()] = (c.Vars.TryGetValue(v.ToLowerInvariant(), out var o) ? o.Type : types[i], row[i]);
                res.Add(new Done(rows.Count, !c.NoCount)); return;
            }
            foreach (var row in rows) for (int i = 0; i < row.Length; i++) row[i] = SqlFunctions.FromDb(row[i], types[i]);
            res.Add(new RowSet(plan.Names.Select((n, i) => new Column(n, types[i])).ToList(), rows));
            res.Add(new Done(rows.Count, !c.NoCount));
        }

        /// <summary>The value of one expression, as SQLite holds it.</summary>
        object? Eval(Ex e, Ctx c)
        {
            if (e is Lit { Type: null, Sql: "NULL" }) return null;
            var q = new Sel(); q.Items.Add((e, null));
            lock (en.Gate)
            {
                var tr = Tr(c); var plan = tr.Select(q, null);
                return Wrap(() => { using var cmd = Command(plan.Sql, tr.Used, c); var v = cmd.ExecuteScalar(); return v is DBNull ? null : v; });
            }
        }

        long Modify(St st, Ctx c)
        {
            var tr = Tr(c); string sql;
            switch (st)
            {
                case InsertSt i:
                    var t = tr.Table(i.Table); var sc = new Scope(null);
                    var cols = i.Cols?.Select(n => t.Cols.FirstOrDefault(x => x.Name.Equals(n, StringComparison.OrdinalIgnoreCase)) ?? throw new SqlError($"Invalid column name '{n}'.", 207)).ToList()
                               ?? t.Cols.Where(x => !x.Identity).ToList();
                    // Explicit identity values always fail here with error 544, whatever
                    // IDENTITY_INSERT is set to, while SQL Server accepts them once it is ON for
                    // the table.
                    if (cols.Any(x => x.Identity))
                        throw new SqlError($"Cannot insert explicit value for identity column in table '{t.Name}' when IDENTITY_INSERT is set to OFF.", 544);
                    sql = $"INSERT INTO {SqlTranslator.Q(t.Name)} ({string.Join(", ", cols.Select(x => SqlTranslator.Q(x.Name)))}) " + (i.Rows == null ? tr.Select(i.Q!, null).Sql :
                        "VALUES " + string.Join(", ", i.Rows.Select(row => row.Count != cols.Count
                            ? throw new SqlError("There are more columns in the INSERT statement than values specified in the VALUES clause.", 109)
                            : "(" + string.Join(", ", row.Select((e, k) => Store(tr.E(e, sc), cols[k].Type))) + ")")));
                    break;
                case UpdateSt u:
                    var ut = tr.Table(u.Table); var us = new Scope(null);
                    us.Srcs.Add((ut.Name, ut.Name, ut.Cols.Select(x => (x.Name, x.Type)).ToList()));
                    sql = $"UPDATE {SqlTranslator.Q(ut.Name)} SET " + string.Join(", ", u.Sets.Select(s =>
                    {
                        var col = ut.Cols.FirstOrDefault(x => x.Name.Equals(s.Col, StringComparison.OrdinalIgnoreCase)) ?? throw new SqlError($"Invalid column name '{s.Col}'.", 207);
                        return SqlTranslator.Q(col.Name) + " = " + Store(tr.E(s.E, us), col.Type);
                    }));
                    if (u.Where != null) sql += " WHERE " + tr.E(u.Where, us);
                    break;
                case DeleteSt d:
                    var dt = tr.Table(d.Table); var ds = new Scope(null);
                    ds.Srcs.Add((dt.Name, dt.Name, dt.Cols.Select(x => (x.Name, x.Type)).ToList()));
                    sql = $"DELETE FROM {SqlTranslator.Q(dt.Name)}" + (d.Where != null ? " WHERE " + tr.E(d.Where, ds) : "");
                    break;
                default: throw new SqlError("Unsupported statement.");
            }
            var count = Wrap(() => { using var cmd = Command(sql, tr.Used, c); return cmd.ExecuteNonQuery(); });
            if (count > 0 && st is InsertSt ins && tr.Table(ins.Table).Cols.Any(x => x.Identity))
            {
                using var last = new SqliteCommand("SELECT last_insert_rowid()", en.Db);
                c.Vars["@@identity"] = (IdentityType, identity = last.ExecuteScalar());
            }
            return count;
        }

        static string Store(string value, SqlType t) => SqlTypes.IsDate(t) ? $"ss_dt({value}{(t.Kind == SqlKind.Date ? ", 1" : "")})" : value;

        string ColumnSql(ColDef col, bool hasId)
        {
            var s = SqlTranslator.Q(col.Name) + " " + (col.Identity ? "INTEGER PRIMARY KEY AUTOINCREMENT" : SqlTypes.Decl(col.Type));
            if (col.NotNull && !col.Identity) s += " NOT NULL";
            if (col.Pk && !col.Identity) s += hasId ? " UNIQUE" : " PRIMARY KEY";
            if (col.Default != null) s += " DEFAULT (" + Store(new SqlTranslator(en.Tables, _ => null, Database).E(col.Default, null), col.Type) + ")";
            return s;
        }

        void CreateTable(CreateTableSt ct)
        {
            bool hasId = ct.Cols.Any(x => x.Identity);
            var parts = ct.Cols.Select(col => ColumnSql(col, hasId)).ToList();
            // When the table has an identity column, which takes SQLite's single primary key, any
            // other primary key becomes a UNIQUE constraint, where SQL Server would keep it as the
            // primary key.
            if (ct.Pk.Count > 0 && !(hasId && ct.Pk.Count == 1 && ct.Cols.First(x => x.Identity).Name.Equals(ct.Pk[0], StringComparison.OrdinalIgnoreCase)))
                parts.Add((hasId ? "UNIQUE (" : "PRIMARY KEY (") + string.Join(", ", ct.Pk.Select(SqlTranslator.Q)) + ")");
            if (en.Tables.ContainsKey(ct.Name) || en.Procs.ContainsKey(ct.Name)) throw new SqlError($"There is already an object named '{ct.Name}' in the database.", 2714);
            Wrap(() => en.Raw($"CREATE TABLE {SqlTranslator.Q(ct.Name)} ({string.Join(", ", parts)})"));
            en.Raw("INSERT INTO ss_catalog VALUES (@n, @d)", ("@n", ct.Name), ("@d", ct.Text));
            en.Tables[ct.Name] = new TableDef(ct.Name, ct.Cols);
        }

        SqliteCommand Command(string sql, IEnumerable<string> used, Ctx c)
        {
            var cmd = new SqliteCommand(sql, en.Db);
            foreach (var v in used) cmd.Parameters.AddWithValue(SqlTranslator.PName(v), c.Vars.TryGetValue(v, out var x) ? x.Value ?? DBNull.Value : DBNull.Value);
            return cmd;
        }

        /// <summary>Runs f, turning SQLite's errors into SQL Server's.</summary>
        static T Wrap<T>(Func<T> f)
        {
            try { return f(); }
            catch (SqliteException e)
            {
                var m = e.Message; var g = Regex.Match(m, @"^SQLite Error \d+: '(.*)'\.?$", RegexOptions.Singleline);
                if (g.Success) m = g.Groups[1].Value;
                if (m.StartsWith("Conversion failed")) throw new SqlError(m, m.Contains("date") ? 241 : 245);
                g = Regex.Match(m, @"no such (column|table|function): ([^\s']+)");
                if (g.Success) throw g.Groups[1].Value switch
                {
                    "column" => new SqlError($"Invalid column name '{g.Groups[2].Value.Split('.')[^1]}'.", 207),
                    "table" => new SqlError($"Invalid object name '{g.Groups[2].Value}'.", 208),
                    _ => new SqlError($"'{g.Groups[2].Value}' is not a recognized built-in function name.", 195)
                };
                if ((g = Regex.Match(m, @"ambiguous column name: (\S+)")).Success) throw new SqlError($"Ambiguous column name '{g.Groups[1].Value.Split('.')[^1]}'.", 209);
                if ((g = Regex.Match(m, @"NOT NULL constraint failed: (\w+)\.(\w+)")).Success)
                    throw new SqlError($"Cannot insert the value NULL into column '{g.Groups[2].Value}', table '{g.Groups[1].Value}'; column does not allow nulls. INSERT fails.", 515);
                // Every failed UNIQUE check, including one from an identity table's demoted key,
                // is reported as a PRIMARY KEY violation, where SQL Server names a UNIQUE KEY
                // constraint for those.
                if (m.Contains("UNIQUE constraint failed")) throw new SqlError("Violation of PRIMARY KEY constraint. Cannot insert duplicate key. " + m, 2627, 14);
                // Any other SQLite error comes out as number 50000 with SQLite's message, not SQL
                // Server's own number for that failure.
                throw new SqlError(m.Replace("SQLite Error", "Error"), 50000);
            }
        }
    }
}
