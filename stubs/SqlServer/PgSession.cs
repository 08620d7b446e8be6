// Stand-in for Microsoft SQL Server (MiteRio): runs translated statements on PostgreSQL.
// One PostgreSQL connection per client connection; SQL Server's transaction semantics on top (nested BEGIN TRAN
// counts, a failed statement inside a transaction is undone alone through a savepoint); PostgreSQL errors are
// reported with SQL Server's error numbers (duplicate key 2627/2601, lock timeout 1222, deadlock 1205, ...).
using System.Collections.Concurrent;
using System.Globalization;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using Npgsql;

namespace MiteRio.SqlServerStandIn;

/// <summary>Where the PostgreSQL server is (options and environment).</summary>
public static class PgConfig
{
    public static string Host = Environment.GetEnvironmentVariable("MITERIO_PG_HOST") ?? "127.0.0.1";
    public static int Port = int.TryParse(Environment.GetEnvironmentVariable("MITERIO_PG_PORT"), out var p) ? p : 54329;
    public static string User = Environment.GetEnvironmentVariable("MITERIO_PG_USER") ?? "postgres";
    /// <summary>Lock wait before error 1222 when the client set no LOCK_TIMEOUT. SQL Server waits without end, but then
    /// SqlClient's command timeout (30 s) ends the wait, and Mono's SqlClient breaks the connection on a timeout: so the
    /// stand-in gives up first. 0 = wait without end. $MITERIO_SQL_LOCK_TIMEOUT_MS (20000).</summary>
    public static int DefaultLockTimeoutMs = int.TryParse(Environment.GetEnvironmentVariable("MITERIO_SQL_LOCK_TIMEOUT_MS"), out var lt) ? lt : 20000;

    /// <summary>PostgreSQL database of a SQL Server database name (master = postgres).</summary>
    public static string DbName(string sqlServerDb)
    {
        string d = Translator.AsciiLower((sqlServerDb ?? "").Trim());
        return d == "" || d == "master" ? "postgres" : d;
    }

    public static string ConnString(string pgDb)
    {
        var b = new NpgsqlConnectionStringBuilder
        {
            Host = Host, Port = Port, Username = User, Database = pgDb,
            SearchPath = "public,mssql,pg_catalog", CommandTimeout = 0, IncludeErrorDetail = true,
            Options = "-c lock_timeout=" + DefaultLockTimeoutMs,
            Timezone = LocalZone(), Enlist = false, MaxAutoPrepare = 0, ApplicationName = "sqlserver-standin"
        };
        return b.ConnectionString;
    }

    static string LocalZone()
    {
        var id = TimeZoneInfo.Local.Id;
        return string.IsNullOrEmpty(id) || id == "Local" ? "UTC" : id;
    }
}

/// <summary>Table and column facts of one database, for the translator and for result column names.</summary>
public sealed class SchemaCache : ISchema
{
    readonly Dictionary<string, Dictionary<string, char>> _cols = new();
    readonly Dictionary<string, List<string>> _order = new();
    readonly Dictionary<string, string> _spell = new();
    readonly Dictionary<(uint, int), WireType> _special = new();   // (table oid, column number) of bit / tinyint columns
    public bool HasSpecial => _special.Count > 0;
    public bool Special(uint tableOid, int attnum, out WireType t) => _special.TryGetValue((tableOid, attnum), out t);

    public static SchemaCache Load(NpgsqlConnection conn)
    {
        var sc = new SchemaCache();
        using (var cmd = new NpgsqlCommand(@"SELECT c.relname::text, a.attname::text, t.typcategory::text, coalesce(n.name, ''), t.typname::text, c.oid::int8, a.attnum::int
            FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace s ON s.oid = c.relnamespace
            JOIN pg_type t ON t.oid = a.atttypid LEFT JOIN mssql.names n ON n.tbl = c.relname::text AND n.col = a.attname::text
            WHERE s.nspname = 'public' AND c.relkind IN ('r', 'p', 'v') AND a.attnum > 0 AND NOT a.attisdropped
            ORDER BY c.relname, a.attnum", conn))
        using (var rd = cmd.ExecuteReader())
        {
            while (rd.Read())
            {
                string tbl = rd.GetString(0), col = rd.GetString(1), cat = rd.GetString(2), name = rd.GetString(3), typ = rd.GetString(4);
                var key = ((uint)rd.GetInt64(5), rd.GetInt32(6));
                if (typ == "bit") sc._special[key] = WireType.Bit;
                if (typ == "tinyint") sc._special[key] = WireType.TinyInt;
                if (!sc._cols.TryGetValue(tbl, out var d)) { d = new Dictionary<string, char>(); sc._cols[tbl] = d; sc._order[tbl] = new List<string>(); }
                d[col] = cat switch { "N" => 'n', "S" => 's', "D" => 'd', "B" => 'n', "U" => 'b', _ => 'o' };
                sc._order[tbl].Add(col);
                if (name != "") sc._spell.TryAdd(col, name);
            }
        }
        using (var cmd = new NpgsqlCommand("SELECT tbl, name FROM mssql.names WHERE col = ''", conn))
        using (var rd = cmd.ExecuteReader())
            while (rd.Read()) sc._spell[rd.GetString(0)] = rd.GetString(1);
        return sc;
    }

    public bool HasTable(string table) => _cols.ContainsKey(table);
    public char ColumnKind(string table, string column)
    {
        if (table != null) return _cols.TryGetValue(table, out var d) && d.TryGetValue(column, out var k) ? k : '\0';
        // no table known (a derived table's alias): the kind the column has in every table that holds it
        char kind = '\0';
        foreach (var cols in _cols.Values)
        {
            if (!cols.TryGetValue(column, out var k2)) continue;
            if (kind == '\0') kind = k2;
            else if (kind != k2) return '\0';
        }
        return kind;
    }
    public IReadOnlyList<string> Columns(string table) => _order.TryGetValue(table, out var l) ? l : null;
    public string Spelling(string lowerName) => _spell.TryGetValue(lowerName, out var s) ? s : null;
}

/// <summary>Receives what a batch produces, in order.</summary>
public interface IResultSink
{
    void ResultSet(List<ResultColumn> cols, List<object[]> rows);
    void StatementDone(ushort curCmd, long count);   // count < 0: no count
    void Error(SqlError e);
    void TransactionBegan();
    void TransactionEnded(bool committed);
    void DatabaseChanged(string newDb, string oldDb);
}

public sealed class PgSession : IDisposable
{
    static readonly ConcurrentDictionary<string, SchemaCache> Schemas = new();
    static readonly ConcurrentDictionary<string, bool> CompatDone = new();
    static readonly string CompatSql = ReadCompat();
    static readonly string CompatHash = Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(CompatSql))).Substring(0, 16);

    NpgsqlConnection _conn;
    NpgsqlCommand _running;
    readonly object _runLock = new();
    public string Database { get; private set; }       // as the client named it
    public int TranCount { get; private set; }
    public bool NoCount;
    public Func<bool> Cancelled = () => false;
    readonly HashSet<string> _savepoints = new(StringComparer.OrdinalIgnoreCase);

    static string ReadCompat()
    {
        using var s = Assembly.GetExecutingAssembly().GetManifestResourceStream("compat.sql");
        using var r = new StreamReader(s);
        return r.ReadToEnd();
    }

    public static bool DatabaseExists(string sqlServerDb)
    {
        using var c = new NpgsqlConnection(PgConfig.ConnString("postgres"));
        c.Open();
        using var cmd = new NpgsqlCommand("SELECT 1 FROM pg_database WHERE datname = @n", c);
        cmd.Parameters.AddWithValue("n", PgConfig.DbName(sqlServerDb));
        return cmd.ExecuteScalar() != null;
    }

    public static void CreateDatabase(string sqlServerDb)
    {
        using var c = new NpgsqlConnection(PgConfig.ConnString("postgres"));
        c.Open();
        using var cmd = new NpgsqlCommand("CREATE DATABASE \"" + PgConfig.DbName(sqlServerDb).Replace("\"", "\"\"") + "\" TEMPLATE template0 ENCODING 'UTF8'", c);
        cmd.ExecuteNonQuery();
    }

    public static void DropDatabase(string sqlServerDb)
    {
        using var c = new NpgsqlConnection(PgConfig.ConnString("postgres"));
        c.Open();
        using var cmd = new NpgsqlCommand("DROP DATABASE \"" + PgConfig.DbName(sqlServerDb).Replace("\"", "\"\"") + "\" WITH (FORCE)", c);
        cmd.ExecuteNonQuery();
        Schemas.TryRemove(PgConfig.DbName(sqlServerDb), out _);
        CompatDone.TryRemove(PgConfig.DbName(sqlServerDb), out _);
    }

    /// <summary>Connects to the database; SqlError 4060 when it does not exist.</summary>
    public void Open(string sqlServerDb)
    {
        string pgDb = PgConfig.DbName(sqlServerDb);
        var conn = new NpgsqlConnection(PgConfig.ConnString(pgDb));
        try { conn.Open(); }
        catch (PostgresException e) when (e.SqlState == "3D000")
        {
            conn.Dispose();
            throw new SqlError(4060, 11, $"Cannot open database \"{sqlServerDb}\" requested by the login. The login failed.");
        }
        EnsureCompat(conn, pgDb);
        _conn?.Dispose();
        _conn = conn;
        Database = string.IsNullOrEmpty(sqlServerDb) ? "master" : sqlServerDb;
        TranCount = 0;
        _savepoints.Clear();
    }

    static void EnsureCompat(NpgsqlConnection conn, string pgDb)
    {
        if (CompatDone.ContainsKey(pgDb)) return;
        const string check = "SELECT d.description FROM pg_namespace n JOIN pg_description d ON d.objoid = n.oid AND d.classoid = 'pg_namespace'::regclass WHERE n.nspname = 'mssql'";
        using (var tx = conn.BeginTransaction())
        {
            using (var l = new NpgsqlCommand("SELECT pg_advisory_xact_lock(1433001)", conn, tx)) l.ExecuteNonQuery();
            string have;
            using (var c = new NpgsqlCommand(check, conn, tx)) have = c.ExecuteScalar() as string;
            if (have != CompatHash)
            {
                using (var c = new NpgsqlCommand(CompatSql, conn, tx)) c.ExecuteNonQuery();
                using (var c = new NpgsqlCommand($"COMMENT ON SCHEMA mssql IS '{CompatHash}'", conn, tx)) c.ExecuteNonQuery();
            }
            tx.Commit();
        }
        CompatDone[pgDb] = true;
    }

    public ISchema Schema
    {
        get
        {
            string db = _conn.Database;
            return Schemas.GetOrAdd(db, _ => SchemaCache.Load(_conn));
        }
    }

    void InvalidateSchema() => Schemas.TryRemove(_conn.Database, out _);

    /// <summary>Cancels the statement running now (attention from the client).</summary>
    public void Cancel()
    {
        lock (_runLock)
        {
            try { _running?.Cancel(); } catch { }
        }
    }

    void Plain(string sql)
    {
        using var cmd = new NpgsqlCommand(sql, _conn);
        cmd.ExecuteNonQuery();
    }

    /// <summary>Resets what a pooled client connection expects fresh (reset-connection flag).</summary>
    public void Reset(bool keepTransaction)
    {
        if (!keepTransaction && TranCount > 0) { try { Plain("ROLLBACK"); } catch { } TranCount = 0; _savepoints.Clear(); }
        NoCount = false;
        try { Plain("SET lock_timeout = " + PgConfig.DefaultLockTimeoutMs); } catch { }
    }

    // ------------------------------------------------------------------ transactions

    public void Begin(IResultSink sink)
    {
        if (TranCount == 0) { Plain("BEGIN"); sink.TransactionBegan(); }
        TranCount++;
    }

    public void Commit(IResultSink sink)
    {
        if (TranCount == 0) throw new SqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        TranCount--;
        if (TranCount == 0)
        {
            _savepoints.Clear();
            try { Plain("COMMIT"); }
            catch (PostgresException e) { sink.TransactionEnded(false); throw MapError(e); }
            sink.TransactionEnded(true);
        }
    }

    public void Rollback(IResultSink sink, string savepoint = null)
    {
        if (TranCount == 0) throw new SqlError(3903, 16, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        // Any name that is not a savepoint saved in this session falls through and rolls back the
        // whole transaction. SQL Server does that only for the transaction's own name and raises
        // error 6401 for a name that matches neither.
        if (savepoint != null && _savepoints.Contains(savepoint))
        {
            Plain("ROLLBACK TO SAVEPOINT " + Ident(savepoint));
            return;
        }
        TranCount = 0;
        _savepoints.Clear();
        Plain("ROLLBACK");
        sink.TransactionEnded(false);
    }

    public void Save(string name)
    {
        if (TranCount == 0) throw new SqlError(628, 16, "Cannot issue SAVE TRANSACTION when there is no active transaction.");
        Plain("SAVEPOINT " + Ident(name));
        _savepoints.Add(name);
    }

    static string Ident(string name) => "\"sp_" + Translator.AsciiLower(name).Replace("\"", "") + "\"";

    // ------------------------------------------------------------------ batches

    /// <summary>Translates and runs a batch; stops at the first error (reported to the sink).</summary>
    public void ExecuteBatch(string tsql, IDictionary<string, Node> args, IResultSink sink)
    {
        List<List<Node>> stmts;
        try { stmts = Translator.SplitBatch(tsql, args); }
        catch (SqlError e) { sink.Error(e); return; }
        foreach (var tokens in stmts)
        {
            if (Cancelled()) return;
            try
            {
                // translated one by one, so that a table created earlier in the batch is known
                var st = new Translator(Schema).Translate(tokens);
                Run(st, sink);
                if (st.Kind != StmtKind.Sql) sink.StatementDone(0, -1);
            }
            catch (SqlError e) { sink.Error(e); return; }
            catch (PostgresException e) { sink.Error(MapError(e)); return; }
            catch (NpgsqlException e) when (e.InnerException is TimeoutException || e.InnerException is OperationCanceledException)
            {
                sink.Error(new SqlError(3617, 16, "Query was cancelled.")); return;
            }
        }
    }

    void Run(Stmt st, IResultSink sink)
    {
        switch (st.Kind)
        {
            case StmtKind.Ignore: return;
            case StmtKind.Begin: Begin(sink); return;
            case StmtKind.Commit: Commit(sink); return;
            case StmtKind.Rollback: Rollback(sink, st.Arg); return;
            case StmtKind.Save: Save(st.Arg); return;
            case StmtKind.NoCount: NoCount = st.Arg != "OFF"; return;
            case StmtKind.LockTimeout:
                // SQL Server's LOCK_TIMEOUT -1 (wait without end) becomes PostgreSQL's 0, which
                // also waits without end. SQL Server's 0 (do not wait) becomes 1 ms, because 0
                // would mean the opposite in PostgreSQL.
                Plain("SET lock_timeout = " + (st.IntArg < 0 ? 0 : Math.Max(1, st.IntArg)));
                return;
            case StmtKind.Use:
                {
                    if (TranCount > 0) throw new SqlError(226, 16, "USE statement not allowed within multi-statement transaction.");
                    string old = Database;
                    Open(st.Arg);
                    sink.DatabaseChanged(Database, old);
                    return;
                }
            case StmtKind.CreateDatabase:
                if (DatabaseExists(st.Arg)) throw new SqlError(1801, 16, $"Database '{st.Arg}' already exists. Choose a different database name.");
                CreateDatabase(st.Arg);
                return;
            case StmtKind.DropDatabase:
                if (!DatabaseExists(st.Arg)) throw new SqlError(3701, 11, $"Cannot drop the database '{st.Arg}', because it does not exist or you do not have permission.");
                DropDatabase(st.Arg);
                return;
        }
        bool inTx = TranCount > 0;
        if (inTx) Plain("SAVEPOINT __stmt");
        try
        {
            RunSql(st, sink);
            foreach (var a in st.After) Plain(a);
            if (inTx) Plain("RELEASE SAVEPOINT __stmt");
        }
        catch (PostgresException e)
        {
            if (inTx)
            {
                if (e.SqlState == "40P01")
                {
                    TranCount = 0; _savepoints.Clear();
                    try { Plain("ROLLBACK"); } catch { }
                    sink.TransactionEnded(false);
                }
                else
                {
                    try { Plain("ROLLBACK TO SAVEPOINT __stmt"); Plain("RELEASE SAVEPOINT __stmt"); } catch { }
                }
            }
            throw;
        }
        finally
        {
            if (st.Ddl) InvalidateSchema();
        }
    }

    void RunSql(Stmt st, IResultSink sink)
    {
        var schema = (SchemaCache)Schema;
        using var cmd = new NpgsqlCommand(st.Sql, _conn) { CommandTimeout = 0 };
        lock (_runLock) _running = cmd;
        try
        {
            using var rd = cmd.ExecuteReader();
            bool hadSet = false;
            do
            {
                if (rd.FieldCount > 0)
                {
                    var (cols, rows) = ReadResult(rd, st, schema);
                    sink.ResultSet(cols, rows);
                    sink.StatementDone(0xC1, NoCount ? -1 : rows.Count);
                    hadSet = true;
                }
            } while (rd.NextResult());
            rd.Close();
            if (!hadSet)
            {
                long n = rd.RecordsAffected;
                bool dml = st.CurCmd is 0xC3 or 0xC4 or 0xC5;
                sink.StatementDone(st.CurCmd, dml && !NoCount ? Math.Max(0, n) : -1);
            }
        }
        finally
        {
            lock (_runLock) _running = null;
        }
    }

    // ------------------------------------------------------------------ results

    (List<ResultColumn>, List<object[]>) ReadResult(NpgsqlDataReader rd, Stmt st, SchemaCache schema)
    {
        int n = rd.FieldCount;
        var types = new string[n];
        for (int i = 0; i < n; i++) types[i] = rd.GetDataTypeName(i);
        var rows = new List<object[]>();
        while (rd.Read())
        {
            var row = new object[n];
            for (int i = 0; i < n; i++) row[i] = ReadValue(rd, i, types[i]);
            rows.Add(row);
        }
        var cols = new List<ResultColumn>(n);
        System.Collections.ObjectModel.ReadOnlyCollection<Npgsql.Schema.NpgsqlDbColumn> meta = null;
        for (int i = 0; i < n; i++)
        {
            var c = ColumnType(types[i], rows, i);
            c.Name = ColumnName(rd.GetName(i), st, i, n, schema);
            // bit and tinyint columns are smallint domains: find them by their table column
            if (c.Type == WireType.SmallInt && schema.HasSpecial)
            {
                meta ??= rd.GetColumnSchema();
                var m = meta[i];
                if (m.TableOID != 0 && m.ColumnAttributeNumber is short att && schema.Special(m.TableOID, att, out var wt)) c.Type = wt;
            }
            cols.Add(c);
        }
        return (cols, rows);
    }

    static string ColumnName(string pgName, Stmt st, int i, int n, ISchema schema)
    {
        if (st.Names != null && st.Names.Count == n)
        {
            string w = st.Names[i];
            if (w == "") return "";
            string l = Translator.AsciiLower(w);
            if (st.Aliases.Contains(l)) return w;
            return schema.Spelling(l) ?? w;
        }
        if (pgName == "?column?") return "";
        if (st.Aliases.Contains(pgName) && st.Hints.TryGetValue(pgName, out var a)) return a;
        return schema.Spelling(pgName) ?? (st.Hints.TryGetValue(pgName, out var h) ? h : pgName);
    }

    static object ReadValue(NpgsqlDataReader rd, int i, string type)
    {
        if (rd.IsDBNull(i)) return null;
        if (type.StartsWith("numeric"))
        {
            try { return rd.GetFieldValue<decimal>(i); }
            catch (OverflowException) { return (decimal)Math.Round(rd.GetFieldValue<double>(i), 10); }
            catch (InvalidCastException) { return (decimal)Math.Round(rd.GetFieldValue<double>(i), 10); }
        }
        object v;
        try { v = rd.GetValue(i); }
        catch (Exception) { return rd.GetFieldValue<string>(i); }
        // Unlike SQL Server, which has its own date and time types, a PostgreSQL date comes back
        // as a DateTime at midnight, and time and interval values come back as text. A UTC
        // timestamp is moved to local time, and arrays are joined into "{a,b}" text.
        return v switch
        {
            DateTime d when d.Kind == DateTimeKind.Utc => d.ToLocalTime(),
            DateTimeOffset dto => dto.LocalDateTime,
            DateOnly dOnly => dOnly.ToDateTime(TimeOnly.MinValue),
            TimeSpan ts => ts.ToString("c", CultureInfo.InvariantCulture),
            TimeOnly to => to.ToString("HH:mm:ss.FFFFFFF", CultureInfo.InvariantCulture),
            string or int or short or long or bool or double or float or decimal or byte[] or Guid or DateTime => v,
            byte b => (short)b,
            Array arr => "{" + string.Join(",", arr.Cast<object>()) + "}",
            _ => Convert.ToString(v, CultureInfo.InvariantCulture)
        };
    }

    static ResultColumn ColumnType(string type, List<object[]> rows, int i)
    {
        string bare = type;
        int par = type.IndexOf('(');
        string mods = null;
        if (par >= 0) { bare = type.Substring(0, par); mods = type.Substring(par + 1, type.IndexOf(')') - par - 1); }
        bare = bare.Trim();
        var c = new ResultColumn();
        switch (bare)
        {
            case "integer": c.Type = WireType.Int; break;
            case "smallint": c.Type = WireType.SmallInt; break;
            case "mssql.tinyint": case "tinyint": c.Type = WireType.TinyInt; break;
            case "mssql.bit": case "bit": case "boolean": c.Type = WireType.Bit; break;
            case "bigint":
                // A bigint column is reported as int when every value fits in 32 bits, so a count
                // of 5 arrives as int but 3000000000 arrives as bigint. SQL Server fixes a
                // column's type from the query, not from the rows it returns.
                c.Type = rows.All(r => r[i] == null || (long)r[i] >= int.MinValue && (long)r[i] <= int.MaxValue) ? WireType.Int : WireType.BigInt;
                break;
            case "double precision": c.Type = WireType.Float; break;
            case "real": c.Type = WireType.Real; break;
            case "numeric":
                {
                    c.Type = WireType.Decimal;
                    if (mods != null)
                    {
                        var ps = mods.Split(',');
                        c.Precision = (byte)Math.Min(38, int.Parse(ps[0]));
                        c.Scale = (byte)Math.Min(c.Precision, ps.Length > 1 ? int.Parse(ps[1]) : 0);
                    }
                    else
                    {
                        // A numeric with no declared size gets precision 38 and the largest scale
                        // found in the rows, capped so the integer digits still fit. For example,
                        // 12.5 and 1234.125 give scale 3 (intDigits 4, cap 34). SQL Server derives
                        // precision and scale from the expression instead.
                        int scale = 0, intDigits = 1;
                        foreach (var r in rows)
                        {
                            if (r[i] is not decimal d) continue;
                            scale = Math.Max(scale, (decimal.GetBits(d)[3] >> 16) & 0xFF);
                            var whole = Math.Abs(Math.Truncate(d));
                            intDigits = Math.Max(intDigits, whole == 0 ? 1 : whole.ToString(CultureInfo.InvariantCulture).Length);
                        }
                        c.Precision = 38;
                        c.Scale = (byte)Math.Min(scale, 38 - intDigits);
                    }
                    break;
                }
            case "timestamp without time zone": case "timestamp with time zone": case "date":
            case "timestamp": case "timestamptz":
                c.Type = WireType.DateTime; break;
            case "bytea":
                // The binary size is chosen from the rows: any value over 8000 bytes makes the
                // whole column varbinary(max). SQL Server takes this from the declared type.
                c.Type = rows.Any(r => r[i] is byte[] b && b.Length > 8000) ? WireType.VarBinaryMax : WireType.VarBinary;
                break;
            case "uuid": c.Type = WireType.Guid; break;
            default:
                {
                    // Text sizing also follows the rows: a declared length is clamped to 1..4000.
                    // A longer value raises the size to 4000, and one over 4000 characters makes
                    // the column nvarchar(max). SQL Server does not resize columns to fit the
                    // data.
                    c.Type = WireType.NVarChar;
                    if (mods != null && int.TryParse(mods, out var len)) c.MaxChars = Math.Clamp(len, 1, 4000);
                    foreach (var r in rows)
                        if (r[i] != null && RowEncoder.ToText(r[i]).Length > c.MaxChars)
                        {
                            if (RowEncoder.ToText(r[i]).Length > 4000) { c.Type = WireType.NVarCharMax; break; }
                            c.MaxChars = 4000;
                        }
                    break;
                }
        }
        return c;
    }

    // ------------------------------------------------------------------ errors

    public static SqlError MapError(PostgresException e)
    {
        string detail = e.MessageText;
        string obj = e.TableName ?? "";
        switch (e.SqlState)
        {
            case "23505":
                {
                    // Only a constraint whose name ends in _pkey or starts with pk gives 2627, and
                    // every other duplicate gives 2601. SQL Server also raises 2627, with a UNIQUE
                    // KEY message, for a UNIQUE constraint.
                    bool pk = (e.ConstraintName ?? "").EndsWith("_pkey") || (e.ConstraintName ?? "").StartsWith("pk", StringComparison.OrdinalIgnoreCase);
                    string key = e.Detail != null && e.Detail.Contains("=(") ? e.Detail.Substring(e.Detail.IndexOf("=(") + 1).Split(')')[0] + ")" : "";
                    return pk
                        ? new SqlError(2627, 14, $"Violation of PRIMARY KEY constraint '{e.ConstraintName}'. Cannot insert duplicate key in object 'dbo.{obj}'. The duplicate key value is {key}.")
                        : new SqlError(2601, 14, $"Cannot insert duplicate key row in object 'dbo.{obj}' with unique index '{e.ConstraintName}'. The duplicate key value is {key}.");
                }
            case "55P03": return new SqlError(1222, 16, "Lock request time out period exceeded.");
            case "40P01": return new SqlError(1205, 13, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.");
            case "57014": return new SqlError(3617, 16, "Query was cancelled.");
            case "42601": return new SqlError(102, 15, $"Incorrect syntax near '{Near(e)}'. ({detail})");
            case "42P01": return new SqlError(208, 16, $"Invalid object name '{Quoted(detail)}'.");
            case "42703": return new SqlError(207, 16, $"Invalid column name '{Quoted(detail)}'.");
            case "42702": return new SqlError(209, 16, $"Ambiguous column name '{Quoted(detail)}'.");
            case "42883":
                return detail.StartsWith("function")
                    ? new SqlError(195, 15, $"'{Quoted(detail)}' is not a recognized built-in function name. ({detail})")
                    : new SqlError(402, 16, $"The data types are incompatible in the operator. ({detail})");
            case "42804": return new SqlError(206, 16, $"Operand type clash. ({detail})");
            case "42803": return new SqlError(8120, 16, $"Column is invalid in the select list because it is not contained in either an aggregate function or the GROUP BY clause. ({detail})");
            case "22P02": case "22007": case "22008":
                return new SqlError(245, 16, $"Conversion failed when converting the value to the column's data type. ({detail})");
            case "22001": return new SqlError(8152, 16, "String or binary data would be truncated.");
            case "22003": return new SqlError(8115, 16, $"Arithmetic overflow error converting expression to data type. ({detail})");
            case "22012": return new SqlError(8134, 16, "Divide by zero error encountered.");
            case "23502": return new SqlError(515, 16, $"Cannot insert the value NULL into column '{e.ColumnName}', table '{obj}'; column does not allow nulls. INSERT fails.");
            case "23503": return new SqlError(547, 16, $"The statement conflicted with the FOREIGN KEY constraint \"{e.ConstraintName}\". ({detail})");
            case "23514": return new SqlError(547, 16, $"The statement conflicted with the CHECK constraint \"{e.ConstraintName}\".");
            case "42P07": return new SqlError(2714, 16, $"There is already an object named '{Quoted(detail)}' in the database.");
            case "42701": return new SqlError(2705, 16, $"Column names in each table must be unique. ({detail})");
            case "3D000": return new SqlError(911, 16, $"Database does not exist. ({detail})");
            case "25P02": return new SqlError(3930, 16, "The current transaction cannot be committed and cannot support operations that write to the log file. Roll back the transaction.");
            // A PostgreSQL error with no mapping comes out as number 50000, the number SQL Server
            // gives RAISERROR messages that have no number of their own. The PostgreSQL text and
            // SQLSTATE are kept in the message.
            default: return new SqlError(50000, 16, $"{detail} (PostgreSQL {e.SqlState})");
        }
    }

    static string Quoted(string msg)
    {
        int a = msg.IndexOf('"');
        int b = a >= 0 ? msg.IndexOf('"', a + 1) : -1;
        return a >= 0 && b > a ? msg.Substring(a + 1, b - a - 1) : msg;
    }

    static string Near(PostgresException e)
    {
        string sql = e.BatchCommand?.CommandText;
        if (e.Position > 0 && e.InternalQuery == null && sql != null && e.Position <= sql.Length)
        {
            var rest = sql.Substring(e.Position - 1);
            int sp = rest.IndexOfAny(new[] { ' ', ',', '(', ')' });
            return sp > 0 ? rest.Substring(0, sp) : rest;
        }
        return Quoted(e.MessageText);
    }

    public void Dispose()
    {
        try { if (TranCount > 0) Plain("ROLLBACK"); } catch { }
        _conn?.Dispose();
        _conn = null;
    }
}
