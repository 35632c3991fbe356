// Stand-in for Microsoft SQL Server: runs the T-SQL a client sends against SQLite. Only the forms the
// client program sends are translated (catalog views SYS.TABLES / sys.indexes, IDENTITY(1,1) and
// @@IDENTITY, sp_rename, ALTER TABLE ... ADD a, b / ALTER COLUMN, TRUNCATE TABLE, UPDATE ... FROM
// ... JOIN, CAST, DELETE TOP (n) PERCENT, TOP n, US date literals, numbers glued to keywords).
// Declared SQL Server types stay in the SQLite schema (as quoted type names) and drive the TDS
// metadata; triggers round REAL to float32 and normalise datetime/time/bit/uniqueidentifier on every
// write; text columns use a case-insensitive collation that ignores trailing blanks.
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;
using SQLitePCL;

sealed class TableInfo
{
    public string Name;
    public bool AutoInc;
    public List<(string Name, ColType Type)> Cols = new();
}

sealed class Engine
{
    readonly SqliteConnection conn;
    readonly sqlite3 db;
    Dictionary<string, TableInfo> tables;

    public Engine(string path)
    {
        conn = new SqliteConnection("Data Source=" + path);
        conn.Open();
        db = conn.Handle;
        conn.CreateCollation("TSQL", (a, b) => CultureInfo.InvariantCulture.CompareInfo.Compare(a.TrimEnd(' '), b.TrimEnd(' '),
            CompareOptions.IgnoreCase | CompareOptions.IgnoreKanaType | CompareOptions.IgnoreWidth));
        conn.CreateFunction<object, object>("tsql_real", v => Conv.TryDouble(v, out double d) ? (double)(float)d : v, true);
        conn.CreateFunction<object, object>("tsql_datetime", v => Conv.TryDate(v, out var t) ? Conv.DateText(t) : v, true);
        conn.CreateFunction<object, object>("tsql_time", v => Conv.TryTime(v, out var t) ? Conv.TimeText(t) : v, true);
        conn.CreateFunction<object, object>("tsql_bit", v => Conv.TryBool(v, out bool b) ? (b ? 1L : 0L) : v, true);
        conn.CreateFunction<object, object>("tsql_guid", v => Conv.TryGuid(v, out var g) ? g.ToString().ToUpperInvariant() : v, true);
        conn.CreateFunction("getdate", () => Conv.DateText(DateTime.Now));
        conn.CreateFunction("newid", () => Guid.NewGuid().ToString().ToUpperInvariant());
        Run("PRAGMA journal_mode=WAL");
    }

    Dictionary<string, TableInfo> Tables => tables ??= LoadTables();

    Dictionary<string, TableInfo> LoadTables()
    {
        var r = new Dictionary<string, TableInfo>(StringComparer.OrdinalIgnoreCase);
        foreach (var row in Rows("SELECT name, sql FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\\_%' ESCAPE '\\'"))
        {
            var t = new TableInfo { Name = (string)row[0], AutoInc = ((string)row[1]).Contains("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) };
            foreach (var c in Rows($"PRAGMA table_info([{t.Name}])"))
                t.Cols.Add(((string)c[1], ColType.FromDecl(c[2] as string)));
            r[t.Name] = t;
        }
        return r;
    }

    public Kind? KindOf(List<string> inStatement, string column)
    {
        foreach (var pass in new[] { true, false })
            foreach (var t in Tables.Values)
                if (inStatement.Contains(t.Name, StringComparer.OrdinalIgnoreCase) == pass)
                    foreach (var c in t.Cols)
                        if (c.Name.Equals(column, StringComparison.OrdinalIgnoreCase) && c.Type != null) return c.Type.Kind;
        return null;
    }

    // Runs a script of batches separated by lines holding only GO (the --init files).
    public void RunScript(string text)
    {
        var s = new Session(null, null) { Db = this };
        var batches = System.Text.RegularExpressions.Regex.Split(text, @"^\s*GO\s*;?\s*$",
            System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnoreCase);
        lock (this)
        {
            Run("BEGIN");
            foreach (var b in batches)
                if (!ExecuteBatch(s, b, null, new Out(), false)) { Run("ROLLBACK"); throw new Exception(s.LastError); }
            Run("COMMIT");
        }
    }

    public void Tran(string what) { lock (this) { try { Run(what); } catch (SqlErr) when (what != "BEGIN") { } } }

    // One SQL batch (or the statement of sp_executesql, inProc) → tokens in o. False on error.
    static readonly bool trace = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") == "1";

    public bool ExecuteBatch(Session s, string text, Dictionary<string, object> prms, Out o, bool inProc)
    {
        if (trace) Console.Error.WriteLine("sql: " + text + (prms == null ? "" : "  " + string.Join(", ", prms.Select(p => p.Key + "=" + p.Value))));
        int done = inProc ? 0xFF : 0xFD;
        bool fmtOnly = s.FmtOnly, browse = s.Browse;
        lock (this)
        {
            List<Tok> current = null;
            try
            {
                foreach (var st in Tsql.Split(Tsql.Tokenize(text)))
                {
                    current = st;
                    Statement(s, st, prms, o, done);
                }
                return true;
            }
            catch (Exception ex)
            {
                var e = ex as SqlErr ?? new SqlErr(50000, ex.Message);
                s.LastError = e.Message + (current != null ? " [in: " + Tsql.Join(current) + "]" : "");
                Console.Error.WriteLine("sql error: " + s.LastError);
                s.FmtOnly = fmtOnly; s.Browse = browse;   // SQL Server compiles a batch first: none of it ran
                o.Error(e.Number, e.Message);
                o.Done(done, 2, 0, 0);
                return false;
            }
        }
    }

    void Statement(Session s, List<Tok> st, Dictionary<string, object> prms, Out o, int done)
    {
        if (st[0].K != T.Word) throw Tsql.Syntax(st[0]);
        switch (st[0].S.ToUpperInvariant())
        {
            case "SET":
                // Only FMTONLY and NO_BROWSETABLE change anything; other SET options such as
                // NOCOUNT or XACT_ABORT are accepted with no effect, whereas SQL Server, for one,
                // leaves row counts out after SET NOCOUNT ON.
                if (st.Count >= 3 && st[1].Is("FMTONLY")) s.FmtOnly = st[2].Is("ON");
                if (st.Count >= 3 && st[1].Is("NO_BROWSETABLE")) s.Browse = st[2].Is("ON");
                return;
            // USE switches no catalog and PRINT sends no message, unlike SQL Server, which changes
            // the database context and sends PRINT text as an informational message.
            case "USE": case "PRINT":
                return;
            case "SELECT":
                if (st.Count == 2 && st[1].K == T.Var && st[1].S.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase)
                    || st.Count == 4 && st[1].Is("SCOPE_IDENTITY"))
                {
                    var cols = new List<ResultCol> { new ResultCol { Name = "", Type = new ColType(Kind.Decimal) { Prec = 38, Scale = 0 } } };
                    o.Columns(cols, false);
                    if (!s.FmtOnly) o.Row(cols, new[] { s.Identity });
                    o.Done(done, 0x10, 0xC1, s.FmtOnly ? 0 : 1);
                    return;
                }
                Query(s, Tsql.Select(Tsql.Common(st, this, s)), prms, o, done);
                return;
            case "INSERT":
                if (st.Count > 2 && st[1].Is("BULK"))
                {
                    int i = 2;
                    s.BulkTable = Tsql.Name(st, ref i);
                    s.BulkKeepNulls = st.Any(t => t.Is("KEEP_NULLS"));
                    o.Done(done, 0, 0, 0);
                    return;
                }
                goto case "DELETE";
            case "UPDATE": case "DELETE":
                {
                    if (s.FmtOnly) return;
                    string sql = Tsql.Dml(Tsql.Common(st, this, s), out string table);
                    long n = Exec(sql, prms);
                    int cmd = st[0].Is("INSERT") ? 0xC3 : st[0].Is("UPDATE") ? 0xC5 : 0xC4;
                    if (cmd == 0xC3 && n > 0 && Tables.TryGetValue(table, out var ti) && ti.AutoInc) s.Identity = raw.sqlite3_last_insert_rowid(db);
                    o.Done(done, 0x10, cmd, n);
                    return;
                }
            case "CREATE": case "ALTER": case "DROP": case "TRUNCATE":
                if (s.FmtOnly) return;
                Ddl(st);
                o.Done(done, 0, 0, 0);
                return;
            case "EXEC": case "EXECUTE":
                Procedure(s, st.Skip(1).SkipWhile(t => t.K == T.Dot || t.IsName && !t.S.StartsWith("sp_", StringComparison.OrdinalIgnoreCase)).ToList(), o, done);
                return;
            case "SP_RENAME":
                Procedure(s, st, o, done);
                return;
            case "BEGIN": case "COMMIT": case "ROLLBACK":
                // Only the keyword runs in SQLite, so transactions don't nest: a BEGIN inside an
                // open transaction fails, while SQL Server raises @@TRANCOUNT and an inner COMMIT
                // only lowers it.
                Run(st[0].S.ToUpperInvariant());
                return;
            default:
                throw Tsql.Syntax(st[0]);
        }
    }

    void Procedure(Session s, List<Tok> st, Out o, int done)
    {
        if (st.Count == 0) throw new SqlErr(102, "Incorrect syntax near 'EXEC'.");
        string proc = st[0].S;
        var args = st.Skip(1).Where(t => t.K == T.Str || t.K == T.Num).Select(t => t.S).ToList();
        // Only sp_rename and sp_tablecollations are known; any other procedure gets error 2812. A
        // third sp_rename argument other than COLUMN, such as INDEX, is handled as a table rename,
        // and SQL Server's caution message about renaming is not sent.
        if (proc.Equals("sp_rename", StringComparison.OrdinalIgnoreCase) && args.Count >= 2)
        {
            var parts = args[0].Split('.').Select(p => p.Trim('[', ']')).ToArray();
            bool column = args.Count > 2 && args[2].Equals("COLUMN", StringComparison.OrdinalIgnoreCase);
            if (column && parts.Length >= 2)
                Run($"ALTER TABLE [{parts[^2]}] RENAME COLUMN [{parts[^1]}] TO [{args[1]}]");
            else
                Run($"ALTER TABLE [{parts[^1]}] RENAME TO [{args[1]}]");
            tables = null;
            o.Done(done, 0, 0, 0);
        }
        else if (proc.StartsWith("sp_tablecollations", StringComparison.OrdinalIgnoreCase) && args.Count == 1)
        {
            // what SqlBulkCopy asks before "insert bulk": the collation of each column
            string name = args[0].Split('.')[^1].Trim('[', ']');
            if (!Tables.TryGetValue(name, out var t)) throw new SqlErr(208, $"Invalid object name '{name}'.");
            var cols = new List<ResultCol>
            {
                new() { Name = "colid", Type = new ColType(Kind.Int) },
                new() { Name = "name", Type = new ColType(Kind.NVarChar, 128) },
                new() { Name = "tds_collation_100", Type = new ColType(Kind.Binary, 5) },
                new() { Name = "collation_name", Type = new ColType(Kind.NVarChar, 128) },
            };
            o.Columns(cols, false);
            for (int i = 0; i < t.Cols.Count; i++)
            {
                bool text = t.Cols[i].Type?.IsText == true;
                o.Row(cols, new object[] { (long)i + 1, t.Cols[i].Name, text ? Wire.Collation : null, text ? "SQL_Latin1_General_CP1_CI_AS" : null });
            }
            o.Done(done, 0x10, 0xC1, t.Cols.Count);
        }
        else throw new SqlErr(2812, $"Could not find stored procedure '{proc}'.");
    }

    void Ddl(List<Tok> st)
    {
        st = Tsql.Common(st, this, null);
        int i = 1;
        if (st[0].Is("CREATE") && st.Count > 2 && st[1].Is("TABLE"))
        {
            string sql = Tsql.CreateTable(st, out string name);
            Run(sql);
            Triggers(name);
        }
        else if (st[0].Is("CREATE"))
        {
            // CREATE [UNIQUE] [CLUSTERED|NONCLUSTERED] INDEX name ON table (columns)
            var kept = st.Where(t => !t.Is("CLUSTERED") && !t.Is("NONCLUSTERED")).ToList();
            int on = kept.FindIndex(t => t.Is("ON"));
            if (!kept.Any(t => t.Is("INDEX")) || on < 0) throw Tsql.Syntax(st[1]);
            int lp = kept.FindIndex(on, t => t.K == T.LP);
            // Only the text up to the column list's closing parenthesis runs, so INCLUDE columns,
            // WITH options and a WHERE filter are dropped: a filtered unique index here holds
            // every row unique, not just the filtered ones as in SQL Server.
            Run(Tsql.Join(kept.Take(Tsql.Close(kept, lp) + 1)));
        }
        else if (st[0].Is("TRUNCATE"))
        {
            i = 2;
            string name = Tsql.Name(st, ref i);
            Run($"DELETE FROM [{name}]");
            if (Tables.TryGetValue(name, out var ti) && ti.AutoInc)
                Exec("DELETE FROM sqlite_sequence WHERE name = @n COLLATE NOCASE", new() { ["@n"] = ti.Name });
        }
        else if (st[0].Is("DROP") && st[1].Is("TABLE"))
        {
            Run(Tsql.Join(st));
            tables = null;
        }
        else if (st[0].Is("DROP") && st[1].Is("INDEX"))
        {
            i = 2;
            string name = Tsql.Name(st, ref i);
            Run($"DROP INDEX [{name}]");
        }
        else if (st[0].Is("ALTER") && st[1].Is("TABLE"))
        {
            i = 2;
            string name = Tsql.Name(st, ref i);
            if (!Tables.TryGetValue(name, out var ti)) throw new SqlErr(4902, $"Cannot find the object \"{name}\" because it does not exist or you do not have permissions.");
            if (i >= st.Count) throw Tsql.Syntax(st[^1]);
            var rest = st.Skip(i + 1).ToList();
            // ADD skips table constraints (CONSTRAINT, PRIMARY KEY, UNIQUE) without error, ALTER
            // COLUMN changes nothing, not even nullability, so result metadata keeps the old
            // declared type, and DROP of anything but columns, such as DROP CONSTRAINT, is
            // accepted and ignored; SQL Server applies each of these.
            if (st[i].Is("ADD"))
            {
                foreach (var def in Tsql.SplitTop(rest, 0, rest.Count))
                    if (!def[0].Is("CONSTRAINT") && !def[0].Is("PRIMARY") && !def[0].Is("UNIQUE"))
                        Run($"ALTER TABLE [{ti.Name}] ADD COLUMN " + Tsql.ColDef(def, out _));
            }
            else if (st[i].Is("ALTER") && rest.Count > 1 && rest[0].Is("COLUMN"))
            {
                // SQLite keeps no length or type to change: a no-op once the column is known
                if (!ti.Cols.Any(c => c.Name.Equals(rest[1].S, StringComparison.OrdinalIgnoreCase)))
                    throw new SqlErr(4924, $"ALTER TABLE ALTER COLUMN failed because column '{rest[1].S}' does not exist in table '{ti.Name}'.");
            }
            else if (st[i].Is("DROP") && rest.Count > 1 && rest[0].Is("COLUMN"))
            {
                DropTriggers(ti.Name);
                foreach (var c in Tsql.SplitTop(rest, 1, rest.Count))
                    Run($"ALTER TABLE [{ti.Name}] DROP COLUMN [{c[0].S}]");
            }
            else if (!st[i].Is("DROP")) throw Tsql.Syntax(st[i]);
            Triggers(ti.Name);
        }
        else throw Tsql.Syntax(st[0]);
    }

    void DropTriggers(string table)
    {
        Run($"DROP TRIGGER IF EXISTS [__tsql_{table}_i]");
        Run($"DROP TRIGGER IF EXISTS [__tsql_{table}_u]");
    }

    // Writes through SQL literals are normalised too: REAL to float32, datetime/time/bit/guid text.
    void Triggers(string table)
    {
        tables = null;
        var t = Tables[table];
        DropTriggers(t.Name);
        var sets = new List<string>();
        foreach (var c in t.Cols)
        {
            string f = c.Type?.Kind switch
            {
                Kind.Real => "tsql_real",
                Kind.DateTime or Kind.DateTime2 or Kind.Date or Kind.DateTimeOffset => "tsql_datetime",
                Kind.Time => "tsql_time",
                Kind.Bit => "tsql_bit",
                Kind.Guid => "tsql_guid",
                _ => null,
            };
            if (f != null) sets.Add($"[{c.Name}] = {f}([{c.Name}])");
        }
        if (sets.Count == 0) return;
        foreach (var (sfx, ev) in new[] { ("i", "INSERT"), ("u", "UPDATE") })
            Run($"CREATE TRIGGER [__tsql_{t.Name}_{sfx}] AFTER {ev} ON [{t.Name}] BEGIN UPDATE [{t.Name}] SET {string.Join(", ", sets)} WHERE rowid = NEW.rowid; END");
    }

    public void BulkInsert(Session s, string table, List<string> cols, List<object[]> rows, Out o)
    {
        lock (this)
        {
            try
            {
                if (table == null) throw new SqlErr(4804, "While reading current row from host, a premature end-of-message was encountered.");
                bool own = raw.sqlite3_get_autocommit(db) != 0;
                if (own) Run("BEGIN");
                try
                {
                    foreach (var row in rows)
                    {
                        // without KEEP_NULLS a NULL takes the column's default: leave such columns out
                        var use = Enumerable.Range(0, cols.Count).Where(i => row[i] != null || s.BulkKeepNulls).ToList();
                        var p = use.ToDictionary(i => "@b" + i, i => row[i]);
                        Exec(use.Count == 0 ? $"INSERT INTO [{table}] DEFAULT VALUES"
                            : $"INSERT INTO [{table}] ({string.Join(", ", use.Select(i => "[" + cols[i] + "]"))}) VALUES ({string.Join(", ", use.Select(i => "@b" + i))})", p);
                    }
                    if (own) Run("COMMIT");
                }
                catch { if (own) Run("ROLLBACK"); throw; }
                o.Done(0xFD, 0x10, 0xC3, rows.Count);
            }
            catch (SqlErr e)
            {
                Console.Error.WriteLine("bulk error: " + e.Message);
                o.Error(e.Number, e.Message);
                o.Done(0xFD, 2, 0, 0);
            }
        }
    }

    // ---- SQLite plumbing ----

    sqlite3_stmt Prepare(string sql, Dictionary<string, object> prms)
    {
        if (raw.sqlite3_prepare_v2(db, sql, out sqlite3_stmt st) != raw.SQLITE_OK) throw Error(sql);
        int n = raw.sqlite3_bind_parameter_count(st);
        for (int i = 1; i <= n; i++)
        {
            string name = raw.sqlite3_bind_parameter_name(st, i).utf8_to_string();
            if (prms == null || !prms.TryGetValue(name, out object v))
            {
                st.Dispose();
                throw prms == null ? new SqlErr(137, $"Must declare the scalar variable \"{name}\".")
                                   : new SqlErr(8178, $"The parameterized query expects the parameter '{name}', which was not supplied.");
            }
            switch (Conv.ToDb(v))
            {
                case null: raw.sqlite3_bind_null(st, i); break;
                case long l: raw.sqlite3_bind_int64(st, i, l); break;
                case double d: raw.sqlite3_bind_double(st, i, d); break;
                case byte[] b: raw.sqlite3_bind_blob(st, i, b); break;
                case var x: raw.sqlite3_bind_text(st, i, Conv.ToText(x)); break;
            }
        }
        return st;
    }

    SqlErr Error(string sql)
    {
        string m = raw.sqlite3_errmsg(db).utf8_to_string();
        string Arg(string prefix) => m[prefix.Length..].Trim().Replace("\"", "").Replace("[", "").Replace("]", "");
        if (m.StartsWith("no such column: ")) return new SqlErr(207, $"Invalid column name '{Arg("no such column: ").Split('.')[^1]}'.");
        if (m.StartsWith("table ") && m.Contains(" has no column named ")) return new SqlErr(207, $"Invalid column name '{m[(m.IndexOf(" named ") + 7)..]}'.");
        if (m.StartsWith("no such table: ")) return new SqlErr(208, $"Invalid object name '{Arg("no such table: ").Replace("main.", "")}'.");
        if (m.StartsWith("table ") && m.EndsWith(" already exists")) return new SqlErr(2714, $"There is already an object named '{m[6..^15].Trim('"', '[', ']')}' in the database.");
        if (m.StartsWith("duplicate column name: ")) return new SqlErr(2705, $"Column names in each table must be unique. Column name '{Arg("duplicate column name: ")}' is specified more than once.");
        // A primary key duplicate is reported as a UNIQUE KEY violation too, and without the
        // constraint name or duplicate value that SQL Server's message names; unmatched SQLite
        // errors pass on as error 50000 with SQLite's text.
        if (m.StartsWith("UNIQUE constraint failed: ")) return new SqlErr(2627, $"Violation of UNIQUE KEY constraint. Cannot insert duplicate key in object 'dbo.{Arg("UNIQUE constraint failed: ").Split('.')[0]}'.");
        if (m.StartsWith("NOT NULL constraint failed: "))
        {
            var p = Arg("NOT NULL constraint failed: ").Split('.');
            return new SqlErr(515, $"Cannot insert the value NULL into column '{p[^1]}', table 'dbo.{p[0]}'; column does not allow nulls. INSERT fails.");
        }
        if (m.StartsWith("near \"") && m.EndsWith("\": syntax error")) return new SqlErr(102, $"Incorrect syntax near '{m[6..^15]}'.");
        return new SqlErr(50000, m);
    }

    void Run(string sql) => Exec(sql, null);

    long Exec(string sql, Dictionary<string, object> prms)
    {
        var st = Prepare(sql, prms);
        try
        {
            int rc;
            while ((rc = raw.sqlite3_step(st)) == raw.SQLITE_ROW) { }
            if (rc != raw.SQLITE_DONE) throw Error(sql);
            return raw.sqlite3_changes(db);
        }
        finally { st.Dispose(); }
    }

    List<object[]> Rows(string sql)
    {
        var st = Prepare(sql, null);
        try
        {
            var r = new List<object[]>();
            int n = raw.sqlite3_column_count(st), rc;
            while ((rc = raw.sqlite3_step(st)) == raw.SQLITE_ROW)
            {
                var row = new object[n];
                for (int i = 0; i < n; i++) row[i] = Value(st, i);
                r.Add(row);
            }
            if (rc != raw.SQLITE_DONE) throw Error(sql);
            return r;
        }
        finally { st.Dispose(); }
    }

    static object Value(sqlite3_stmt st, int i) => raw.sqlite3_column_type(st, i) switch
    {
        raw.SQLITE_INTEGER => raw.sqlite3_column_int64(st, i),
        raw.SQLITE_FLOAT => raw.sqlite3_column_double(st, i),
        raw.SQLITE_TEXT => raw.sqlite3_column_text(st, i).utf8_to_string(),
        raw.SQLITE_BLOB => raw.sqlite3_column_blob(st, i).ToArray(),
        _ => null,
    };

    // A SELECT: COLMETADATA (types from the declared column types), rows, DONE with the row count.
    void Query(Session s, string sql, Dictionary<string, object> prms, Out o, int done)
    {
        var st = Prepare(sql, prms);
        try
        {
            int n = raw.sqlite3_column_count(st);
            var cols = new List<ResultCol>();
            for (int i = 0; i < n; i++)
            {
                var c = new ResultCol
                {
                    Name = raw.sqlite3_column_name(st, i).utf8_to_string(),
                    Table = raw.sqlite3_column_table_name(st, i).utf8_to_string(),
                    Origin = raw.sqlite3_column_origin_name(st, i).utf8_to_string(),
                    Type = ColType.FromDecl(raw.sqlite3_column_decltype(st, i).utf8_to_string()),
                };
                if (c.Table != null && c.Table.StartsWith("sqlite_")) c.Table = c.Origin = null;
                if (c.Table != null && c.Origin != null)
                {
                    raw.sqlite3_table_column_metadata(db, "main", c.Table, c.Origin, out _, out _, out int notNull, out int pk, out int autoInc);
                    c.Key = pk != 0; c.Identity = autoInc != 0; c.Nullable = notNull == 0 && autoInc == 0;
                    if (c.Type != null) c.Type.NotNull = !c.Nullable;
                }
                else if (!System.Text.RegularExpressions.Regex.IsMatch(c.Name, @"^[\p{L}_#][\p{L}\p{N}_@#$ ]*$")) c.Name = "";
                cols.Add(c);
            }
            var rows = new List<object[]>();
            int rc = raw.SQLITE_DONE;
            if (!s.FmtOnly)
                while ((rc = raw.sqlite3_step(st)) == raw.SQLITE_ROW)
                {
                    var row = new object[n];
                    for (int i = 0; i < n; i++) row[i] = Value(st, i);
                    rows.Add(row);
                }
            if (rc != raw.SQLITE_DONE) throw Error(sql);
            for (int i = 0; i < n; i++)
                if (cols[i].Type == null) cols[i].Type = Infer(rows.Select(r => r[i]));
            o.Columns(cols, s.Browse);
            foreach (var row in rows) o.Row(cols, row);
            o.Done(done, 0x10, 0xC1, rows.Count);
        }
        finally { st.Dispose(); }
    }

    // Expression columns have no declared type: as SQL Server would type them from the values.
    static ColType Infer(IEnumerable<object> values)
    {
        // The type follows the values returned rather than the expression as in SQL Server: with
        // no non-null value, as under FMTONLY or with no rows, it is int, and any string gives
        // nvarchar(4000), or nvarchar(max) past 4000 characters, where SQL Server types 'abc' as
        // varchar(3).
        var v = values.Where(x => x != null).ToList();
        if (v.Any(x => x is string))
            return new ColType(Kind.NVarChar, v.Any(x => x is string str && str.Length > 4000) ? -1 : 4000);
        if (v.Any(x => x is byte[])) return new ColType(Kind.VarBinary, -1);
        if (v.Any(x => x is double)) return new ColType(Kind.Float);
        if (v.Any(x => x is long l && (l > int.MaxValue || l < int.MinValue))) return new ColType(Kind.BigInt);
        return new ColType(Kind.Int);
    }

    public bool InTransaction => raw.sqlite3_get_autocommit(db) == 0;
}

enum T { Word, Ident, Str, Num, Var, Op, LP, RP, Comma, Semi, Dot, Raw }

sealed class Tok
{
    public T K;
    public string S;        // text; for Str the value, for Ident the name without brackets
    public Kind? Hint;      // a closing parenthesis of CAST(... AS type)
    public Tok(T k, string s) { K = k; S = s; }
    public bool Is(string w) => K == T.Word && S.Equals(w, StringComparison.OrdinalIgnoreCase);
    public bool IsName => K == T.Word || K == T.Ident;
    public override string ToString() => K switch
    {
        T.Ident => "[" + S + "]",
        T.Str => "'" + S.Replace("'", "''") + "'",
        _ => S,
    };
}

static class Tsql
{
    public static SqlErr Syntax(Tok t) => new SqlErr(102, $"Incorrect syntax near '{t.S}'.");

    public static string Join(IEnumerable<Tok> ts) => string.Join(" ", ts);

    public static List<Tok> Tokenize(string s)
    {
        var r = new List<Tok>();
        int i = 0, n = s.Length;
        while (i < n)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? n : e + 2; continue; }
            if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; c = '\''; }
            if (c == '\'')
            {
                var sb = new StringBuilder();
                i++;
                while (true)
                {
                    if (i >= n) throw new SqlErr(105, "Unclosed quotation mark after the character string ''.");
                    if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                    sb.Append(s[i++]);
                }
                r.Add(new Tok(T.Str, sb.ToString()));
                continue;
            }
            // Double-quoted text is always an identifier, as in SQL Server only with
            // QUOTED_IDENTIFIER ON; setting it OFF has no effect here.
            if (c == '[' || c == '"')
            {
                char close = c == '[' ? ']' : '"';
                var sb = new StringBuilder();
                i++;
                while (i < n)
                {
                    if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } break; }
                    sb.Append(s[i++]);
                }
                i++;
                r.Add(new Tok(T.Ident, sb.ToString()));
                continue;
            }
            if (char.IsDigit(c) || c == '.' && i + 1 < n && char.IsDigit(s[i + 1]))
            {
                int st = i;
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X')) { i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++; }
                else
                {
                    while (i < n && char.IsDigit(s[i])) i++;
                    if (i < n && s[i] == '.') { i++; while (i < n && char.IsDigit(s[i])) i++; }
                    if (i + 1 < n && (s[i] == 'e' || s[i] == 'E') && (char.IsDigit(s[i + 1]) || (s[i + 1] == '+' || s[i + 1] == '-') && i + 2 < n && char.IsDigit(s[i + 2])))
                    { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                }
                r.Add(new Tok(T.Num, s[st..i]));
                continue;
            }
            if (char.IsLetter(c) || c == '_' || c == '@' || c == '#')
            {
                int st = i++;
                while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++;
                r.Add(new Tok(c == '@' ? T.Var : T.Word, s[st..i]));
                continue;
            }
            switch (c)
            {
                case '(': r.Add(new Tok(T.LP, "(")); i++; continue;
                case ')': r.Add(new Tok(T.RP, ")")); i++; continue;
                case ',': r.Add(new Tok(T.Comma, ",")); i++; continue;
                case ';': r.Add(new Tok(T.Semi, ";")); i++; continue;
                case '.': r.Add(new Tok(T.Dot, ".")); i++; continue;
            }
            string two = i + 1 < n ? s.Substring(i, 2) : "";
            if (two is "<>" or "!=" or "<=" or ">=" or "!<" or "!>") { r.Add(new Tok(T.Op, two == "!<" ? ">=" : two == "!>" ? "<=" : two)); i += 2; continue; }
            r.Add(new Tok(T.Op, c.ToString()));
            i++;
        }
        return r;
    }

    static readonly HashSet<string> SetOptions = new(StringComparer.OrdinalIgnoreCase)
    {
        "FMTONLY", "NO_BROWSETABLE", "NOCOUNT", "ANSI_NULLS", "ANSI_PADDING", "ANSI_WARNINGS", "ANSI_NULL_DFLT_ON",
        "QUOTED_IDENTIFIER", "TEXTSIZE", "TRANSACTION", "DATEFORMAT", "DATEFIRST", "ARITHABORT", "CONCAT_NULL_YIELDS_NULL",
        "IMPLICIT_TRANSACTIONS", "LOCK_TIMEOUT", "XACT_ABORT", "NUMERIC_ROUNDABORT", "DEADLOCK_PRIORITY", "LANGUAGE",
        "ROWCOUNT", "STATISTICS", "IDENTITY_INSERT", "CURSOR_CLOSE_ON_COMMIT", "ANSI_DEFAULTS",
    };

    // Statements of a batch: split at ';' and where a new statement keyword starts at depth 0.
    public static List<List<Tok>> Split(List<Tok> ts)
    {
        var r = new List<List<Tok>>();
        var cur = new List<Tok>();
        int depth = 0;
        for (int i = 0; i < ts.Count; i++)
        {
            var t = ts[i];
            if (t.K == T.LP) depth++;
            if (t.K == T.RP) depth--;
            if (t.K == T.Semi && depth == 0) { if (cur.Count > 0) r.Add(cur); cur = new List<Tok>(); continue; }
            if (depth == 0 && cur.Count > 0 && t.K == T.Word && Starts(cur, t, i + 1 < ts.Count ? ts[i + 1] : null))
            {
                r.Add(cur); cur = new List<Tok>();
            }
            cur.Add(t);
        }
        if (cur.Count > 0) r.Add(cur);
        return r;
    }

    static bool Starts(List<Tok> cur, Tok t, Tok next)
    {
        var prev = cur[^1];
        bool inInsert = cur[0].Is("INSERT") && !cur.Any(x => x.Is("VALUES") || x.Is("SELECT"));
        switch (t.S.ToUpperInvariant())
        {
            case "SELECT":
                return !(prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.K == T.LP || inInsert || cur[0].Is("CREATE"));
            case "SET":
                return next != null && SetOptions.Contains(next.S) || !cur[0].Is("UPDATE");
            case "UPDATE": case "DELETE":
                return !(prev.Is("ON") || prev.Is("FOR"));
            case "ALTER":
                return next != null && (next.Is("TABLE") || next.Is("INDEX") || next.Is("VIEW"));
            case "INSERT": case "EXEC": case "EXECUTE": case "CREATE": case "DROP": case "TRUNCATE": case "USE": case "DECLARE": case "PRINT":
            case "COMMIT": case "ROLLBACK":
                return true;
            case "SP_RENAME":
                return !prev.Is("EXEC") && !prev.Is("EXECUTE");
            case "BEGIN":
                return next != null && (next.Is("TRAN") || next.Is("TRANSACTION"));
            default: return false;
        }
    }

    public static int Close(List<Tok> ts, int lp)
    {
        int d = 0;
        for (int i = lp; i < ts.Count; i++)
        {
            if (ts[i].K == T.LP) d++;
            else if (ts[i].K == T.RP && --d == 0) return i;
        }
        throw new SqlErr(102, "Incorrect syntax near ')'.");
    }

    // Pieces of ts[from..to) separated by commas at depth 0.
    public static List<List<Tok>> SplitTop(List<Tok> ts, int from, int to)
    {
        var r = new List<List<Tok>> { new() };
        int d = 0;
        for (int i = from; i < to; i++)
        {
            if (ts[i].K == T.LP) d++;
            if (ts[i].K == T.RP) d--;
            if (ts[i].K == T.Comma && d == 0) { r.Add(new()); continue; }
            r[^1].Add(ts[i]);
        }
        return r.Where(x => x.Count > 0).ToList();
    }

    static int Find(List<Tok> ts, int from, params string[] words)
    {
        int d = 0;
        for (int i = from; i < ts.Count; i++)
        {
            if (ts[i].K == T.LP) d++;
            if (ts[i].K == T.RP) d--;
            if (d == 0 && words.Any(ts[i].Is)) return i;
        }
        return -1;
    }

    // A possibly qualified object name (db.schema.name): the last part.
    public static string Name(List<Tok> ts, ref int i)
    {
        string name = null;
        while (i < ts.Count && (ts[i].IsName || ts[i].K == T.Dot))
        {
            if (ts[i].IsName) name = ts[i].S;
            i++;
            if (i < ts.Count && ts[i].K != T.Dot && ts[i - 1].K != T.Dot) break;
        }
        return name ?? throw Syntax(i < ts.Count ? ts[i] : new Tok(T.Word, ""));
    }

    static List<string> TablesIn(List<Tok> ts)
    {
        var r = new List<string>();
        for (int i = 0; i + 1 < ts.Count; i++)
            if ((ts[i].Is("FROM") || ts[i].Is("JOIN") || ts[i].Is("UPDATE") || ts[i].Is("INTO") || ts[i].Is("TABLE")) && ts[i + 1].IsName)
            { int j = i + 1; r.Add(Name(ts, ref j)); }
        return r;
    }

    static bool IsCompare(Tok t) => t.K == T.Op && t.S is "=" or "<>" or "!=" or "<" or ">" or "<=" or ">=";

    // Rewrites shared by every statement: schema prefixes, catalog views, @@ variables, CAST, T-SQL
    // functions, and literals compared with datetime/time/bit/real columns.
    public static List<Tok> Common(List<Tok> ts, Engine e, Session s)
    {
        var r = new List<Tok>();
        for (int i = 0; i < ts.Count; i++)
        {
            Tok t = ts[i], n1 = i + 1 < ts.Count ? ts[i + 1] : null, n2 = i + 2 < ts.Count ? ts[i + 2] : null, n3 = i + 3 < ts.Count ? ts[i + 3] : null;
            // Database and dbo prefixes are dropped, so Other.dbo.T or Other..T reads T from this
            // session's catalog, where SQL Server reads the other database.
            if (t.IsName && n1?.K == T.Dot && n2?.K == T.Dot) { i += 2; continue; }                                  // db..name
            if (t.IsName && n1?.K == T.Dot && n2 != null && n2.S.Equals("dbo", StringComparison.OrdinalIgnoreCase) && n3?.K == T.Dot) { i += 3; continue; }
            if (t.IsName && t.S.Equals("dbo", StringComparison.OrdinalIgnoreCase) && n1?.K == T.Dot) { i++; continue; }
            if (t.IsName && t.S.Equals("sys", StringComparison.OrdinalIgnoreCase) && n1?.K == T.Dot && n2 != null)
            {
                // sys.objects lists only tables here, unlike SQL Server's, which also holds views,
                // constraints and procedures; sys.indexes omits SQLite's indexes for PRIMARY KEY
                // and UNIQUE and reports every index as nonclustered, not unique and not a primary
                // key.
                string view = n2.S.ToLowerInvariant();
                string sql = view switch
                {
                    "tables" or "objects" => "(SELECT name COLLATE TSQL AS name, rowid AS object_id, NULL AS principal_id, 1 AS schema_id, 0 AS parent_object_id, 'U' AS type, 'USER_TABLE' AS type_desc FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\\_%' ESCAPE '\\')",
                    "indexes" => "(SELECT (SELECT rowid FROM sqlite_master t WHERE t.type = 'table' AND t.name = i.tbl_name) AS object_id, i.name COLLATE TSQL AS name, i.rowid AS index_id, 2 AS type, 'NONCLUSTERED' AS type_desc, 0 AS is_unique, 0 AS is_primary_key FROM sqlite_master i WHERE i.type = 'index' AND i.name NOT LIKE 'sqlite\\_%' ESCAPE '\\')",
                    _ => null,
                };
                if (sql != null) { r.Add(new Tok(T.Raw, sql)); i += 2; continue; }
            }
            if (t.K == T.Var && t.S.StartsWith("@@"))
            {
                // @@SPID is 51 in every session, @@TRANCOUNT is only 0 or 1, and globals SQL
                // Server defines but this list lacks, such as @@ROWCOUNT or @@ERROR, raise error
                // 137.
                string v = t.S.ToUpperInvariant() switch
                {
                    "@@IDENTITY" => s?.Identity?.ToString() ?? "NULL",
                    "@@TRANCOUNT" => e.InTransaction ? "1" : "0",
                    "@@VERSION" => "'Microsoft SQL Server 2019 (stand-in)'",
                    "@@SPID" => "51",
                    _ => null,
                };
                if (v == null) throw new SqlErr(137, $"Must declare the scalar variable \"{t.S}\".");
                r.Add(new Tok(T.Raw, v));
                continue;
            }
            if (t.Is("SCOPE_IDENTITY") && n1?.K == T.LP && n2?.K == T.RP) { r.Add(new Tok(T.Raw, s?.Identity?.ToString() ?? "NULL")); i += 2; continue; }
            if (t.Is("ISNULL") && n1?.K == T.LP) { r.Add(new Tok(T.Word, "IFNULL")); continue; }
            // LENGTH counts trailing blanks, unlike SQL Server's LEN: LEN('ab  ') is 2 there and 4
            // here.
            if (t.Is("LEN") && n1?.K == T.LP) { r.Add(new Tok(T.Word, "LENGTH")); continue; }
            if (t.Is("WITH") && n1?.K == T.LP && n2 != null && n2.Is("NOLOCK")) { i = Close(ts, i + 1); continue; }
            if (t.Is("CAST") && n1?.K == T.LP)
            {
                int close = Close(ts, i + 1), d = 0, at = -1;
                for (int j = i + 2; j < close; j++)
                {
                    if (ts[j].K == T.LP) d++;
                    if (ts[j].K == T.RP) d--;
                    if (d == 0 && ts[j].Is("AS")) at = j;
                }
                if (at < 0) throw Syntax(t);
                var inner = Common(ts.GetRange(i + 2, at - i - 2), e, s);
                var type = ColType.FromDecl(string.Concat(ts.GetRange(at + 1, close - at - 1).Select(x => x.S)));
                if (type == null) throw new SqlErr(243, $"Type {ts[at + 1].S} is not a defined system type.");
                // decimal, money and float become SQLite REAL, so no scale is applied: CAST(1.239
                // AS decimal(10,2)) gives 1.239 here and 1.24 in SQL Server; lengths are dropped
                // too, so CAST('abcdef' AS varchar(3)) keeps all six characters.
                var (pre, post) = type.Kind switch
                {
                    Kind.DateTime or Kind.DateTime2 or Kind.Date or Kind.DateTimeOffset => ("tsql_datetime (", ")"),
                    Kind.Time => ("tsql_time (", ")"),
                    Kind.Bit => ("tsql_bit (", ")"),
                    Kind.Real => ("tsql_real ( CAST (", "AS REAL ) )"),
                    Kind.Float or Kind.Decimal or Kind.Money => ("CAST (", "AS REAL )"),
                    Kind.TinyInt or Kind.SmallInt or Kind.Int or Kind.BigInt => ("CAST (", "AS INTEGER )"),
                    Kind.Guid => ("tsql_guid (", ")"),
                    Kind.VarBinary or Kind.Binary => ("CAST (", "AS BLOB )"),
                    _ => ("CAST (", "AS TEXT )"),
                };
                r.Add(new Tok(T.Raw, pre));
                r.AddRange(inner);
                r.Add(new Tok(T.RP, post) { Hint = type.Kind });
                i = close;
                continue;
            }
            r.Add(t);
        }
        if (e == null) return r;
        var tables = TablesIn(r);
        for (int i = 0; i < r.Count; i++)
        {
            var t = r[i];
            if (t.K != T.Str && t.K != T.Num) continue;
            Tok other = null;
            if (i >= 2 && IsCompare(r[i - 1])) other = r[i - 2];
            else if (i + 2 < r.Count && IsCompare(r[i + 1])) other = r[i + 2];
            else if (i >= 2 && r[i - 1].Is("BETWEEN")) other = r[i - 2];
            else if (i >= 4 && r[i - 1].Is("AND") && r[i - 3].Is("BETWEEN")) other = r[i - 4];
            if (other == null) continue;
            Kind? k = other.K == T.RP ? other.Hint : other.IsName ? e.KindOf(tables, other.S) : null;
            switch (k)
            {
                case Kind.DateTime or Kind.DateTime2 or Kind.Date or Kind.DateTimeOffset when t.K == T.Str && Conv.TryDate(t.S, out var d):
                    r[i] = new Tok(T.Str, Conv.DateText(d)); break;
                case Kind.Time when t.K == T.Str && Conv.TryTime(t.S, out var ts2):
                    r[i] = new Tok(T.Str, Conv.TimeText(ts2)); break;
                case Kind.Bit when t.K == T.Str && bool.TryParse(t.S.Trim(), out bool b):
                    r[i] = new Tok(T.Num, b ? "1" : "0"); break;
                case Kind.Real when Conv.TryDouble(t.S, out double f):
                    r[i] = new Tok(T.Num, ((double)(float)f).ToString("R", CultureInfo.InvariantCulture)); break;
            }
        }
        return r;
    }

    // SELECT [DISTINCT] TOP (n) ... → SELECT [DISTINCT] ... LIMIT n
    public static string Select(List<Tok> ts)
    {
        int i = 1;
        if (i < ts.Count && (ts[i].Is("DISTINCT") || ts[i].Is("ALL"))) i++;
        if (i + 1 < ts.Count && ts[i].Is("TOP"))
        {
            List<Tok> n;
            int end;
            if (ts[i + 1].K == T.LP) { end = Close(ts, i + 1); n = ts.GetRange(i + 2, end - i - 2); }
            else { end = i + 1; n = new() { ts[i + 1] }; }
            if (end + 1 < ts.Count && ts[end + 1].Is("PERCENT")) throw new SqlErr(50000, "SELECT TOP ... PERCENT is not supported by the stand-in.");
            return Join(ts.Take(i).Concat(ts.Skip(end + 1))) + " LIMIT ( " + Join(n) + " )";
        }
        return Join(ts);
    }

    // INSERT / UPDATE / DELETE in SQLite's form; table = the target.
    public static string Dml(List<Tok> ts, out string table)
    {
        if (ts[0].Is("INSERT"))
        {
            int i = ts.Count > 1 && ts[1].Is("INTO") ? 2 : 1;
            table = Name(ts, ref i);
            return "INSERT INTO [" + table + "] " + Join(ts.Skip(i));
        }
        if (ts[0].Is("DELETE"))
        {
            int i = 1;
            List<Tok> top = null;
            bool percent = false;
            if (ts[i].Is("TOP"))
            {
                if (ts[i + 1].K == T.LP) { int c = Close(ts, i + 1); top = ts.GetRange(i + 2, c - i - 2); i = c + 1; }
                else { top = new() { ts[i + 1] }; i += 2; }
                if (ts[i].Is("PERCENT")) { percent = true; i++; }
            }
            if (ts[i].Is("FROM")) i++;
            table = Name(ts, ref i);
            string rest = Join(ts.Skip(i));
            if (top == null) return $"DELETE FROM [{table}] {rest}";
            string limit = percent ? $"(SELECT (COUNT(*) * ({Join(top)}) + 99) / 100 FROM [{table}] {rest})" : $"({Join(top)})";
            return $"DELETE FROM [{table}] WHERE rowid IN (SELECT rowid FROM [{table}] {rest} LIMIT {limit})";
        }
        // UPDATE target SET a = x, T.b = y [FROM A [alias] INNER JOIN B [alias] ON c] [WHERE w]
        int set = Find(ts, 1, "SET");
        if (set < 0) throw Syntax(ts[^1]);
        int p = 1;
        string target = Name(ts, ref p);
        int from = Find(ts, set, "FROM"), where = Find(ts, from < 0 ? set : from, "WHERE");
        int end = from >= 0 ? from : where >= 0 ? where : ts.Count;
        var assigns = SplitTop(ts, set + 1, end).Select(a =>
            a.Count > 3 && a[0].IsName && a[1].K == T.Dot && a[2].IsName ? a.Skip(2).ToList() : a).ToList();
        string setText = string.Join(" , ", assigns.Select(Join));
        string whereText = where >= 0 ? Join(ts.Skip(where + 1)) : null;
        table = target;
        if (from < 0) return $"UPDATE [{target}] SET {setText}" + (whereText != null ? " WHERE " + whereText : "");
        // the FROM items: table [AS] [alias] [ON cond], joined by [INNER] JOIN or commas
        var items = new List<(string Table, string Alias, List<Tok> On)>();
        int i2 = from + 1, stop = where >= 0 ? where : ts.Count;
        while (i2 < stop)
        {
            string tn = Name(ts, ref i2);
            string alias = null;
            if (i2 < stop && ts[i2].Is("AS")) i2++;
            if (i2 < stop && ts[i2].IsName && !new[] { "INNER", "JOIN", "ON", "LEFT", "CROSS" }.Any(ts[i2].Is)) alias = ts[i2++].S;
            List<Tok> on = null;
            if (i2 < stop && ts[i2].Is("ON"))
            {
                on = new();
                int d = 0;
                for (i2++; i2 < stop; i2++)
                {
                    if (ts[i2].K == T.LP) d++;
                    if (ts[i2].K == T.RP) d--;
                    if (d == 0 && (ts[i2].Is("INNER") || ts[i2].Is("JOIN") || ts[i2].K == T.Comma)) break;
                    on.Add(ts[i2]);
                }
            }
            items.Add((tn, alias, on));
            while (i2 < stop && (ts[i2].Is("INNER") || ts[i2].Is("JOIN") || ts[i2].K == T.Comma)) i2++;
        }
        int ti = items.FindIndex(x => target.Equals(x.Alias, StringComparison.OrdinalIgnoreCase));
        if (ti < 0) ti = items.FindIndex(x => x.Alias == null && target.Equals(x.Table, StringComparison.OrdinalIgnoreCase));
        if (ti < 0) return $"UPDATE [{target}] SET {setText} FROM {Join(ts.Skip(from + 1))}";
        var tgt = items[ti];
        items.RemoveAt(ti);
        var conds = new List<string>();
        if (tgt.On != null) conds.Add("( " + Join(tgt.On) + " )");
        if (items.Count > 0 && items[0].On != null) { conds.Add("( " + Join(items[0].On) + " )"); items[0] = (items[0].Table, items[0].Alias, null); }
        if (whereText != null) conds.Add("( " + whereText + " )");
        table = tgt.Table;
        var sb = new StringBuilder($"UPDATE [{tgt.Table}]" + (tgt.Alias != null ? $" AS [{tgt.Alias}]" : "") + " SET " + setText);
        for (int k = 0; k < items.Count; k++)
        {
            sb.Append(k == 0 ? " FROM " : " JOIN ").Append('[').Append(items[k].Table).Append(']');
            if (items[k].Alias != null) sb.Append(" AS [").Append(items[k].Alias).Append(']');
            if (k > 0 && items[k].On != null) sb.Append(" ON ").Append(Join(items[k].On));
        }
        if (conds.Count > 0) sb.Append(" WHERE ").Append(string.Join(" AND ", conds));
        return sb.ToString();
    }

    // CREATE TABLE name (column definitions, table constraints) in SQLite's form.
    public static string CreateTable(List<Tok> ts, out string name)
    {
        int i = 2;
        name = Name(ts, ref i);
        if (i >= ts.Count || ts[i].K != T.LP) throw Syntax(i < ts.Count ? ts[i] : ts[^1]);
        int close = Close(ts, i);
        var defs = new List<string>();
        var keys = new List<List<Tok>>();
        string identity = null;
        foreach (var el0 in SplitTop(ts, i + 1, close))
        {
            var el = el0[0].Is("CONSTRAINT") ? el0.Skip(2).ToList() : el0;
            if (el[0].Is("PRIMARY") || el[0].Is("UNIQUE")) { keys.Add(el); continue; }
            // FOREIGN KEY, CHECK and inline INDEX definitions are dropped, so none of them is
            // created or enforced as in SQL Server.
            if (el[0].Is("FOREIGN") || el[0].Is("CHECK") || el[0].Is("INDEX")) continue;
            defs.Add(ColDef(el, out bool ident));
            if (ident) identity = el[0].S;
        }
        foreach (var k in keys)
        {
            int lp = k.FindIndex(t => t.K == T.LP);
            var cols = SplitTop(k, lp + 1, Close(k, lp)).Select(c => "[" + c[0].S + "]").ToList();
            if (k[0].Is("PRIMARY") && identity != null && cols.Count == 1 && cols[0].Equals("[" + identity + "]", StringComparison.OrdinalIgnoreCase)) continue;
            defs.Add((k[0].Is("PRIMARY") ? "PRIMARY KEY (" : "UNIQUE (") + string.Join(", ", cols) + ")");
        }
        return $"CREATE TABLE [{name}] ({string.Join(", ", defs)})";
    }

    // A column definition: the SQL Server type is kept as the declared type; IDENTITY becomes the rowid.
    public static string ColDef(List<Tok> el, out bool identity)
    {
        identity = false;
        string col = el[0].S;
        int i = 1;
        string typeText = "";
        if (i < el.Count && el[i].IsName && !el[i].Is("IDENTITY"))
        {
            typeText = el[i++].S;
            if (typeText.Equals("double", StringComparison.OrdinalIgnoreCase) && i < el.Count && el[i].Is("PRECISION")) { typeText = "float"; i++; }
            if (i < el.Count && el[i].K == T.LP)
            {
                int c = Close(el, i);
                typeText += "(" + string.Concat(el.GetRange(i + 1, c - i - 1).Select(t => t.S)).ToLowerInvariant() + ")";
                i = c + 1;
            }
        }
        var type = ColType.FromDecl(typeText);
        bool pk = false, notNull = false, unique = false;
        string def = null;
        while (i < el.Count)
        {
            var t = el[i];
            // The seed and increment are ignored: AUTOINCREMENT numbers from 1 by 1, so
            // IDENTITY(100,10) gives the first row 1 here and 100 in SQL Server.
            if (t.Is("IDENTITY")) { identity = true; i++; if (i < el.Count && el[i].K == T.LP) i = Close(el, i) + 1; }
            else if (t.Is("PRIMARY")) { pk = true; i += 2; }
            else if (t.Is("NOT") && i + 1 < el.Count && el[i + 1].Is("NULL")) { notNull = true; i += 2; }
            else if (t.Is("CONSTRAINT") || t.Is("COLLATE")) i += 2;
            else if (t.Is("UNIQUE")) { unique = true; i++; }
            else if (t.Is("DEFAULT"))
            {
                i++;
                int st = i;
                if (el[i].K == T.LP) i = Close(el, i) + 1;
                else if (el[i].K == T.Op && i + 1 < el.Count) i += 2;
                else i++;
                def = Join(el.GetRange(st, i - st));
            }
            else if ((t.Is("CHECK") || t.Is("REFERENCES")) && i + 1 < el.Count)
            {
                i++;
                while (i < el.Count && el[i].K != T.LP) i++;
                if (i < el.Count) i = Close(el, i) + 1;
            }
            else i++;
        }
        // As the rowid, an IDENTITY column accepts explicit values in an INSERT, which SQL Server
        // rejects with error 544 unless IDENTITY_INSERT is ON.
        if (identity) return $"[{col}] INTEGER PRIMARY KEY AUTOINCREMENT";
        // Text and uniqueidentifier columns always get the case-insensitive TSQL collation, since
        // a COLLATE clause is skipped, so a column declared Latin1_General_CS_AS still matches 'A'
        // with 'a'; sp_tablecollations likewise reports every text column as
        // SQL_Latin1_General_CP1_CI_AS.
        return $"[{col}] \"{typeText}\"" + (pk ? " PRIMARY KEY" : "") + (notNull ? " NOT NULL" : "") + (unique ? " UNIQUE" : "")
             + (def != null ? $" DEFAULT ({def})" : "") + (type != null && (type.IsText || type.Kind == Kind.Guid) ? " COLLATE TSQL" : "");
    }
}
