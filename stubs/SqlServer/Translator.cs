// Stand-in for SQL Server: rewrites the T-SQL that the project sends into PostgreSQL; the helpers it calls are in prelude.sql.
using System.Text;

public static class Translator
{
    enum K { Word, Quoted, Str, Num, Param, Sym, Group, Raw, Out }
    sealed class Tok
    {
        public K K; public string S; public List<Tok> G;
        public Tok(K k, string s, List<Tok> g = null) { K = k; S = s; G = g; }
        public bool Is(string w) => K == K.Word && S.Equals(w, StringComparison.OrdinalIgnoreCase);
        public bool IsSym(string s) => K == K.Sym && S == s;
        public bool Ident => K == K.Quoted || K == K.Word && !Keywords.Contains(S);
    }
    sealed class Node { public List<Tok> Stmt; public List<Tok> Cond; public List<Node> Then, Else; }

    static readonly HashSet<string> Starts = new(StringComparer.OrdinalIgnoreCase) { "SELECT", "INSERT", "UPDATE", "DELETE", "IF", "ELSE", "BEGIN", "END",
        "SET", "DECLARE", "CREATE", "ALTER", "DROP", "TRUNCATE", "EXEC", "EXECUTE", "KILL", "RETURN", "COMMIT", "ROLLBACK", "WHILE", "MERGE", "GRANT", "REVOKE", "WITH" };
    static readonly HashSet<string> Keywords = new(StringComparer.OrdinalIgnoreCase) { "SELECT", "FROM", "WHERE", "GROUP", "ORDER", "BY", "HAVING", "UNION", "ALL", "EXCEPT",
        "INTERSECT", "AS", "ON", "JOIN", "LEFT", "RIGHT", "INNER", "OUTER", "FULL", "CROSS", "AND", "OR", "NOT", "NULL", "IS", "IN", "EXISTS", "BETWEEN", "LIKE", "CASE", "WHEN",
        "THEN", "ELSE", "END", "DISTINCT", "TOP", "INTO", "VALUES", "SET", "UPDATE", "INSERT", "DELETE", "OPTION", "FOR", "WITH", "DESC", "ASC", "PERCENT", "TIES", "OFFSET", "FETCH", "OUTPUT" };
    static readonly HashSet<string> ClauseEnds = new(StringComparer.OrdinalIgnoreCase) { "FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "OPTION", "FOR" };
    static readonly HashSet<string> DateTypes = new(StringComparer.OrdinalIgnoreCase) { "datetime", "smalldatetime", "datetime2" };

    public static string Translate(string tsql)
    {
        var stmts = Split(Group(Lex(tsql)));
        int i = 0;
        var nodes = new List<Node>();
        while (i < stmts.Count) nodes.Add(Parse(stmts, ref i));
        var outp = new List<string>();
        for (int j = 0; j < nodes.Count; j++)
        {
            var n = nodes[j];
            if (n.Stmt != null && j + 1 < nodes.Count && nodes[j + 1].Stmt is { } next && IsDml(n.Stmt) && next[0].Is("SELECT") && next.Any(t => t.K == K.Param && t.S.Equals("@@ROWCOUNT", StringComparison.OrdinalIgnoreCase)))
            {
                outp.Add(Returning(n.Stmt, next)); j++; continue;
            }
            Flatten(n, null, outp);
        }
        return string.Join(";\n", outp.Where(s => s.Trim().Length > 0));
    }

    static bool IsDml(List<Tok> s) => s[0].Is("INSERT") || s[0].Is("UPDATE");

    // ---- lexing and statement structure
    static List<Tok> Lex(string s)
    {
        var r = new List<Tok>();
        int i = 0;
        while (i < s.Length)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && At(s, i + 1) == '-') { while (i < s.Length && s[i] != '\n') i++; continue; }
            if (c == '/' && At(s, i + 1) == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? s.Length : e + 2; continue; }
            if ((c == 'N' || c == 'n') && At(s, i + 1) == '\'') { i++; c = '\''; }
            if (c == '\'' || c == '[' || c == '"')
            {
                char close = c == '[' ? ']' : c;
                var b = new StringBuilder();
                int j = i + 1;
                while (j < s.Length) { if (s[j] == close) { if (At(s, j + 1) == close) { b.Append(close); j += 2; continue; } break; } b.Append(s[j++]); }
                r.Add(c == '\'' ? new Tok(K.Str, b.ToString().Replace("'", "''")) : new Tok(K.Quoted, b.ToString()));
                i = j + 1; continue;
            }
            int st = i;
            if (c == '@') { i++; if (At(s, i) == '@') i++; while (i < s.Length && (char.IsLetterOrDigit(s[i]) || "_#$@".Contains(s[i]))) i++; r.Add(new Tok(K.Param, s[st..i])); continue; }
            if (char.IsDigit(c) || c == '.' && char.IsDigit(At(s, i + 1)))
            {
                while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '.' || (s[i] == '+' || s[i] == '-') && (s[i - 1] == 'e' || s[i - 1] == 'E'))) i++;
                r.Add(new Tok(K.Num, s[st..i])); continue;
            }
            if (char.IsLetter(c) || c == '_' || c == '#')
            {
                while (i < s.Length && (char.IsLetterOrDigit(s[i]) || "_#$@".Contains(s[i]))) i++;
                r.Add(new Tok(K.Word, s[st..i])); continue;
            }
            var two = i + 1 < s.Length ? s.Substring(i, 2) : "";
            if (two is "<=" or ">=" or "<>" or "!=" or "!<" or "!>") { r.Add(new Tok(K.Sym, two == "!<" ? ">=" : two == "!>" ? "<=" : two)); i += 2; continue; }
            r.Add(new Tok(K.Sym, c.ToString())); i++;
        }
        return r;
    }
    static char At(string s, int i) => i < s.Length ? s[i] : '\0';

    static List<Tok> Group(List<Tok> ts)
    {
        var stack = new Stack<List<Tok>>();
        var cur = new List<Tok>();
        foreach (var t in ts)
        {
            if (t.IsSym("(")) { stack.Push(cur); cur = new List<Tok>(); }
            else if (t.IsSym(")") && stack.Count > 0) { var g = new Tok(K.Group, "", cur); cur = stack.Pop(); cur.Add(g); }
            else cur.Add(t);
        }
        while (stack.Count > 0) { var g = new Tok(K.Group, "", cur); cur = stack.Pop(); cur.Add(g); }
        return cur;
    }

    static List<List<Tok>> Split(List<Tok> ts)
    {
        var r = new List<List<Tok>>();
        var cur = new List<Tok>();
        int caseDepth = 0;
        void Cut() { if (cur.Count > 0) r.Add(cur); cur = new List<Tok>(); caseDepth = 0; }
        for (int i = 0; i < ts.Count; i++)
        {
            var t = ts[i];
            // GO is treated as a statement separator here, whereas SQL Server itself rejects GO,
            // because only client tools split batches on it.
            if (t.IsSym(";") || t.Is("GO")) { Cut(); continue; }
            if (t.K == K.Word && Starts.Contains(t.S) && cur.Count > 0 && NewStatement(cur, t, caseDepth)) Cut();
            if (t.Is("CASE")) caseDepth++;
            else if (t.Is("END") && caseDepth > 0) caseDepth--;
            else if (t.Is("END") || t.Is("ELSE") && caseDepth == 0 || t.Is("BEGIN") && !(i + 1 < ts.Count && (ts[i + 1].Is("TRAN") || ts[i + 1].Is("TRANSACTION")))) { cur.Add(t); Cut(); continue; }
            cur.Add(t);
        }
        Cut();
        return r;
    }

    static bool NewStatement(List<Tok> cur, Tok t, int caseDepth)
    {
        var p = cur[^1]; var first = cur[0];
        if (caseDepth > 0 && (t.Is("ELSE") || t.Is("END"))) return false;
        if (first.Is("GRANT") || first.Is("REVOKE") || p.Is("THEN") || p.Is("ON") || p.Is("FOR")) return false;
        if (t.Is("SELECT"))
            return !(p.Is("UNION") || p.Is("ALL") || p.Is("EXCEPT") || p.Is("INTERSECT") || p.Is("AS") || first.Is("WITH") && p.K == K.Group
                || first.Is("INSERT") && !cur.Any(x => x.Is("VALUES") || x.Is("SELECT")));
        if (t.Is("SET")) return !(first.Is("UPDATE") && !cur.Any(x => x.Is("SET")) || first.Is("MERGE") || first.Is("ALTER") || p.Is("DELETE") || p.Is("UPDATE"));
        if (t.Is("WITH")) return p.K != K.Word && p.K != K.Quoted && p.K != K.Group && !p.IsSym(",");
        return true;
    }

    static Node Parse(List<List<Tok>> s, ref int i)
    {
        var st = s[i++];
        if (st.Count == 1 && st[0].Is("BEGIN"))
        {
            var block = new Node { Then = new List<Node>() };
            while (i < s.Count && !(s[i].Count == 1 && s[i][0].Is("END"))) block.Then.Add(Parse(s, ref i));
            i++;
            return block;
        }
        if (st[0].Is("IF"))
        {
            var n = new Node { Cond = st.Skip(1).ToList(), Then = new List<Node>() };
            if (i < s.Count) n.Then.Add(Parse(s, ref i));
            if (i < s.Count && s[i].Count == 1 && s[i][0].Is("ELSE")) { i++; n.Else = new List<Node>(); if (i < s.Count) n.Else.Add(Parse(s, ref i)); }
            return n;
        }
        return new Node { Stmt = st };
    }

    static List<Tok> And(List<Tok> a, List<Tok> b) => a == null ? b : b == null ? a : new List<Tok> { new(K.Group, "", a), W("AND"), new(K.Group, "", b) };
    static List<Tok> Not(List<Tok> c) => new() { W("NOT"), W("coalesce"), new(K.Group, "", new List<Tok> { new(K.Group, "", c), new(K.Sym, ","), W("false") }) };
    static Tok W(string s) => new(K.Word, s);

    // ---- IF ... ELSE: each statement runs under its condition; SELECT branches of one IF become one result set.
    static void Flatten(Node n, List<Tok> guard, List<string> outp)
    {
        if (n.Stmt != null) { outp.Add(Stmt(guard == null ? n.Stmt : Guard(n.Stmt, guard))); return; }
        if (n.Cond == null) { foreach (var c in n.Then) Flatten(c, guard, outp); return; }
        // The condition is not evaluated once: it is copied into every statement of each branch,
        // so a statement that changes the data the condition reads changes whether later
        // statements run, whereas SQL Server evaluates an IF condition once, before its branch.
        List<Tok> yes = And(guard, n.Cond), no = And(guard, Not(n.Cond));
        var selects = new List<Tok>();
        if (SelectsOnly(n, yes, selects)) { outp.Add(Stmt(selects)); return; }
        foreach (var c in n.Then) Flatten(c, yes, outp);
        if (n.Else != null) foreach (var c in n.Else) Flatten(c, no, outp);
    }

    static bool SelectsOnly(Node n, List<Tok> yes, List<Tok> acc)
    {
        if (n.Else == null || n.Then.Count != 1 || n.Else.Count != 1 || n.Then[0].Stmt is not { } a || !a[0].Is("SELECT") || n.Else[0].Stmt is not { } b || !b[0].Is("SELECT")) return false;
        acc.AddRange(Guard(a, yes)); acc.Add(W("UNION")); acc.Add(W("ALL")); acc.AddRange(Guard(b, Not(n.Cond)));
        return true;
    }

    static List<Tok> Guard(List<Tok> s, List<Tok> cond)
    {
        var c = new Tok(K.Group, "", cond);
        int Find(string w) => s.FindIndex(t => t.Is(w));
        if (s[0].Is("SELECT"))
        {
            if (Find("FROM") < 0 && Find("WHERE") < 0) return s.Concat(new[] { W("WHERE"), c }).ToList();
            return new List<Tok> { W("SELECT"), new(K.Sym, "*"), W("FROM"), new(K.Group, "", s), W("AS"), W("tsql_if"), W("WHERE"), c };
        }
        if (s[0].Is("INSERT"))
        {
            int v = Find("VALUES"), sel = Find("SELECT");
            if (v >= 0 && v + 2 == s.Count) return s.Take(v).Concat(new[] { W("SELECT") }).Concat(s[v + 1].G).Concat(new[] { W("WHERE"), c }).ToList();
            if (v >= 0) return s.Take(v).Concat(new[] { W("SELECT"), new(K.Sym, "*"), W("FROM"), new(K.Group, "", s.Skip(v).ToList()), W("AS"), W("tsql_if"), W("WHERE"), c }).ToList();
            if (sel >= 0) return s.Take(sel).Concat(new[] { W("SELECT"), new(K.Sym, "*"), W("FROM"), new(K.Group, "", s.Skip(sel).ToList()), W("AS"), W("tsql_if"), W("WHERE"), c }).ToList();
        }
        if (s[0].Is("UPDATE") || s[0].Is("DELETE"))
        {
            int w = Find("WHERE");
            if (w < 0) return s.Concat(new[] { W("WHERE"), c }).ToList();
            return s.Take(w + 1).Concat(new[] { c, W("AND"), new(K.Group, "", s.Skip(w + 1).ToList()) }).ToList();
        }
        return new List<Tok> { new(K.Raw, "DO $tsql$ BEGIN IF " + Emit(Rewrite(new List<Tok> { c }, false)) + " THEN " + Stmt(s) + "; END IF; END $tsql$") };
    }

    // ---- one statement
    static string Stmt(List<Tok> s)
    {
        if (s.Count == 0) return "";
        var f = s[0];
        if (f.K == K.Raw) return f.S;
        // A SET whose second token is a word, such as SET NOCOUNT ON, is dropped with no effect,
        // whereas SQL Server applies the option to the session; SET @variable = ... is kept,
        // because @variable is lexed as a Param.
        if (f.Is("SET") && s.Count > 1 && s[1].K == K.Word) return "";
        if (f.Is("KILL") && s.Count > 1) return "CALL sys.kill(" + s[1].S + ")";
        if (f.Is("DROP") && s.Count > 2 && (s[1].Is("LOGIN") || s[1].Is("USER")))
            return $"CALL sys.drop_{s[1].S.ToLowerInvariant()}('{s[2].S.Replace("'", "''")}')";
        if (f.Is("CREATE") && s.Count > 6 && s[1].Is("LOGIN") && s[4].Is("PASSWORD") && s[6].K == K.Str)
            return $"CREATE ROLE \"{s[2].S.Replace("\"", "\"\"")}\" LOGIN PASSWORD '{s[6].S}'";
        if (f.Is("BEGIN") || f.Is("COMMIT") || f.Is("ROLLBACK")) return f.S.ToUpperInvariant();
        if ((f.Is("INSERT") || f.Is("DELETE")) && s.Count > 1 && !s[1].Is(f.Is("INSERT") ? "INTO" : "FROM")) s = s.Take(1).Append(W(f.Is("INSERT") ? "INTO" : "FROM")).Concat(s.Skip(1)).ToList();
        if (f.Is("UPDATE")) s = Update(s);
        if (f.Is("CREATE") && s.Count > 2 && s[1].Is("TABLE") || f.Is("ALTER") && s.Count > 3 && s[1].Is("TABLE") && s.Any(t => t.Is("ADD")) && !s.Any(t => t.Is("CONSTRAINT"))) return Table(s);
        // CLUSTERED and NONCLUSTERED are dropped, so the storage order of rows is not controlled,
        // unlike in SQL Server.
        if (f.Is("CREATE")) s = s.Where(t => !t.Is("CLUSTERED") && !t.Is("NONCLUSTERED")).ToList();
        return Emit(Rewrite(s, true));
    }

    // EF6: INSERT/UPDATE followed by SELECT ... WHERE @@ROWCOUNT > 0 AND key = scope_identity() reads the row it wrote.
    static string Returning(List<Tok> dml, List<Tok> sel)
    {
        int from = sel.FindIndex(t => t.Is("FROM"));
        var items = SplitCommas(sel.Skip(1).Take((from < 0 ? sel.Count : from) - 1).ToList());
        var list = new List<Tok>();
        foreach (var it in items)
        {
            if (list.Count > 0) list.Add(new Tok(K.Sym, ","));
            int dot = it.FindLastIndex(t => t.IsSym("."));
            var x = dot >= 0 && it.Count > dot + 1 && it.Take(dot).All(t => t.Ident || t.IsSym(".")) ? it.Skip(dot + 1).ToList() : it;
            list.AddRange(x);
        }
        var body = Stmt(dml);
        var ret = Emit(Rewrite(new List<Tok> { W("SELECT") }.Concat(list).ToList(), true));
        return body + " RETURNING" + ret[6..];
    }

    // UPDATE t SET ... FROM t AS a JOIN ...: T-SQL updates the rows of t that the FROM clause finds.
    static List<Tok> Update(List<Tok> s)
    {
        int set = s.FindIndex(t => t.Is("SET"));
        if (set < 0) return s;
        int from = s.FindIndex(set, t => t.Is("FROM")), where = s.FindIndex(set, t => t.Is("WHERE"));
        var head = s.Take(set).ToList();
        var assigns = s.Skip(set + 1).Take((from >= 0 ? from : where >= 0 ? where : s.Count) - set - 1).ToList();
        for (int i = 0; i + 2 < assigns.Count; i++)
            if ((i == 0 || assigns[i - 1].IsSym(",")) && assigns[i].Ident && assigns[i + 1].IsSym(".")) { assigns.RemoveRange(i, 2); i--; }
        var tail = where >= 0 ? s.Skip(where) : Enumerable.Empty<Tok>();
        if (from < 0) return head.Append(W("SET")).Concat(assigns).Concat(tail).ToList();
        var target = head[^1].S;
        var fromPart = s.Skip(from + 1).Take((where > from ? where : s.Count) - from - 1).ToList();
        Tok table = null, alias = null;
        for (int i = 0; i < fromPart.Count; i++)
        {
            if (!(fromPart[i].Ident && (i == 0 || fromPart[i - 1].Is("JOIN") || fromPart[i - 1].IsSym(",")))) continue;
            int j = i; while (j + 2 < fromPart.Count && fromPart[j + 1].IsSym(".")) j += 2;
            int a = j + 1; if (a < fromPart.Count && fromPart[a].Is("AS")) a++;
            var al = a < fromPart.Count && fromPart[a].Ident ? fromPart[a] : null;
            if (fromPart[j].S.Equals(target, StringComparison.OrdinalIgnoreCase) || al != null && al.S.Equals(target, StringComparison.OrdinalIgnoreCase))
            { table = fromPart[j]; alias = al ?? fromPart[j]; break; }
        }
        if (table == null) return head.Append(W("SET")).Concat(assigns).Concat(s.Skip(from)).ToList();
        var sub = new List<Tok> { W("SELECT"), alias, new(K.Sym, "."), W("ctid") }.Concat(s.Skip(from)).ToList();
        return new List<Tok> { W("UPDATE"), table, W("AS"), alias, W("SET") }.Concat(assigns)
            .Concat(new[] { W("WHERE"), alias, new(K.Sym, "."), W("ctid"), W("IN"), new(K.Group, "", sub) }).ToList();
    }

    // CREATE TABLE / ALTER TABLE ADD: PostgreSQL types; comments keep the names as written for the catalog views.
    static string Table(List<Tok> s)
    {
        bool create = s[0].Is("CREATE");
        var name = Rewrite(s.Skip(2).TakeWhile(t => t.K != K.Group && !t.Is("ADD")).ToList(), false);
        var rawName = s.Skip(2).TakeWhile(t => t.K != K.Group && !t.Is("ADD")).Last().S;
        var defs = create ? SplitCommas(s.First(t => t.K == K.Group).G) : SplitCommas(s.Skip(s.FindIndex(t => t.Is("ADD")) + 1).ToList());
        var outDefs = new List<string>(); var comments = new List<string>();
        string tbl = Emit(name);
        if (create) comments.Add($"COMMENT ON TABLE {tbl} IS '{rawName.Replace("'", "''")}'");
        foreach (var d0 in defs)
        {
            var d = d0.Where(t => !t.Is("CLUSTERED") && !t.Is("NONCLUSTERED") && !t.Is("ROWGUIDCOL")).ToList();
            if (d.Count == 0) continue;
            if (d[0].Is("CONSTRAINT") || d[0].Is("PRIMARY") || d[0].Is("UNIQUE") || d[0].Is("FOREIGN") || d[0].Is("CHECK"))
            {
                foreach (var g in d.Where(t => t.K == K.Group)) g.G.RemoveAll(t => t.Is("ASC") || t.Is("DESC"));
                int w = d.FindIndex(t => t.Is("WITH")); if (w > 0) d = d.Take(w).ToList();
                outDefs.Add(Emit(Rewrite(d, false))); continue;
            }
            var col = new List<Tok> { d[0], new(K.Raw, MapType(d[1], d.Count > 2 && d[2].K == K.Group ? d[2] : null)) };
            for (int i = d.Count > 2 && d[2].K == K.Group ? 3 : 2; i < d.Count; i++)
            {
                if (d[i].Is("IDENTITY"))
                {
                    var g = i + 1 < d.Count && d[i + 1].K == K.Group ? d[i + 1].G : null;
                    // GENERATED BY DEFAULT accepts an explicit value in an INSERT without further
                    // setup, whereas SQL Server rejects explicit values for an identity column
                    // unless SET IDENTITY_INSERT is ON for the table.
                    col.Add(new Tok(K.Raw, g != null && g.Count == 3 ? $"GENERATED BY DEFAULT AS IDENTITY (START WITH {g[0].S} INCREMENT BY {g[2].S})" : "GENERATED BY DEFAULT AS IDENTITY"));
                    if (g != null) i++;
                }
                else if (d[i].Is("COLLATE")) i++;
                else col.Add(d[i]);
            }
            outDefs.Add(Emit(Rewrite(col, false)));
            comments.Add($"COMMENT ON COLUMN {tbl}.{Emit(new List<Tok> { d[0] })} IS '{d[0].S.Replace("'", "''")}'");
        }
        var head = create ? $"CREATE TABLE {tbl} (\n  {string.Join(",\n  ", outDefs)}\n)" : $"ALTER TABLE {tbl} {string.Join(", ", outDefs.Select(x => "ADD " + x))}";
        return string.Join(";\n", comments.Prepend(head));
    }

    static string MapType(Tok t, Tok args)
    {
        var n = t.S.ToLowerInvariant();
        var a = args == null ? "" : "(" + string.Join(",", args.G.Where(x => !x.IsSym(",")).Select(x => x.S)) + ")";
        bool max = a.Equals("(max)", StringComparison.OrdinalIgnoreCase);
        switch (n)
        {
            case "bit": return "boolean";
            case "tinyint": return "smallint";
            case "int": case "integer": return "integer";
            case "money": return "numeric(19,4)";
            case "smallmoney": return "numeric(10,4)";
            case "decimal": case "numeric": return "numeric" + (a == "" ? "(18,0)" : a);
            case "float": return "double precision";
            // A timestamp(3) keeps whole milliseconds, whereas SQL Server datetime rounds times to
            // steps of one three-hundredth of a second.
            case "datetime": return "timestamp(3)";
            case "smalldatetime": return "timestamp(0)";
            // A precision above 6 is dropped, so PostgreSQL's default of microseconds applies,
            // whereas SQL Server time and datetime2 keep up to 7 digits of fractional seconds.
            case "datetime2": case "time": return (n == "time" ? "time" : "timestamp") + (a == "" || int.Parse(a.Trim('(', ')')) > 6 ? "" : a);
            case "datetimeoffset": return "timestamptz";
            case "char": case "nchar": return max ? "text" : "char" + a;
            case "varchar": case "nvarchar": return max ? "text" : "varchar" + a;
            case "sysname": return "varchar(128)";
            case "text": case "ntext": case "xml": case "sql_variant": return n == "xml" ? "xml" : "text";
            // timestamp and rowversion become plain bytea with no value filled in, whereas SQL
            // Server sets a new rowversion automatically on every insert and update of the row.
            case "varbinary": case "binary": case "image": case "timestamp": case "rowversion": return "bytea";
            case "uniqueidentifier": return "uuid";
            default: return n + a;
        }
    }

    static List<List<Tok>> SplitCommas(List<Tok> ts)
    {
        var r = new List<List<Tok>> { new() };
        foreach (var t in ts) if (t.IsSym(",")) r.Add(new List<Tok>()); else r[^1].Add(t);
        return r;
    }

    // ---- expressions: names, functions, TOP, output names
    static List<Tok> Rewrite(List<Tok> src, bool top)
    {
        var s = new List<Tok>();
        for (int i = 0; i < src.Count; i++)
        {
            var t = src[i];
            bool dotNext = i + 1 < src.Count && src[i + 1].IsSym(".");
            if (t.Ident && dotNext && t.S.Equals("dbo", StringComparison.OrdinalIgnoreCase))
            {
                if (s.Count >= 2 && s[^1].IsSym(".") && !s[^2].S.Equals("msdb", StringComparison.OrdinalIgnoreCase)) s.RemoveRange(s.Count - 2, 2);
                else if (s.Count >= 1 && s[^1].IsSym(".")) s.RemoveAt(s.Count - 1);
                i++; if (s.Count > 0 && s[^1].S.Equals("msdb", StringComparison.OrdinalIgnoreCase)) s.Add(new Tok(K.Sym, "."));
                continue;
            }
            if (t.Ident && dotNext && t.S.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase) && i + 2 < src.Count)
            { s.Add(W("sys")); s.Add(new Tok(K.Sym, ".")); s.Add(new Tok(K.Quoted, "information_schema_" + src[i + 2].S)); i += 2; continue; }
            if (t.Is("sysdatabases") && !(s.Count > 0 && s[^1].IsSym("."))) { s.Add(W("sys")); s.Add(new Tok(K.Sym, ".")); s.Add(W("sysdatabases")); continue; }
            if (t.Is("CURRENT_TIMESTAMP")) { s.Add(W("getdate")); s.Add(new Tok(K.Group, "", new List<Tok>())); continue; }
            if (t.K == K.Param && t.S.StartsWith("@@"))
            {
                var v = t.S[2..].ToUpperInvariant();
                // Only @@IDENTITY and @@SPID are mapped; any other @@ name, @@ROWCOUNT included,
                // is passed through unchanged, whereas SQL Server resolves every such function
                // itself.
                s.Add(new Tok(K.Raw, v == "IDENTITY" ? "scope_identity()" : v == "SPID" ? "pg_backend_pid()" : t.S));
                continue;
            }
            // ILIKE matches without regard to case in every case, whereas SQL Server LIKE follows
            // the collation of the values compared, which may be case-sensitive.
            if (t.Is("LIKE")) { s.Add(W("ILIKE")); continue; }
            if (t.K == K.Group)
            {
                var g = new Tok(K.Group, "", Rewrite(t.G, false));
                var fn = s.Count > 0 && s[^1].K == K.Word && !(s.Count > 1 && s[^2].IsSym(".")) ? s[^1].S.ToLowerInvariant() : null;
                if (fn != null && Function(fn, g, s)) continue;
                s.Add(g); continue;
            }
            s.Add(t);
        }
        return Selects(s, top);
    }

    static bool Function(string fn, Tok g, List<Tok> s)
    {
        var args = SplitCommas(g.G);
        switch (fn)
        {
            case "dateadd": case "datepart": case "datediff":
                if (args[0].Count == 1 && args[0][0].K == K.Word) g.G[0] = new Tok(K.Str, args[0][0].S.ToLowerInvariant());
                break;
            case "count": case "count_big":
                s.RemoveAt(s.Count - 1);
                var c = new List<Tok> { W("count"), g };
                if (fn == "count") s.AddRange(new[] { W("CAST"), new Tok(K.Group, "", c.Concat(new[] { W("AS"), W("integer") }).ToList()) }); else s.AddRange(c);
                return true;
            case "cast":
                {
                    int a = g.G.FindLastIndex(t => t.Is("AS"));
                    if (a < 0 || a + 1 >= g.G.Count) break;
                    return Cast(g.G.Take(a).ToList(), g.G[a + 1], a + 2 < g.G.Count ? g.G[a + 2] : null, null, s);
                }
            case "convert":
                if (args.Count < 2 || args[0].Count == 0) break;
                return Cast(args[1], args[0][0], args[0].Count > 1 ? args[0][1] : null, args.Count > 2 ? args[2] : null, s);
        }
        s.Add(g);
        return true;
    }

    static bool Cast(List<Tok> expr, Tok type, Tok targs, List<Tok> style, List<Tok> s)
    {
        s.RemoveAt(s.Count - 1);
        var e = new Tok(K.Group, "", expr);
        var tn = type.S.ToLowerInvariant();
        if (DateTypes.Contains(tn)) { s.Add(W("datetime")); s.Add(new Tok(K.Group, "", expr)); return true; }
        if (style != null && tn.Contains("char"))
        {
            s.Add(new Tok(K.Raw, "sys.convert_style")); s.Add(new Tok(K.Group, "", expr.Concat(new[] { new Tok(K.Sym, ",") }).Concat(style).ToList())); return true;
        }
        s.Add(W("CAST")); s.Add(new Tok(K.Group, "", new List<Tok> { e, W("AS"), new Tok(K.Raw, MapType(type, targs)) }));
        return true;
    }

    // TOP -> LIMIT; the outermost select list keeps the caller's spelling of its column names.
    static List<Tok> Selects(List<Tok> s, bool top)
    {
        for (int i = 0; i < s.Count; i++)
        {
            if (!s[i].Is("SELECT")) continue;
            int end = i + 1;
            while (end < s.Count && !s[end].Is("UNION") && !s[end].Is("EXCEPT") && !s[end].Is("INTERSECT") && !s[end].Is("SELECT")) end++;
            int p = i + 1;
            if (p < end && (s[p].Is("DISTINCT") || s[p].Is("ALL"))) p++;
            Tok limit = null;
            if (p < end && s[p].Is("TOP"))
            {
                limit = s[p + 1]; int n = 2;
                if (p + n < end && s[p + n].Is("PERCENT")) n++;
                if (p + n + 1 < end && s[p + n].Is("WITH") && s[p + n + 1].Is("TIES")) n += 2;
                s.RemoveRange(p, n); end -= n;
            }
            int listEnd = p;
            while (listEnd < end && !(s[listEnd].K == K.Word && ClauseEnds.Contains(s[listEnd].S))) listEnd++;
            var items = SplitCommas(s.GetRange(p, listEnd - p));
            var aliases = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            var list = new List<Tok>();
            foreach (var it0 in items)
            {
                var it = it0;
                if (list.Count > 0) list.Add(new Tok(K.Sym, ","));
                if (it.Count > 2 && (it[0].Ident || it[0].K == K.Str) && it[1].IsSym("=")) it = it.Skip(2).Append(W("AS")).Append(it[0]).ToList();
                int n = it.Count;
                var last = n > 0 ? it[n - 1] : null; var prev = n > 1 ? it[n - 2] : null;
                bool asAlias = n >= 3 && prev.Is("AS") && (last.Ident || last.K == K.Str);
                bool implicitAlias = n >= 2 && last.Ident && !last.Is("END") && prev.K != K.Sym && !(prev.K == K.Word && Keywords.Contains(prev.S) && !prev.Is("END"));
                if (asAlias || implicitAlias)
                {
                    var name = it[n - 1].S;
                    aliases[name] = name;
                    list.AddRange(it.Take(asAlias ? n - 2 : n - 1)); list.Add(W("AS")); list.Add(new Tok(top ? K.Out : K.Quoted, name));
                }
                else if (top && n > 0 && it[n - 1].Ident && it.All(t => t.Ident || t.IsSym(".")))
                {
                    aliases[it[n - 1].S] = it[n - 1].S;
                    list.AddRange(it); list.Add(W("AS")); list.Add(new Tok(K.Out, it[n - 1].S));
                }
                else list.AddRange(it);
            }
            s.RemoveRange(p, listEnd - p); s.InsertRange(p, list);
            end += list.Count - (listEnd - p);
            if (top)
                for (int o = p + list.Count; o + 1 < end; o++)
                    if (s[o].Is("ORDER") && s[o + 1].Is("BY"))
                        for (int k = o + 2; k < end; k++)
                            if (s[k].Ident && aliases.ContainsKey(s[k].S) && !(k + 1 < end && (s[k + 1].IsSym(".") || s[k + 1].K == K.Group)) && !s[k - 1].IsSym("."))
                                s[k] = new Tok(K.Out, aliases[s[k].S]);
            if (limit != null) { s.Insert(end, W("LIMIT")); s.Insert(end + 1, limit); }
        }
        return s;
    }

    static string Emit(List<Tok> ts)
    {
        var b = new StringBuilder();
        Tok prev = null;
        foreach (var t in ts)
        {
            bool tight = prev != null && (prev.IsSym(".") || t.IsSym(".") || t.IsSym(",") || t.K == K.Group && prev.K is K.Word or K.Raw && !Keywords.Contains(prev.S));
            if (prev != null && !tight) b.Append(' ');
            b.Append(t.K switch
            {
                K.Word => t.S.ToLowerInvariant(),
                K.Quoted => "\"" + t.S.ToLowerInvariant().Replace("\"", "\"\"") + "\"",
                K.Out => "\"" + t.S.Replace("\"", "\"\"") + "\"",
                K.Str => "'" + t.S + "'",
                K.Group => "(" + Emit(t.G) + ")",
                _ => t.S
            });
            prev = t;
        }
        return b.ToString();
    }
}
