// Stand-in for Microsoft SQL Server (SQL engine over SQLite): the T-SQL tokens, syntax tree and parser
// for the statements the Evnorel code and its schema use.
using System.Globalization;
using System.Text;

namespace SqlServerStandIn
{
    enum TK { Id, QId, Str, NStr, Num, Var, Op, End }
    sealed record Tok(TK Kind, string Text, int Pos);

    abstract record Ex;
    sealed record Lit(string Sql, SqlType? Type) : Ex;                 // SQLite text of a literal
    sealed record VarRef(string Name) : Ex;
    sealed record Col(string? Q, string Name) : Ex;                     // Name "*" for a star
    sealed record Call(string Name, List<Ex> Args, bool Distinct = false, SqlType? To = null) : Ex;
    sealed record Bin(string Op, Ex L, Ex R) : Ex;
    sealed record Un(string Op, Ex E) : Ex;
    sealed record CaseEx(Ex? Op, List<(Ex W, Ex T)> Whens, Ex? Else) : Ex;
    sealed record SubQ(Sel Q) : Ex;
    sealed record InEx(Ex E, List<Ex>? List, Sel? Q, bool Not) : Ex;
    sealed record BetweenEx(Ex E, Ex Lo, Ex Hi, bool Not) : Ex;
    sealed record IsNullEx(Ex E, bool Not) : Ex;
    sealed record ExistsEx(Sel Q) : Ex;

    /// <summary>A FROM source: a table (name without database/schema; "sys.tables" and "sysdatabases" are the catalogues) or a derived table.</summary>
    sealed record Src(string? Table, Sel? Sub, string? Alias, string? Join, Ex? On);

    sealed class Sel
    {
        public bool Distinct; public Ex? Top;
        public List<(Ex E, string? Alias)> Items = new();
        public List<string?> Assign = new();                            // SELECT @v = expr
        public List<Src> From = new(); public Ex? Where, Having;
        public List<Ex> Group = new(); public List<(Ex E, bool Desc)> Order = new();
        public Sel? Union; public string? UnionOp;
    }

    abstract record St;
    sealed record SelectSt(Sel Q) : St;
    sealed record InsertSt(string Table, List<string>? Cols, List<List<Ex>>? Rows, Sel? Q) : St;
    sealed record UpdateSt(string Table, List<(string Col, Ex E)> Sets, Ex? Where) : St;
    sealed record DeleteSt(string Table, Ex? Where) : St;
    sealed record SetVarSt(string Var, Ex E) : St;
    sealed record DeclareSt(List<(string Var, SqlType Type, Ex? Init)> Vars) : St;
    sealed record OptionSt(string Name, bool On) : St;                   // SET NOCOUNT / FMTONLY
    sealed record NoOpSt : St;
    sealed record IfSt(Ex Cond, St Then, St? Else) : St;
    sealed record BlockSt(List<St> Body) : St;
    sealed record ReturnSt(Ex? E) : St;
    sealed record ExecSt(string? RetVar, string Name, List<(string? Name, Ex E)> Args) : St;
    sealed record UseSt(string Db) : St;
    sealed record ColDef(string Name, SqlType Type, bool Identity, bool NotNull, Ex? Default, bool Pk);
    sealed record CreateTableSt(string Name, List<ColDef> Cols, List<string> Pk, string Text) : St;
    sealed record ProcParam(string Name, SqlType Type, Ex? Default, bool Output);
    sealed record CreateProcSt(string Name, List<ProcParam> Params, List<St> Body) : St;
    sealed record AlterAddSt(string Table, List<ColDef> Cols, string Text) : St;
    sealed record DropSt(bool Proc, string Name, bool IfExists) : St;

    sealed class SqlParser
    {
        static readonly HashSet<string> Reserved = new(StringComparer.OrdinalIgnoreCase) {
            "select","from","where","group","order","having","union","inner","left","right","full","cross","join","on","and","or","not",
            "as","insert","update","delete","set","into","values","with","is","null","like","in","between","case","when","then","else",
            "end","exists","distinct","top","by","asc","desc","declare","if","begin","return","exec","execute","outer","use","create",
            "drop","alter","go","print","while","option","all","except","intersect","collate","commit","rollback" };
        readonly List<Tok> t; int p, parens;
        readonly string src;

        SqlParser(string text) { src = text; t = Lex(text); }

        public static List<St> ParseBatch(string text)
        {
            var ps = new SqlParser(text); var list = new List<St>();
            while (true)
            {
                while (ps.Op(";")) { }
                if (ps.Cur.Kind == TK.End) return list;
                list.Add(ps.Statement(list.Count == 0));
            }
        }

        // ---- tokens ----
        static List<Tok> Lex(string s)
        {
            var r = new List<Tok>(); int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? n : e + 2; continue; }
                int st = i;
                if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"'; var b = new StringBuilder(); i++;
                    while (true)
                    {
                        if (i >= n) throw Err("Unclosed quotation mark before the character string '" + s[st..] + "'.", 105);
                        if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { b.Append(close); i += 2; continue; } i++; break; }
                        b.Append(s[i++]);
                    }
                    r.Add(new Tok(TK.QId, b.ToString(), st)); continue;
                }
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    bool nat = c != '\''; if (nat) i++;
                    var b = new StringBuilder(); i++;
                    while (true)
                    {
                        if (i >= n) throw Err("Unclosed quotation mark after the character string '" + b + "'.", 105);
                        if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { b.Append('\''); i += 2; continue; } i++; break; }
                        b.Append(s[i++]);
                    }
                    r.Add(new Tok(nat ? TK.NStr : TK.Str, b.ToString(), st)); continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+')) { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    r.Add(new Tok(TK.Num, s[st..i], st)); continue;
                }
                if (c == '@' || c == '#' || c == '_' || char.IsLetter(c))
                {
                    i++; while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++;
                    r.Add(new Tok(c == '@' ? TK.Var : TK.Id, s[st..i], st)); continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two is "<>" or "!=" or "<=" or ">=" or "!<" or "!>") { r.Add(new Tok(TK.Op, two, st)); i += 2; continue; }
                if (c is '<' or '>' or '!')
                {   // VB writes "< =": the blank does not split the operator
                    int j = i + 1; while (j < n && s[j] == ' ') j++;
                    if (j < n && s[j] == '=') { r.Add(new Tok(TK.Op, c + "=", st)); i = j + 1; continue; }
                }
                if ("(),.;+-*/%=<>&|^~".IndexOf(c) >= 0) { r.Add(new Tok(TK.Op, c.ToString(), st)); i++; continue; }
                throw Err($"Incorrect syntax near '{c}'.", 102);
            }
            r.Add(new Tok(TK.End, "", n));
            return r;
        }

        public static SqlError Err(string m, int num = 102) => new(m, num, 15);
        Tok Cur => t[p];
        Tok Next => t[Math.Min(p + 1, t.Count - 1)];
        bool IsKw(string w, int k = 0) { var x = t[Math.Min(p + k, t.Count - 1)]; return x.Kind == TK.Id && x.Text.Equals(w, StringComparison.OrdinalIgnoreCase); }
        bool Kw(string w) { if (!IsKw(w)) return false; p++; return true; }
        bool Op(string o) { if (Cur.Kind == TK.Op && Cur.Text == o) { p++; return true; } return false; }
        SqlError Near() => Err(Cur.Kind == TK.End ? "Incorrect syntax near the end of the statement." : $"Incorrect syntax near '{Cur.Text}'.");
        void Expect(string w) { if (!(char.IsLetter(w[0]) ? Kw(w) : Op(w))) throw Near(); }
        bool IsName => Cur.Kind == TK.QId || (Cur.Kind == TK.Id && !Reserved.Contains(Cur.Text));
        string Name() { if (!IsName) throw Near(); return t[p++].Text; }

        /// <summary>A dotted object name: returns its last part; the parts before it in 'parts'.</summary>
        string ObjName(out List<string> parts)
        {
            parts = new List<string> { Name() };
            // An empty schema part, as in db..tbl, is filled with dbo, whereas SQL Server uses the
            // caller's default schema.
            while (Cur.Kind == TK.Op && Cur.Text == "." ) { p++; if (Op(".")) parts.Add("dbo"); parts.Add(Name()); }
            var last = parts[^1]; parts.RemoveAt(parts.Count - 1); return last;
        }
        string ObjName() => ObjName(out _);

        // ---- statements ----
        St Statement(bool first)
        {
            if (Kw("select")) { p--; return new SelectSt(Query()); }
            if (Kw("insert")) return Insert();
            if (Kw("update"))
            {
                var tb = ObjName(); Hints(); Expect("set"); var sets = new List<(string, Ex)>();
                do { var c = ObjName(); Expect("="); sets.Add((c, Expr())); } while (Op(","));
                // Only SET and WHERE are read, so an UPDATE ... FROM join that SQL Server accepts
                // leaves a FROM token that fails as the start of the next statement.
                return new UpdateSt(tb, sets, Kw("where") ? Expr() : null);
            }
            if (Kw("delete")) { Kw("from"); var tb = ObjName(); Hints(); return new DeleteSt(tb, Kw("where") ? Expr() : null); }
            if (Kw("set")) return SetSt();
            if (Kw("declare"))
            {
                var vs = new List<(string, SqlType, Ex?)>();
                do { var v = Var(); Kw("as"); var ty = Type(); vs.Add((v, ty, Op("=") ? Expr() : null)); } while (Op(","));
                return new DeclareSt(vs);
            }
            if (Kw("if")) { var c = Expr(); var th = Statement(false); while (Op(";")) { } return new IfSt(c, th, Kw("else") ? Statement(false) : null); }
            if (Kw("begin"))
            {
                // Transaction statements become a NoOpSt with no name or state, so the tree holds
                // no transaction boundary for a later ROLLBACK to undo work back to, as SQL Server
                // does.
                if (Kw("tran") || Kw("transaction")) { if (IsName) p++; return new NoOpSt(); }
                var b = new List<St>();
                while (true) { while (Op(";")) { } if (Kw("end")) return new BlockSt(b); if (Cur.Kind == TK.End) throw Near(); b.Add(Statement(false)); }
            }
            if (Kw("commit") || Kw("rollback")) { if (Kw("tran") || Kw("transaction")) { if (IsName) p++; } return new NoOpSt(); }
            if (Kw("return"))
            {
                bool bare = Cur.Kind == TK.End || Cur.Kind == TK.Op && Cur.Text == ";" || (Cur.Kind == TK.Id && Reserved.Contains(Cur.Text) && !IsKw("select") && !IsKw("case") && !IsKw("null"));
                return new ReturnSt(bare ? null : Expr());
            }
            if (Kw("exec") || Kw("execute")) return Exec();
            if (Kw("use")) return new UseSt(Name());
            // The PRINT expression is parsed and then dropped from the tree, so there is no
            // message for the client to receive, unlike SQL Server's informational message.
            if (Kw("print")) { Expr(); return new NoOpSt(); }
            if (Kw("create")) return Create();
            if (Kw("alter"))
            {
                int start = t[p - 1].Pos; Expect("table"); var tb = ObjName(); Expect("add"); var cols = new List<ColDef>();
                do cols.Add(Column()); while (Op(","));
                return new AlterAddSt(tb, cols, src[start..Cur.Pos]);
            }
            if (Kw("drop"))
            {
                bool proc = Kw("procedure") || Kw("proc"); if (!proc) Expect("table");
                bool ie = false; if (Kw("if")) { Expect("exists"); ie = true; }
                return new DropSt(proc, ObjName(), ie);
            }
            if (first && IsName) return Exec();          // a batch starting with a procedure name
            // WHILE loops, BEGIN TRY blocks and other statements not matched above end here with a
            // syntax error, although SQL Server accepts them. Only a batch that opens with a name
            // is read as EXEC.
            throw Near();
        }

        string Var() { if (Cur.Kind != TK.Var) throw Near(); return t[p++].Text; }

        St SetSt()
        {
            if (Cur.Kind == TK.Var) { var v = Var(); Expect("="); return new SetVarSt(v, Expr()); }
            var names = new List<string> { Name() }; while (Op(",")) names.Add(Name());
            if (names[0].Equals("transaction", StringComparison.OrdinalIgnoreCase))
            { while (Cur.Kind == TK.Id && (IsKw("isolation") || IsKw("level") || IsKw("read") || IsKw("committed") || IsKw("uncommitted") || IsKw("repeatable") || IsKw("serializable") || IsKw("snapshot"))) p++; return new NoOpSt(); }
            bool on = IsKw("on"); Op("-");
            if (Cur.Kind is TK.Id or TK.Num or TK.Str or TK.NStr) p++; else throw Near();
            var nm = names[0].ToLowerInvariant();
            // Only a lone SET NOCOUNT or SET FMTONLY is kept. Other options such as DATEFIRST,
            // ANSI_NULLS or XACT_ABORT, and any SET naming several options at once, become a
            // NoOpSt that keeps neither name nor value, unlike SQL Server.
            return names.Count == 1 && nm is "nocount" or "fmtonly" ? new OptionSt(nm, on) : new NoOpSt();
        }

        St Insert()
        {
            Kw("into"); var tb = ObjName(); Hints(); List<string>? cols = null;
            if (Op("(")) { cols = new(); do cols.Add(Name()); while (Op(",")); Expect(")"); }
            if (Kw("values"))
            {
                var rows = new List<List<Ex>>();
                do { Expect("("); var row = new List<Ex>(); do row.Add(Expr()); while (Op(",")); Expect(")"); rows.Add(row); } while (Op(","));
                return new InsertSt(tb, cols, rows, null);
            }
            if (IsKw("select")) return new InsertSt(tb, cols, null, Query());
            throw Near();
        }

        St Exec()
        {
            string? ret = null;
            if (Cur.Kind == TK.Var) { ret = Var(); Expect("="); }
            var name = ObjName(); var args = new List<(string?, Ex)>();
            bool more = Cur.Kind != TK.End && !(Cur.Kind == TK.Op && Cur.Text == ";") && !(Cur.Kind == TK.Id && Reserved.Contains(Cur.Text));
            if (more)
                do
                {
                    string? an = null;
                    if (Cur.Kind == TK.Var && Next.Kind == TK.Op && Next.Text == "=") { an = Var(); p++; }
                    args.Add((an, Expr())); Kw("output"); Kw("out");
                } while (Op(","));
            return new ExecSt(ret, name, args);
        }

        St Create()
        {
            int start = t[p - 1].Pos;
            if (Kw("table"))
            {
                var name = ObjName(); Expect("("); var cols = new List<ColDef>(); var pk = new List<string>();
                do
                {
                    if (Kw("constraint")) Name();
                    if (Kw("primary")) { Expect("key"); Kw("clustered"); Kw("nonclustered"); pk.AddRange(ColList()); Options(); continue; }
                    if (Kw("unique")) { Kw("clustered"); Kw("nonclustered"); ColList(); Options(); continue; }
                    cols.Add(Column());
                } while (Op(","));
                Expect(")"); Options();
                return new CreateTableSt(name, cols, pk, src[start..Cur.Pos]);
            }
            if (Kw("procedure") || Kw("proc"))
            {
                var name = ObjName(); var ps = new List<ProcParam>(); bool par = Op("(");
                while (Cur.Kind == TK.Var)
                {
                    var v = Var(); Kw("as"); var ty = Type(); Ex? d = Op("=") ? Unary() : null; bool o = Kw("output") || Kw("out");
                    ps.Add(new ProcParam(v, ty, d, o)); if (!Op(",")) break;
                }
                if (par) Expect(")");
                if (Kw("with")) Name();
                Expect("as");
                var body = new List<St>();
                while (true) { while (Op(";")) { } if (Cur.Kind == TK.End) break; body.Add(Statement(false)); }
                return new CreateProcSt(name, ps, body);
            }
            throw Near();
        }

        ColDef Column()
        {
            var cn = Name(); var ty = Type(); bool id = false, nn = false, cpk = false; Ex? def = null;
            while (true)
            {
                if (Kw("identity")) { id = true; if (Op("(")) { Expr(); Expect(","); Expr(); Expect(")"); } }
                else if (Kw("not")) { Expect("null"); nn = true; }
                else if (Kw("null")) { }
                else if (Kw("constraint")) Name();
                else if (Kw("default")) def = Unary();
                else if (Kw("primary")) { Expect("key"); Kw("clustered"); Kw("nonclustered"); cpk = true; }
                else if (Kw("unique")) { Kw("clustered"); Kw("nonclustered"); }
                else if (Kw("collate")) Name();
                else return new ColDef(cn, ty, id, nn, def, cpk);
            }
        }

        List<string> ColList() { Expect("("); var l = new List<string>(); do { l.Add(Name()); if (!Kw("asc")) Kw("desc"); } while (Op(",")); Expect(")"); return l; }
        void Options()
        {   // WITH (...) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]
            while (true)
            {
                if (Kw("with")) { Skip(); continue; }
                if (Kw("on") || Kw("textimage_on")) { Name(); continue; }
                return;
            }
        }
        void Skip() { Expect("("); int d = 1; while (d > 0 && Cur.Kind != TK.End) { if (Cur.Kind == TK.Op && Cur.Text == "(") d++; if (Cur.Kind == TK.Op && Cur.Text == ")") d--; p++; } }
        void Hints() { if (IsKw("with") && Next.Text == "(") { p++; Skip(); } }

        SqlType Type(int defaultLength = -2)     // CAST/CONVERT to varchar without a length take 30
        {
            var name = ObjName().ToLowerInvariant(); int a = -2, b = 0;
            if (Op("(")) { a = Kw("max") ? -1 : int.Parse(t[p++].Text, CultureInfo.InvariantCulture); if (Op(",")) b = int.Parse(t[p++].Text, CultureInfo.InvariantCulture); Expect(")"); }
            if (a == -2 && (name.Contains("char") || name.Contains("binary"))) a = defaultLength;
            return SqlTypes.Parse(name, a, b) ?? throw Err($"Column, parameter, or variable : Cannot find data type {name}.", 2715);
        }

        // ---- queries ----
        public Sel Query()
        {
            Expect("select"); var q = new Sel(); int outerParens = parens; parens = 0;
            if (Kw("distinct")) q.Distinct = true; else Kw("all");
            // PERCENT is consumed without a mark in Sel, so TOP 10 PERCENT reads the same as TOP
            // 10, whereas SQL Server returns that share of the rows.
            if (Kw("top")) { q.Top = Op("(") ? ExprClose() : Primary(); Kw("percent"); }
            do
            {
                if (Cur.Kind == TK.Var && Next.Kind == TK.Op && Next.Text == "=") { q.Assign.Add(Var()); p++; q.Items.Add((Expr(), null)); continue; }
                q.Assign.Add(null);
                if (Cur.Kind == TK.Op && Cur.Text == "*") { p++; q.Items.Add((new Col(null, "*"), null)); continue; }
                if ((Cur.Kind == TK.Id || Cur.Kind == TK.QId) && Next.Kind == TK.Op && Next.Text == "=" && !Reserved.Contains(Cur.Text)) { var al = Name(); p++; q.Items.Add((Expr(), al)); continue; }
                var e = Expr(); string? alias = null;
                if (Kw("as")) alias = Cur.Kind is TK.Str or TK.NStr ? t[p++].Text : Name();
                else if (IsName) alias = Name();
                else if (Cur.Kind is TK.Str) alias = t[p++].Text;
                q.Items.Add((e, alias));
            } while (Op(","));
            if (Kw("from"))
            {
                q.From.Add(Source(null));
                while (true)
                {
                    string? j = null;
                    if (Op(",")) j = ",";
                    else if (Kw("inner")) { Expect("join"); j = "join"; }
                    else if (Kw("join")) j = "join";
                    else if (Kw("left")) { Kw("outer"); Expect("join"); j = "left join"; }
                    else if (Kw("cross")) { Expect("join"); j = "cross join"; }
                    else if (IsKw("right") || IsKw("full")) throw Err("RIGHT/FULL JOIN is not supported by the stand-in.");
                    if (j == null) break;
                    var s = Source(j);
                    if (j is "join" or "left join") { Expect("on"); s = s with { On = Expr() }; }
                    q.From.Add(s);
                    while (parens > 0 && Op(")")) parens--;
                }
            }
            if (parens > 0) throw Near();
            parens = outerParens;
            if (Kw("where")) q.Where = Expr();
            if (Kw("group")) { Expect("by"); do q.Group.Add(Expr()); while (Op(",")); }
            if (Kw("having")) q.Having = Expr();
            // A chain of set operators nests to the right: a EXCEPT b EXCEPT c holds b EXCEPT c
            // under Union. SQL Server instead evaluates set operators left to right, and INTERSECT
            // before UNION and EXCEPT.
            if (Kw("union") || Kw("except") || Kw("intersect"))
            {
                q.UnionOp = t[p - 1].Text.ToUpperInvariant(); if (Kw("all")) q.UnionOp += " ALL";
                q.Union = Query();
                if (q.Union.Order.Count > 0) { q.Order = q.Union.Order; q.Union.Order = new(); }
                return q;
            }
            if (Kw("order")) { Expect("by"); do { var e = Expr(); bool d = Kw("desc"); if (!d) Kw("asc"); q.Order.Add((e, d)); } while (Op(",")); }
            if (Kw("option")) Skip();
            return q;
        }

        Src Source(string? join)
        {
            Src s;
            while (Cur.Text == "(" && Cur.Kind == TK.Op && !IsKw("select", 1)) { p++; parens++; }   // Access-style ((a JOIN b ON ..) JOIN c ON ..)
            if (Op("(")) { var q = Query(); Expect(")"); s = new Src(null, q, null, join, null); }
            else
            {
                var name = ObjName(out var parts);
                if (name.Equals("tables", StringComparison.OrdinalIgnoreCase) && parts.Count > 0 && parts[^1].Equals("sys", StringComparison.OrdinalIgnoreCase))
                    name = parts.Count > 1 ? "sys.tables:" + parts[0] : "sys.tables";
                s = new Src(name, null, null, join, null);
            }
            Kw("as");
            if (IsName) s = s with { Alias = Name() };
            Hints();
            return s;
        }

        // ---- expressions ----
        public Ex Expr() => Or();
        Ex ExprClose() { var e = Expr(); Expect(")"); return e; }
        Ex Or() { var l = And(); while (Kw("or")) l = new Bin("OR", l, And()); return l; }
        Ex And() { var l = NotE(); while (Kw("and")) l = new Bin("AND", l, NotE()); return l; }
        Ex NotE() => Kw("not") ? new Un("NOT", NotE()) : Cmp();
        Ex Cmp()
        {
            var l = Add();
            while (true)
            {
                if (Cur.Kind == TK.Op && Cur.Text is "=" or "<>" or "!=" or "<" or ">" or "<=" or ">=" or "!<" or "!>")
                {
                    var o = t[p++].Text; o = o switch { "!=" => "<>", "!<" => ">=", "!>" => "<=", _ => o }; l = new Bin(o, l, Add()); continue;
                }
                if (Kw("is")) { bool n = Kw("not"); Expect("null"); l = new IsNullEx(l, n); continue; }
                bool not = IsKw("not") && (IsKw("like", 1) || IsKw("in", 1) || IsKw("between", 1)); if (not) p++;
                if (Kw("like")) { l = new Bin(not ? "NOT LIKE" : "LIKE", l, Add()); continue; }
                if (Kw("between")) { var lo = Add(); Expect("and"); l = new BetweenEx(l, lo, Add(), not); continue; }
                if (Kw("in"))
                {
                    Expect("(");
                    if (IsKw("select")) { var q = Query(); Expect(")"); l = new InEx(l, null, q, not); continue; }
                    var li = new List<Ex>(); do li.Add(Expr()); while (Op(",")); Expect(")"); l = new InEx(l, li, null, not); continue;
                }
                if (not) throw Near();
                return l;
            }
        }
        Ex Add()
        {
            var l = Mul();
            while (Cur.Kind == TK.Op && Cur.Text is "+" or "-" or "&" or "|" or "^") l = new Bin(t[p++].Text, l, Mul());
            return l;
        }
        Ex Mul()
        {
            var l = Unary();
            while (Cur.Kind == TK.Op && Cur.Text is "*" or "/" or "%") l = new Bin(t[p++].Text, l, Unary());
            return l;
        }
        Ex Unary()
        {
            if (Op("-")) { var e = Unary(); return e is Lit { Type: not null } li && li.Sql[0] != '\'' && li.Sql != "NULL" ? li with { Sql = "-" + li.Sql } : new Un("-", e); }
            if (Op("+")) return Unary();
            if (Op("~")) return new Un("~", Unary());
            return Primary();
        }

        Ex Primary()
        {
            var k = Cur;
            switch (k.Kind)
            {
                case TK.Str: case TK.NStr:
                    p++; int len = Math.Max(1, k.Text.Length);
                    return new Lit("'" + k.Text.Replace("'", "''") + "'", new SqlType(k.Kind == TK.Str ? SqlKind.VarChar : SqlKind.NVarChar, len));
                case TK.Num:
                    p++;
                    if (k.Text.Contains('e') || k.Text.Contains('E')) return new Lit(k.Text, new SqlType(SqlKind.Float));
                    if (k.Text.Contains('.'))
                    {
                        var parts = k.Text.Split('.'); byte sc = (byte)parts[1].Length;
                        return new Lit(k.Text, new SqlType(SqlKind.Decimal, 0, (byte)Math.Max(1, parts[0].TrimStart('0').Length + sc), sc));
                    }
                    return new Lit(k.Text, long.TryParse(k.Text, out var v) && v <= int.MaxValue ? new SqlType(SqlKind.Int) : new SqlType(SqlKind.Decimal, 0, (byte)k.Text.Length, 0));
                case TK.Var: p++; return new VarRef(k.Text);
                case TK.Op when k.Text == "(":
                    p++;
                    if (IsKw("select")) { var q = Query(); Expect(")"); return new SubQ(q); }
                    return new Call("", new List<Ex> { ExprClose() });
            }
            if (Kw("null")) return new Lit("NULL", null);
            if (Kw("case"))
            {
                Ex? op = IsKw("when") ? null : Expr(); var w = new List<(Ex, Ex)>();
                while (Kw("when")) { var c = Expr(); Expect("then"); w.Add((c, Expr())); }
                Ex? el = Kw("else") ? Expr() : null; Expect("end");
                return new CaseEx(op, w, el);
            }
            if (Kw("exists")) { Expect("("); var q = Query(); Expect(")"); return new ExistsEx(q); }
            if (IsKw("cast") && Next.Text == "(") { p += 2; var e = Expr(); Expect("as"); var ty = Type(30); Expect(")"); return new Call("CONVERT", new List<Ex> { e }, false, ty); }
            if (IsKw("convert") && Next.Text == "(") { p += 2; var ty = Type(30); var a = new List<Ex>(); while (Op(",")) a.Add(Expr()); Expect(")"); return new Call("CONVERT", a, false, ty); }
            if (k.Kind is TK.Id or TK.QId && !(k.Kind == TK.Id && Reserved.Contains(k.Text) && !IsKw("left") && !IsKw("right")))
            {
                var parts = new List<string> { t[p++].Text };
                while (Cur.Kind == TK.Op && Cur.Text == ".")
                {
                    p++;
                    if (Op("*")) return new Col(string.Join(".", parts), "*");
                    parts.Add(Name());
                }
                if (Op("("))
                {
                    var fn = parts[^1].ToUpperInvariant(); var args = new List<Ex>(); bool dist = false;
                    if (fn is "DATEADD" or "DATEDIFF" or "DATEPART" or "DATENAME") { args.Add(new Lit("'" + Name().ToLowerInvariant() + "'", null)); Expect(","); }
                    if (!Op(")"))
                    {
                        if (Kw("distinct")) dist = true;
                        if (Op("*")) args.Add(new Col(null, "*")); else do args.Add(Expr()); while (Op(","));
                        Expect(")");
                    }
                    return new Call(fn, args, dist);
                }
                var name = parts[^1]; parts.RemoveAt(parts.Count - 1);
                return new Col(parts.Count == 0 ? null : parts[^1], name);
            }
            throw Near();
        }
    }
}
