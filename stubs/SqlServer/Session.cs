// Stand-in for SQL Server: one TDS session on one PostgreSQL connection (login, batches, RPC, transactions, attach, USE, KILL).
using System.Collections.Concurrent;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;
using NpgsqlTypes;

/// <summary>
/// Runs one client's TDS requests on a PostgreSQL connection. Login decodes LOGIN7, opens the
/// database and writes the login reply. Handle then passes SQL batches, sp_executesql calls and
/// transaction requests through Batch and Exec, which translate the text and return results as TDS
/// tokens.
/// </summary>
class Session : IDisposable
{
    static readonly ConcurrentDictionary<int, Session> All = new();
    static readonly Dictionary<string, string> PreludeDone = new();
    static long lastDesc;
    static readonly Regex AttachRx = new(@"^\s*CREATE\s+DATABASE\s+(\[(?:[^\]]|\]\])+\]|[\w.]+)\s+ON\s*\(\s*FILENAME\s*=\s*N?'((?:[^']|'')*)'", RegexOptions.IgnoreCase | RegexOptions.Singleline);
    static readonly Regex UseRx = new(@"^\s*USE\s+(\[(?:[^\]]|\]\])+\]|""[^""]+""|[^\s;\[]+)\s*;?", RegexOptions.IgnoreCase);
    static readonly Regex KillRx = new(@"^\s*KILL\s+(\d+)\s*;?\s*$", RegexOptions.IgnoreCase);
    static readonly Regex GoRx = new(@"^\s*GO\s*(?:--.*)?$", RegexOptions.IgnoreCase | RegexOptions.Multiline);

    readonly Conn conn;
    readonly string user, pass, loginDb;
    string db;
    NpgsqlConnection pg;
    long desc;
    public int Spid => pg?.ProcessID ?? 0;
    public bool Broken;

    Session(Conn c, string u, string p, string d) { conn = c; user = u; pass = p; loginDb = d; }

    /// <summary>
    /// master, tempdb, model, msdb and an empty name all open the one PostgreSQL database postgres,
    /// whereas SQL Server keeps these as separate databases.
    /// </summary>
    static string PgName(string d) => d.Length == 0 || Regex.IsMatch(d, "^(master|tempdb|model|msdb)$", RegexOptions.IgnoreCase) ? "postgres" : d;
    static string Unbracket(string n) => n.StartsWith('[') ? n[1..^1].Replace("]]", "]") : n.Trim('"');
    static string Q(string n) => "\"" + n.Replace("\"", "\"\"") + "\"";

    NpgsqlConnection Open(string d)
    {
        var cs = new NpgsqlConnectionStringBuilder
        {
            Host = Program.PgHost, Port = int.Parse(Program.PgPort), Username = user, Password = pass, Database = PgName(d),
            Pooling = false, Enlist = false, CommandTimeout = 0, IncludeErrorDetail = true, ApplicationName = "tds"
        };
        var c = new NpgsqlConnection(cs.ToString());
        c.Open();
        EnsurePrelude(c);
        return c;
    }

    static void EnsurePrelude(NpgsqlConnection c)
    {
        if (!File.Exists(Program.Prelude)) return;
        var text = File.ReadAllText(Program.Prelude);
        var mark = "tds-prelude " + Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(text)))[..16];
        lock (PreludeDone)
        {
            if (PreludeDone.TryGetValue(c.Database, out var m) && m == mark) return;
            using (var q = new NpgsqlCommand("SELECT shobj_description(oid, 'pg_database') FROM pg_database WHERE datname = current_database()", c))
                if (q.ExecuteScalar() as string != mark)
                {
                    try
                    {
                        using (var run = new NpgsqlCommand(text, c)) run.ExecuteNonQuery();
                        using (var cm = new NpgsqlCommand($"COMMENT ON DATABASE {Q(c.Database)} IS '{mark}'", c)) cm.ExecuteNonQuery();
                        Program.Log($"prelude applied to {c.Database}");
                    }
                    catch (Exception e) { Program.Log($"prelude failed in {c.Database}: {e.Message}"); }
                }
            PreludeDone[c.Database] = mark;
        }
    }

    public static Session Login(Conn c, byte[] d, Tds w)
    {
        string Str(int pos) => Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, pos), BitConverter.ToUInt16(d, pos + 2) * 2);
        c.PacketSize = Math.Clamp(BitConverter.ToInt32(d, 8), 512, 32767);
        var pw = new byte[BitConverter.ToUInt16(d, 46) * 2];
        for (int i = 0; i < pw.Length; i++) { int b = d[BitConverter.ToUInt16(d, 44) + i] ^ 0xA5; pw[i] = (byte)((b << 4 | b >> 4) & 0xFF); }
        string user = Str(40), database = Str(68), file = Str(82);
        if (database.Length == 0 && file.Length > 0) database = file;
        var s = new Session(c, user, Encoding.Unicode.GetString(pw), database);
        try
        {
            // SQL Server attaches a file given at login as a data file, but here it is read as a
            // T-SQL script into a new database named after its path. If that database already
            // exists, the file is not read again.
            if (database == file && file.Length > 0)
            {
                s.pg = s.Open("");
                try { s.Attach(file, file); } catch (SqlError e) when (e.Number == 1801) { }
                s.pg.Dispose();
            }
            s.pg = s.Open(database);
        }
        catch (PostgresException e) when (e.SqlState == "3D000")
        {
            w.Error(4060, $"Cannot open database \"{database}\" requested by the login. The login failed.", 11); w.Done(Tds.DoneError, 0, 0); return null;
        }
        catch (SqlError e) { w.Error(e.Number, e.Message, 14); w.Done(Tds.DoneError, 0, 0); return null; }
        catch (Exception e)
        {
            Program.Log($"login of {user} failed: {e.Message}");
            w.Error(18456, $"Login failed for user '{user}'.", 14); w.Done(Tds.DoneError, 0, 0); return null;
        }
        s.db = database.Length == 0 ? "master" : database;
        All[s.Spid] = s;
        w.Env(1, s.db, "master");
        w.EnvCollation();
        w.Env(2, "us_english", "");
        w.LoginAck();
        w.Env(4, c.PacketSize.ToString(), "4096");
        w.Done(0, 0, 0);
        Program.Log($"login {user} db={s.db} spid={s.Spid}");
        return s;
    }

    public void Dispose()
    {
        All.TryRemove(new KeyValuePair<int, Session>(Spid, this));
        try { pg?.Dispose(); } catch { }
    }

    NpgsqlCommand Cmd(string sql) => new(sql, pg);
    void Run(string sql) { using var c = Cmd(sql); c.ExecuteNonQuery(); }

    public void Handle(Chan ch, byte type, byte status, byte[] data, Tds w)
    {
        if ((status & 0x18) != 0) Reset((status & 0x10) == 0);
        var r = new Rd(data);
        switch (type)
        {
            case 1:
                r.Headers();
                lock (this) Batch(ch, r.Ucs((data.Length - r.P) / 2), null, w, false);
                break;
            case 3: lock (this) Rpc(ch, r, w); break;
            case 14: lock (this) Tran(r, w); break;
            // Bulk load and every other request type are refused, unlike SQL Server.
            default: w.Error(50000, $"TDS request type {type} is not supported"); w.Done(Tds.DoneError, 0, 0); break;
        }
    }

    /// <summary>
    /// This reset only rolls back an open transaction, unless the client asked to keep it, and
    /// returns to the login database. A SQL Server reset also clears temporary tables and session
    /// settings.
    /// </summary>
    void Reset(bool tran)
    {
        lock (this)
        {
            if (tran && desc != 0) { try { Run("ROLLBACK"); } catch { } desc = 0; }
            if (!string.Equals(db, loginDb.Length == 0 ? "master" : loginDb, StringComparison.OrdinalIgnoreCase)) Switch(loginDb.Length == 0 ? "master" : loginDb, null);
        }
    }

    void Rpc(Chan ch, Rd r, Tds w)
    {
        r.Headers();
        while (r.More)
        {
            int nl = r.U16(); string proc = nl == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "#") : r.Ucs(nl);
            r.U16();
            var pars = new List<(string name, object v, NpgsqlDbType t)>();
            while (r.More && r.Peek != 0xFF && r.Peek != 0x80)
            {
                var name = r.BStr(); r.B(); var (v, t) = r.Value(); pars.Add((name, v, t));
            }
            bool err;
            // Only sp_executesql runs; any other procedure, called by name or by ID, gets error
            // 2812. The parameter-definition string is not read, so types come from each value's
            // TDS type instead.
            if (proc.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) && pars.Count > 0)
                err = Batch(ch, pars[0].v as string ?? "", pars.Skip(2).ToList(), w, true);
            else { w.Error(2812, $"Could not find stored procedure '{proc}'."); w.Done(Tds.DoneError, 0, 0, 0xFF); err = true; }
            if (r.More) r.B();
            w.ReturnStatus(err ? -6 : 0);
            w.Done((ushort)((r.More ? Tds.DoneMore : 0) | (err ? Tds.DoneError : 0)), 0, 0, 0xFE);
        }
    }

    void Tran(Rd r, Tds w)
    {
        r.Headers();
        int req = r.U16();
        try
        {
            switch (req)
            {
                case 5: Begin(r.B(), w); r.BStr(); break;
                case 7: case 8:
                    {
                        var name = r.BStr(); var flags = r.More ? r.B() : 0;
                        if (req == 8 && name.Length > 0 && desc != 0) { Run($"ROLLBACK TO SAVEPOINT {Q(name)}"); break; }
                        Run(req == 7 ? "COMMIT" : "ROLLBACK");
                        if (desc != 0) w.EnvTran((byte)(req == 7 ? 9 : 10), 0, desc);
                        desc = 0;
                        if ((flags & 1) != 0) Begin(r.B(), w);
                        break;
                    }
                case 9: Run($"SAVEPOINT {Q(r.BStr())}"); break;
                default: throw new NotSupportedException("Distributed transactions are not supported.");
            }
            w.Done(0, 0, 0);
        }
        catch (Exception e) { w.Error(e is PostgresException pe ? Number(pe) : 50000, e is PostgresException p2 ? p2.MessageText : e.Message); w.Done(Tds.DoneError, 0, 0); }
    }

    void Begin(int iso, Tds w)
    {
        var level = iso switch { 1 => " ISOLATION LEVEL READ UNCOMMITTED", 3 or 5 => " ISOLATION LEVEL REPEATABLE READ", 4 => " ISOLATION LEVEL SERIALIZABLE", _ => "" };
        Run("BEGIN" + level);
        desc = Interlocked.Increment(ref lastDesc);
        w.EnvTran(8, desc, 0);
    }

    /// <summary>
    /// Only these SQLSTATEs map to a matching SQL Server error number; any other PostgreSQL error
    /// is reported as 50000.
    /// </summary>
    static int Number(PostgresException e) => e.SqlState switch
    {
        "23505" => 2627, "23503" => 547, "23502" => 515, "42P01" => 208, "42703" => 207, "42883" => 195,
        "42601" => 102, "3D000" => 911, "42P04" => 1801, "22012" => 8134, "57014" => 3617, _ => 50000
    };

    // Runs one batch; returns true when it ended in an error.
    bool Batch(Chan ch, string sql, List<(string name, object v, NpgsqlDbType t)> pars, Tds w, bool inProc)
    {
        byte done = inProc ? (byte)0xFF : (byte)0xFD;
        try
        {
            var m = AttachRx.Match(sql);
            if (m.Success && Regex.IsMatch(Regex.Replace(sql, "--[^\r\n]*", ""), @"\bFOR\s+ATTACH\b", RegexOptions.IgnoreCase))
            {
                Attach(Unbracket(m.Groups[1].Value), m.Groups[2].Value.Replace("''", "'"));
                w.Done(0, 0, 0, done); return false;
            }
            // USE is recognised only at the very start of a batch, and KILL only as the whole
            // batch, while SQL Server accepts both anywhere in a batch.
            var u = UseRx.Match(sql);
            if (u.Success)
            {
                Switch(Unbracket(u.Groups[1].Value), w);
                sql = sql[u.Length..];
                if (sql.Trim().Length == 0) { w.Done(0, 0, 0, done); return false; }
            }
            var k = KillRx.Match(sql);
            if (k.Success) { Kill(int.Parse(k.Groups[1].Value)); w.Done(0, 0, 0, done); return false; }
            return Exec(ch, Translator.Translate(sql), pars, w, done);
        }
        catch (Exception e)
        {
            if (e is not PostgresException) Program.Log("batch failed: " + e.Message);
            w.Error(e is PostgresException pe ? Number(pe) : e is SqlError se ? se.Number : 50000, e is PostgresException p2 ? p2.MessageText : e.Message);
            w.Done(Tds.DoneError, 0, 0, done);
            return true;
        }
    }

    bool Exec(Chan ch, string sql, List<(string name, object v, NpgsqlDbType t)> pars, Tds w, byte done)
    {
        if (string.IsNullOrWhiteSpace(sql)) { w.Done(0, 0, 0, done); return false; }
        if (Program.Trace) Program.Log("exec: " + sql);
        bool sp = desc != 0;
        // On an error inside a transaction, the whole batch rolls back to this savepoint and its
        // earlier statements are undone too. SQL Server with XACT_ABORT off undoes only the
        // failing statement for most errors.
        if (sp) Run("SAVEPOINT tds_batch");
        using var cmd = Cmd(sql);
        foreach (var (name, v, t) in pars ?? new())
            cmd.Parameters.Add(new NpgsqlParameter(name.TrimStart('@'), t) { Value = v ?? DBNull.Value });
        lock (ch.Gate) ch.Current = cmd;
        try
        {
            using (var rd = cmd.ExecuteReader())
                do
                {
                    if (rd.FieldCount == 0) continue;
                    var rows = new List<object[]>();
                    while (rd.Read()) { var v = new object[rd.FieldCount]; rd.GetValues(v); rows.Add(v); }
                    var cols = Enumerable.Range(0, rd.FieldCount).Select(i => Tds.Describe(rd, i, rows)).ToList();
                    w.ColMetadata(cols);
                    foreach (var row in rows) w.Row(cols, row);
                    w.Done(Tds.DoneMore | Tds.DoneCount, 0xC1, rows.Count, done);
                } while (rd.NextResult());
            if (sp) Run("RELEASE SAVEPOINT tds_batch");
        }
        catch (PostgresException e) when (e.SqlState == "42P08" && pars != null && pars.Any(p => p.t == NpgsqlDbType.Unknown && p.v is null or string))
        {
            // A string or NULL parameter used where PostgreSQL deduces two types (varchar and text) is sent again as text.
            if (sp) Run("ROLLBACK TO SAVEPOINT tds_batch");
            return Exec(ch, sql, pars.Select(p => p.t == NpgsqlDbType.Unknown && p.v is null or string ? (p.name, p.v, NpgsqlDbType.Text) : p).ToList(), w, done);
        }
        catch
        {
            if (pg.FullState.HasFlag(System.Data.ConnectionState.Broken) || pg.State != System.Data.ConnectionState.Open) Broken = true;
            else if (sp) Run("ROLLBACK TO SAVEPOINT tds_batch");
            throw;
        }
#pragma warning disable CS0618
        var dml = cmd.Statements.Where(s => s.StatementType is StatementType.Insert or StatementType.Update or StatementType.Delete or StatementType.Merge or StatementType.CreateTableAs).ToList();
        w.Done((ushort)(dml.Count > 0 ? Tds.DoneCount : 0), (ushort)(dml.Count > 0 ? 0xC3 : 0), dml.Sum(s => (long)s.Rows), done);
        return false;
    }

    class SqlError : Exception { public int Number; public SqlError(int n, string m) : base(m) { Number = n; } }

    void Switch(string name, Tds w)
    {
        if (desc != 0) throw new SqlError(226, "USE statement is not allowed within a multi-statement transaction.");
        NpgsqlConnection c;
        try { c = Open(name); }
        catch (PostgresException e) when (e.SqlState == "3D000") { throw new SqlError(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly."); }
        All.TryRemove(new KeyValuePair<int, Session>(Spid, this));
        // USE replaces the PostgreSQL connection, so Spid changes and session state such as
        // temporary tables is lost; in SQL Server both survive a USE.
        pg.Dispose(); pg = c; All[Spid] = this;
        var old = db; db = name;
        w?.Env(1, name, old);
        w?.Error(5701, $"Changed database context to '{name}'.", 0, 0xAB);
    }

    void Kill(int spid)
    {
        if (spid == Spid) throw new SqlError(6104, "Cannot use KILL to kill your own process.");
        using var c = Cmd("SELECT pg_terminate_backend(@p)");
        c.Parameters.AddWithValue("p", spid);
        if (!(bool)c.ExecuteScalar()) throw new SqlError(6106, $"Process ID {spid} is not an active process ID.");
        if (All.TryGetValue(spid, out var s)) s.conn.Close();
    }

    void Attach(string name, string path)
    {
        if (!File.Exists(path) && File.Exists(path.Replace('\\', '/'))) path = path.Replace('\\', '/');
        if (!File.Exists(path)) throw new SqlError(5120, $"Unable to open the physical file \"{path}\". Operating system error 2: \"2(The system cannot find the file specified.)\".");
        using (var q = Cmd("SELECT count(*) FROM pg_database WHERE datname = @n"))
        {
            q.Parameters.AddWithValue("n", name);
            if ((long)q.ExecuteScalar() > 0) throw new SqlError(1801, $"Database '{name}' already exists. Choose a different database name.");
        }
        Run($"CREATE DATABASE {Q(name)}");
        string part = "";
        try
        {
            using var c = Open(name);
            foreach (var b in GoRx.Split(File.ReadAllText(path)))
            {
                part = b.Trim();
                var t = Translator.Translate(b);
                if (string.IsNullOrWhiteSpace(t)) continue;
                using var cmd = new NpgsqlCommand(t, c);
                cmd.ExecuteNonQuery();
            }
            Program.Log($"attached {name} from {path}");
        }
        catch (Exception e)
        {
            Program.Log($"attach of {name} failed in: {part}\n{e.Message}");
            Run($"DROP DATABASE IF EXISTS {Q(name)} WITH (FORCE)");
            lock (PreludeDone) PreludeDone.Remove(name);
            throw new SqlError(5120, $"Attach of '{name}' failed: {(e is PostgresException pe ? pe.MessageText : e.Message)} (in: {(part.Length > 300 ? part[..300] : part)})");
        }
    }
}
