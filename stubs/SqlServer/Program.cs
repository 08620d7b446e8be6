// Stand-in for Microsoft SQL Server (MiteRio), which has no Debian package.
// A TDS listener on 127.0.0.1 that Mono's System.Data.SqlClient logs into; it translates the T-SQL it receives
// into PostgreSQL and runs it on a PostgreSQL server on loopback (see start.sh / stop.sh).
//
//   SqlServer [--port N]                          serve TDS on 127.0.0.1:N (default: $MITERIO_SQL_PORT or 1433)
//   SqlServer --run-script FILE --database DB [--create]
//                                                 run a T-SQL script (batches separated by lines holding only GO)
//   SqlServer --translate [--database DB]         print the PostgreSQL for the T-SQL read from standard input
// PostgreSQL: --pg-host/--pg-port/--pg-user or $MITERIO_PG_HOST (127.0.0.1), $MITERIO_PG_PORT (54329), $MITERIO_PG_USER (postgres).
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

namespace MiteRio.SqlServerStandIn;

public static class Program
{
    public static int Main(string[] args)
    {
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        int port = int.TryParse(Environment.GetEnvironmentVariable("MITERIO_SQL_PORT"), out var ep) ? ep : 1433;
        string script = null, database = null;
        bool create = false, translate = false;
        for (int i = 0; i < args.Length; i++)
        {
            string a = args[i];
            string Next() => i + 1 < args.Length ? args[++i] : throw new ArgumentException("missing value after " + a);
            switch (a)
            {
                case "--port": port = int.Parse(Next()); break;
                case "--pg-host": PgConfig.Host = Next(); break;
                case "--pg-port": PgConfig.Port = int.Parse(Next()); break;
                case "--pg-user": PgConfig.User = Next(); break;
                case "--run-script": script = Next(); break;
                case "--database": database = Next(); break;
                case "--create": create = true; break;
                case "--translate": translate = true; break;
                default:
                    Console.Error.WriteLine("usage: SqlServer [--port N] | --run-script FILE --database DB [--create] | --translate [--database DB]");
                    return 2;
            }
        }
        if (translate) return Translate(database);
        if (script != null) return RunScript(script, database ?? "master", create);
        return Serve(port);
    }

    static int Serve(int port)
    {
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"sqlserver-standin: listening on 127.0.0.1:{port}, PostgreSQL at {PgConfig.Host}:{PgConfig.Port}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            var t = new Thread(() => new TdsSession(client).Run()) { IsBackground = true, Name = "tds-session" };
            t.Start();
        }
    }

    /// <summary>Batches of a script: the text between lines that hold only GO.</summary>
    public static List<string> ScriptBatches(string text)
    {
        var batches = new List<string>();
        var sb = new StringBuilder();
        foreach (var line in text.Replace("\r\n", "\n").Split('\n'))
        {
            // Only a bare GO, optionally followed by a -- comment, ends a batch here; unlike
            // sqlcmd, a repeat count such as GO 5 is not recognized, so that line stays inside the
            // batch text instead of running the batch again.
            if (Regex.IsMatch(line, @"^[\s\u3000]*GO[\s\u3000]*(--.*)?$", RegexOptions.IgnoreCase))
            {
                batches.Add(sb.ToString());
                sb.Clear();
            }
            else sb.Append(line).Append('\n');
        }
        batches.Add(sb.ToString());
        return batches.Where(b => b.Trim().Length > 0).ToList();
    }

    sealed class ScriptSink : IResultSink
    {
        public int Errors;
        public string Batch;
        public void ResultSet(List<ResultColumn> cols, List<object[]> rows)
        {
            Console.WriteLine(string.Join("\t", cols.Select(c => c.Name)));
            foreach (var r in rows) Console.WriteLine(string.Join("\t", r.Select(v => v == null ? "NULL" : RowEncoder.ToText(v))));
        }
        public void StatementDone(ushort curCmd, long count) { }
        public void Error(SqlError e)
        {
            Errors++;
            string head = Batch.Trim();
            if (head.Length > 300) head = head.Substring(0, 300) + " ...";
            Console.Error.WriteLine($"Msg {e.Number}, Level {e.Severity}: {e.Message}\n  in: {head}");
        }
        public void TransactionBegan() { }
        public void TransactionEnded(bool committed) { }
        public void DatabaseChanged(string newDb, string oldDb) { }
    }

    static int RunScript(string file, string database, bool create)
    {
        if (create && !PgSession.DatabaseExists(database)) PgSession.CreateDatabase(database);
        using var pg = new PgSession();
        pg.Open(database);
        var sink = new ScriptSink();
        foreach (var batch in ScriptBatches(File.ReadAllText(file)))
        {
            sink.Batch = batch;
            pg.ExecuteBatch(batch, null, sink);
        }
        if (sink.Errors > 0) Console.Error.WriteLine($"{file}: {sink.Errors} error(s)");
        return sink.Errors > 0 ? 1 : 0;
    }

    static int Translate(string database)
    {
        ISchema schema = new EmptySchema();
        PgSession pg = null;
        if (database != null)
        {
            pg = new PgSession();
            pg.Open(database);
            schema = pg.Schema;
        }
        string sql = Console.In.ReadToEnd();
        int rc = 0;
        try
        {
            foreach (var st in new Translator(schema).TranslateBatch(sql))
                Console.WriteLine(st.Kind == StmtKind.Sql ? st.Sql + ";" : "-- " + st.Kind + " " + st.Arg);
        }
        catch (SqlError e) { Console.Error.WriteLine($"Msg {e.Number}: {e.Message}"); rc = 1; }
        pg?.Dispose();
        return rc;
    }

    sealed class EmptySchema : ISchema
    {
        public bool HasTable(string table) => false;
        public char ColumnKind(string table, string column) => '\0';
        public IReadOnlyList<string> Columns(string table) => null;
        public string Spelling(string lowerName) => null;
    }
}
