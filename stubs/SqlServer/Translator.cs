// Stand-in for Microsoft SQL Server (MiteRio): T-SQL to PostgreSQL.
// Token rewriting, not a full parser: it splits a batch into statements and rewrites what the MiteRio code sends
// (TOP, table hints, ISNULL, CONVERT/CAST, DATEADD..., UPDATE/DELETE with FROM..JOIN, INSERT without INTO,
// SELECT-list aliases, T-SQL DDL). Functions and operators with SQL Server's behaviour live in compat.sql.
using System.Text;

namespace MiteRio.SqlServerStandIn;

public enum StmtKind { Sql, Begin, Commit, Rollback, Save, Ignore, NoCount, LockTimeout, Use, CreateDatabase, DropDatabase }

/// <summary>One translated statement.</summary>
public sealed class Stmt
{
    public StmtKind Kind = StmtKind.Sql;
    public string Sql;                         // PostgreSQL text
    public string Arg;                         // database / savepoint name, ON/OFF
    public int IntArg;
    public List<string> Names;                 // written names of the result columns, null when unknown
    public Dictionary<string, string> Hints = new(); // lower-case name -> spelling found in the statement
    public HashSet<string> Aliases = new();          // lower-case names given with AS or as select-list aliases
    public ushort CurCmd;                      // DONE token CurCmd: 0xC1 SELECT, 0xC3 INSERT, 0xC4 DELETE, 0xC5 UPDATE
    public bool Ddl;
    public List<string> After = new();         // PostgreSQL run after the statement succeeded
}

/// <summary>What the translator knows of the database's tables.</summary>
public interface ISchema
{
    bool HasTable(string table);
    /// <summary>'n' number, 's' string, 'd' date/time, 'b' binary, 'o' other, '\0' unknown.</summary>
    char ColumnKind(string table, string column);
    IReadOnlyList<string> Columns(string table);
    /// <summary>A table or column name as the DDL spelt it, or null.</summary>
    string Spelling(string lowerName);
}

public sealed class Translator
{
    readonly ISchema _schema;
    Dictionary<string, string> _aliases = new();   // alias/table (lower) -> table (lower)
    Dictionary<string, List<string>> _aliasTables = new();   // alias (lower) -> every table it names in the statement (UNION branches)
    Stmt _cur;

    public Translator(ISchema schema) { _schema = schema; }

    static readonly HashSet<string> Keywords = new(StringComparer.OrdinalIgnoreCase)
    {
        "ADD","ALL","ALTER","AND","ANY","AS","ASC","BEGIN","BETWEEN","BY","CASE","CHECK","COLLATE","COLUMN","COMMIT","CONSTRAINT",
        "CREATE","CROSS","CURRENT","DEFAULT","DELETE","DESC","DISTINCT","DROP","ELSE","END","ESCAPE","EXCEPT","EXEC","EXECUTE",
        "EXISTS","FOR","FOREIGN","FROM","FULL","GROUP","HAVING","IF","IN","INDEX","INNER","INSERT","INTERSECT","INTO","IS","JOIN",
        "KEY","LEFT","LIKE","NOT","NULL","OF","ON","OPTION","OR","ORDER","OUTER","OVER","PERCENT","PRIMARY","REFERENCES","RIGHT",
        "ROLLBACK","SELECT","SET","TABLE","THEN","TOP","TRAN","TRANSACTION","TRUNCATE","UNION","UNIQUE","UPDATE","USE","VALUES",
        "WHEN","WHERE","WITH","APPLY","PIVOT","UNPIVOT","TIES"
    };

    // PostgreSQL reserved words that T-SQL lets stand as names: quoted when used as a name
    static readonly HashSet<string> PgReserved = new(StringComparer.OrdinalIgnoreCase)
    {
        "analyse","analyze","array","asymmetric","both","deferrable","do","freeze","ilike","initially","isnull","lateral","leading",
        "limit","localtime","localtimestamp","notnull","offset","only","overlaps","placing","returning","similar","symmetric",
        "trailing","variadic","verbose","window","concurrently","tablesample","collation","current_role","current_catalog",
        "current_schema","fetch","user","session_user","current_user","authorization","binary","natural","cast"
    };

    static readonly HashSet<string> Aggregates = new(StringComparer.OrdinalIgnoreCase)
        { "COUNT", "SUM", "MIN", "MAX", "AVG", "COUNT_BIG", "STDEV", "VAR", "STRING_AGG" };

    static readonly HashSet<string> HintWords = new(StringComparer.OrdinalIgnoreCase)
    {
        "NOLOCK","READUNCOMMITTED","UPDLOCK","ROWLOCK","HOLDLOCK","XLOCK","PAGLOCK","TABLOCK","TABLOCKX","READPAST","SERIALIZABLE",
        "REPEATABLEREAD","READCOMMITTED","READCOMMITTEDLOCK","NOWAIT","INDEX","FORCESEEK","FORCESCAN","NOEXPAND","SNAPSHOT"
    };

    public static string AsciiLower(string s)
    {
        var sb = new StringBuilder(s.Length);
        foreach (char c in s) sb.Append(c >= 'A' && c <= 'Z' ? (char)(c + 32) : c);
        return sb.ToString();
    }

    // ------------------------------------------------------------------ batch and statements

    public List<Stmt> TranslateBatch(string sql, IDictionary<string, Node> args = null)
    {
        var result = new List<Stmt>();
        foreach (var s in SplitBatch(sql, args))
            result.Add(TranslateStatement(s));
        return result;
    }

    /// <summary>The statements of a batch, as token trees.</summary>
    public static List<List<Node>> SplitBatch(string sql, IDictionary<string, Node> args = null) =>
        Split(Lexer.Nest(Lexer.Tokenize(sql, args)));

    /// <summary>Translates one statement of <see cref="SplitBatch"/>.</summary>
    public Stmt Translate(List<Node> statement) => TranslateStatement(statement);

    /// <summary>Splits a batch at ';' and where a new statement begins without one.</summary>
    static List<List<Node>> Split(List<Node> tree)
    {
        var all = new List<List<Node>>();
        var cur = new List<Node>();
        string first = null;
        bool insertHasSource = false, updateHasSet = false;
        int caseDepth = 0;
        void Flush()
        {
            if (cur.Count > 0) all.Add(cur);
            cur = new List<Node>();
            first = null; insertHasSource = false; updateHasSet = false; caseDepth = 0;
        }
        foreach (var t in tree)
        {
            if (t.IsOp(";")) { Flush(); continue; }
            if (t.Kind == TK.Word && cur.Count > 0)
            {
                string u = t.Upper;
                var prev = cur[^1];
                bool split = false;
                switch (u)
                {
                    case "CASE": caseDepth++; break;
                    case "END":
                        if (caseDepth > 0) caseDepth--;
                        else split = true;
                        break;
                    case "SELECT":
                        if (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("AS") || prev.Is("FOR")) break;
                        if (first == "INSERT" && !insertHasSource) { insertHasSource = true; break; }
                        if (first == "WITH" || first == "IF") break;
                        split = true;
                        break;
                    case "SET":
                        if (first == "UPDATE" && !updateHasSet) { updateHasSet = true; break; }
                        split = true;
                        break;
                    case "INSERT": case "UPDATE": case "DELETE":
                        if (prev.Is("ON") || prev.Is("FOR") || prev.IsOp(",")) break;
                        if (first == "WITH" && !cur.Exists(n => n.Is("SELECT") || n.Is("INSERT") || n.Is("UPDATE") || n.Is("DELETE"))) break;
                        split = true;
                        break;
                    case "DROP": case "ALTER": case "ADD":
                        if (first == "ALTER") break;
                        split = u != "ADD";
                        break;
                    case "VALUES":
                        if (first == "INSERT") insertHasSource = true;
                        break;
                    case "TRUNCATE": case "CREATE": case "COMMIT": case "ROLLBACK": case "SAVE": case "USE": case "DECLARE":
                    case "PRINT": case "EXEC": case "EXECUTE": case "IF": case "WHILE": case "RETURN": case "GRANT": case "BEGIN": case "GO":
                        split = !(first == "IF" && cur.Count == 1);
                        break;
                }
                if (split) Flush();
            }
            if (cur.Count == 0 && t.Kind == TK.Word) first = t.Upper;
            if (cur.Count == 0 && t.Kind == TK.Group) first = "(";
            if (t.Is("CASE") && cur.Count == 0) caseDepth++;
            cur.Add(t);
        }
        Flush();
        return all;
    }

    Stmt TranslateStatement(List<Node> s)
    {
        _cur = new Stmt();
        PreClean(s);
        _aliases = new Dictionary<string, string>();
        _aliasTables = new Dictionary<string, List<string>>();
        BuildAliases(s);
        CollectHints(s);
        var st = _cur;
        var f = s[0];
        string u = f.Kind == TK.Word ? f.Upper : f.Kind == TK.Group ? "(" : "";
        switch (u)
        {
            case "SELECT":
            case "(":
                {
                    var q = TranslateQuery(s, out var names);
                    st.Names = names;
                    st.Sql = Emit(q);
                    st.CurCmd = 0xC1;
                    if (f.Kind == TK.Group) st.Names = null;
                    break;
                }
            case "WITH":
                st.Sql = Emit(RewriteSeq(s));
                st.CurCmd = 0xC1;
                break;
            case "INSERT": st.Sql = Emit(Insert(s)); st.CurCmd = 0xC3; break;
            case "UPDATE": st.Sql = Emit(Update(s)); st.CurCmd = 0xC5; break;
            case "DELETE": st.Sql = Emit(Delete(s)); st.CurCmd = 0xC4; break;
            case "TRUNCATE": st.Sql = Emit(RewriteSeq(s)); break;
            case "CREATE": Create(s, st); break;
            case "DROP": Drop(s, st); break;
            case "ALTER": Alter(s, st); break;
            case "BEGIN":
                if (s.Count >= 2 && (s[1].Is("TRAN") || s[1].Is("TRANSACTION") || s[1].Is("DISTRIBUTED"))) st.Kind = StmtKind.Begin;
                else if (s.Count == 1) st.Kind = StmtKind.Ignore;       // BEGIN of a BEGIN..END block
                else throw SqlError.Syntax(s[1].ToString());
                break;
            // A lone END, like a lone BEGIN, is dropped. The statements of a BEGIN..END body
            // therefore run one by one as separate statements.
            case "END": st.Kind = StmtKind.Ignore; break;
            case "COMMIT": st.Kind = StmtKind.Commit; break;
            case "ROLLBACK":
                st.Kind = StmtKind.Rollback;
                if (s.Count >= 3 && (s[1].Is("TRAN") || s[1].Is("TRANSACTION"))) st.Arg = s[2].Text;
                break;
            case "SAVE":
                st.Kind = StmtKind.Save;
                st.Arg = s.Count >= 3 ? s[2].Text : "sp";
                break;
            case "SET": Set(s, st); break;
            case "USE": st.Kind = StmtKind.Use; st.Arg = s.Count > 1 ? s[1].Text : ""; break;
            // PRINT is dropped without output, whereas SQL Server sends its text to the client as
            // an informational message. GO is also accepted and ignored.
            case "PRINT": case "GO": st.Kind = StmtKind.Ignore; break;
            // Statements that Split cuts out on their own also land here and fail with error 102,
            // although SQL Server runs them. These include DECLARE, IF, WHILE, EXEC, RETURN and
            // GRANT.
            default:
                throw new SqlError(102, 15, $"Incorrect syntax near '{f}'. (not supported by the SQL Server stand-in)");
        }
        return st;
    }

    void Set(List<Node> s, Stmt st)
    {
        // SET options other than NOCOUNT and LOCK_TIMEOUT, for example XACT_ABORT, are accepted
        // and have no effect, unlike in SQL Server.
        st.Kind = StmtKind.Ignore;
        if (s.Count < 2) return;
        string opt = s[1].Upper;
        if (opt == "NOCOUNT") { st.Kind = StmtKind.NoCount; st.Arg = s.Count > 2 ? s[2].Upper : "ON"; }
        else if (opt == "LOCK_TIMEOUT")
        {
            st.Kind = StmtKind.LockTimeout;
            string v = string.Concat(s.Skip(2).Select(n => n.Text));
            st.IntArg = int.TryParse(v, out var ms) ? ms : -1;
        }
        else if (s[1].Kind == TK.Param) throw new SqlError(137, 15, $"Must declare the scalar variable \"{s[1].Text}\".");
    }

    // ------------------------------------------------------------------ pre-pass

    /// <summary>Drops COLLATE clauses and dbo./database. prefixes, everywhere.</summary>
    static void PreClean(List<Node> s)
    {
        for (int i = 0; i < s.Count; i++)
        {
            var t = s[i];
            if (t.Kind == TK.Group) { PreClean(t.Items); continue; }
            // COLLATE clauses are removed everywhere, so a collation written in a query does not
            // change comparison or sorting as it would in SQL Server.
            if (t.Is("COLLATE") && i + 1 < s.Count && s[i + 1].IsName) { s.RemoveRange(i, 2); i--; continue; }
            // db.dbo.name / dbo.name / db..name
            if (t.IsName && i + 2 < s.Count && s[i + 1].IsOp(".") && (s[i + 2].IsName || s[i + 2].IsOp(".")))
            {
                if (i + 4 < s.Count && s[i + 2].IsName && s[i + 3].IsOp(".") && s[i + 4].IsName && (i == 0 || !s[i - 1].IsOp(".")))
                {
                    s.RemoveRange(i, 4);          // db.schema.name -> name
                    i--;
                    continue;
                }
                if (s[i + 2].IsOp(".") && i + 3 < s.Count && s[i + 3].IsName) { s.RemoveRange(i, 3); i--; continue; } // db..name
                if (t.Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) && (i == 0 || !s[i - 1].IsOp(".")))
                {
                    s.RemoveRange(i, 2);
                    i--;
                    continue;
                }
            }
        }
    }

    /// <summary>Maps table aliases to tables (known tables only), over the whole statement.</summary>
    void BuildAliases(List<Node> s)
    {
        for (int i = 0; i < s.Count; i++)
        {
            var t = s[i];
            if (t.Kind == TK.Group) { BuildAliases(t.Items); continue; }
            if (!t.IsName || (i > 0 && s[i - 1].IsOp("."))) continue;
            if (i + 1 < s.Count && s[i + 1].IsOp(".")) continue;
            string tbl = AsciiLower(t.Text);
            if (!_schema.HasTable(tbl)) continue;
            _aliases.TryAdd(tbl, tbl);
            int j = i + 1;
            if (j < s.Count && s[j].Is("AS")) j++;
            if (j < s.Count && s[j].IsName && !Keywords.Contains(s[j].Text) && !(j + 1 < s.Count && s[j + 1].IsOp(".")))
            {
                _aliases[AsciiLower(s[j].Text)] = tbl;
                if (!_aliasTables.TryGetValue(AsciiLower(s[j].Text), out var all)) _aliasTables[AsciiLower(s[j].Text)] = all = new List<string>();
                all.Add(tbl);
            }
        }
    }

    /// <summary>Spellings of names in the statement, to give result columns the case the SQL wrote.</summary>
    void CollectHints(List<Node> s)
    {
        for (int i = 0; i < s.Count; i++)
        {
            var t = s[i];
            if (t.Kind == TK.Group) { CollectHints(t.Items); continue; }
            if (t.IsName)
            {
                string l = AsciiLower(t.Text);
                bool alias = i > 0 && s[i - 1].Is("AS");
                if (alias) { _cur.Hints[l] = t.Text; _cur.Aliases.Add(l); }
                else _cur.Hints.TryAdd(l, t.Text);
            }
        }
    }

    // ------------------------------------------------------------------ queries

    List<Node> TranslateQuery(List<Node> seq, out List<string> names)
    {
        var q = ProcessQuery(seq, out names);
        return RewriteSeq(q);
    }

    static bool IsSetOp(Node n) => n.Is("UNION") || n.Is("EXCEPT") || n.Is("INTERSECT");

    /// <summary>Handles TOP, table hints and select-list aliases of a (UNION of) SELECT at this level.</summary>
    List<Node> ProcessQuery(List<Node> seq, out List<string> names)
    {
        names = null;
        var blocks = new List<List<Node>>();
        var seps = new List<List<Node>>();
        var cur = new List<Node>();
        for (int i = 0; i < seq.Count; i++)
        {
            if (IsSetOp(seq[i]))
            {
                blocks.Add(cur);
                cur = new List<Node>();
                var sep = new List<Node> { seq[i] };
                if (i + 1 < seq.Count && seq[i + 1].Is("ALL")) sep.Add(seq[++i]);
                seps.Add(sep);
                continue;
            }
            cur.Add(seq[i]);
        }
        blocks.Add(cur);
        List<Node> orderTail = null;
        if (blocks.Count > 1)
        {
            var last = blocks[^1];
            int ob = FindTop(last, 0, "ORDER");
            bool lastHasTop = last.Count > 2 && last[0].Is("SELECT") && (last[1].Is("TOP") || last.Count > 3 && last[2].Is("TOP"));
            if (ob >= 0 && !lastHasTop)
            {
                orderTail = last.GetRange(ob, last.Count - ob); last.RemoveRange(ob, last.Count - ob);
                // SQL Server lets the ORDER BY of a UNION name a column as alias.column and takes the first item of the first
                // select list that is that column; PostgreSQL knows only the result columns, so the term becomes that item's
                // position (or the bare column name where no item is that column)
                var first = blocks[0];
                while (first.Count == 1 && first[0].Kind == TK.Group) first = first[0].Items;
                var items = SelectItemRanges(first);
                for (int k = orderTail.Count - 3; k >= 0; k--)
                    if (orderTail[k].IsName && orderTail[k + 1].IsOp(".") && orderTail[k + 2].IsName && (k == 0 || !orderTail[k - 1].IsOp(".")))
                    {
                        int pos = 0;
                        for (int j = 0; j < items.Count && pos == 0; j++)
                        {
                            var (st, en) = ItemExpr(first, items[j].Item1, items[j].Item2);
                            if (en - st == 3 && first[st].IsName && first[st + 1].IsOp(".") && first[st + 2].IsName
                                && string.Equals(first[st].Text, orderTail[k].Text, StringComparison.OrdinalIgnoreCase)
                                && string.Equals(first[st + 2].Text, orderTail[k + 2].Text, StringComparison.OrdinalIgnoreCase)) pos = j + 1;
                        }
                        if (pos > 0) { orderTail.RemoveRange(k, 3); orderTail.Insert(k, Node.Num(pos.ToString())); }
                        else orderTail.RemoveRange(k, 2);
                    }
            }
            HarmonizeUnion(blocks);
        }
        var outp = new List<Node>();
        for (int b = 0; b < blocks.Count; b++)
        {
            var blk = blocks[b];
            if (b > 0) outp.AddRange(seps[b - 1]);
            if (blk.Count == 0 || !blk[0].Is("SELECT")) { outp.AddRange(blk); continue; }
            var res = SelectBlock(blk, blocks.Count == 1, out var blockNames);
            if (b == 0) names = blockNames;
            outp.AddRange(res);
        }
        if (orderTail != null) outp.AddRange(orderTail);
        return outp;
    }

    /// <summary>Select-list items of a SELECT block: (start, end) index ranges.</summary>
    static List<(int, int)> SelectItemRanges(List<Node> blk)
    {
        var r = new List<(int, int)>();
        if (blk.Count == 0 || !blk[0].Is("SELECT")) return r;
        int i = 1;
        if (i < blk.Count && (blk[i].Is("DISTINCT") || blk[i].Is("ALL"))) i++;
        if (i < blk.Count && blk[i].Is("TOP")) i += 2;
        int end = FindTop(blk, i, "FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "OPTION", "FOR");
        if (end < 0) end = blk.Count;
        int st = i;
        for (int k = i; k <= end; k++)
            if (k == end || blk[k].IsOp(",")) { r.Add((st, k)); st = k + 1; }
        return r;
    }

    /// <summary>The expression part of a select item (without its alias).</summary>
    static (int, int) ItemExpr(List<Node> blk, int st, int en)
    {
        int n = en - st;
        if (n >= 3 && (blk[st].IsName || blk[st].Kind == TK.Str) && blk[st + 1].IsOp("=")) return (st + 2, en);
        if (n >= 3 && blk[en - 2].Is("AS")) return (st, en - 2);
        if (n >= 2 && blk[en - 1].IsName && !(blk[en - 1].Kind == TK.Word && Keywords.Contains(blk[en - 1].Text)) && !blk[en - 2].IsOp(".") && blk[en - 2].Kind != TK.Op) return (st, en - 1);
        return (st, en);
    }

    /// <summary>UNION branches: SQL Server converts '' to 0 / 1900-01-01 and numbers to datetime where another branch has that type;
    /// a NULL takes the other branches' type (PostgreSQL would make it text before it meets them).</summary>
    void HarmonizeUnion(List<List<Node>> blocks)
    {
        blocks = blocks.Select(b => b.Count == 1 && b[0].Kind == TK.Group && b[0].Items.Count > 0 && b[0].Items[0].Is("SELECT") && !b[0].Items.Exists(IsSetOp) ? b[0].Items : b).ToList();
        var ranges = blocks.Select(SelectItemRanges).ToList();
        int cols = ranges.Max(r => r.Count);
        for (int c = 0; c < cols; c++)
        {
            var kinds = new char[blocks.Count];
            for (int b = 0; b < blocks.Count; b++)
            {
                if (c >= ranges[b].Count) continue;
                var (es, ee) = ItemExpr(blocks[b], ranges[b][c].Item1, ranges[b][c].Item2);
                var e = blocks[b].GetRange(es, ee - es);
                kinds[b] = e.Count == 1 && e[0].Is("NULL") ? 'u' : e.Count == 1 && IsBlank(e[0]) ? 'z' : ExprKind(e);
            }
            bool hasN = kinds.Contains('n'), hasD = kinds.Contains('d');
            if (!hasN && !hasD) continue;
            for (int b = 0; b < blocks.Count; b++)
            {
                if (c >= ranges[b].Count) continue;
                var (es, ee) = ItemExpr(blocks[b], ranges[b][c].Item1, ranges[b][c].Item2);
                if (kinds[b] == 'z') blocks[b][es] = hasD ? Node.Str("1900-01-01") : Node.Num("0");
                else if (kinds[b] == 'u') blocks[b][es] = Node.Raw(hasD ? "CAST(NULL AS timestamp)" : "CAST(NULL AS numeric)");
                else if (kinds[b] == 'n' && hasD && ee - es >= 1)
                {
                    var e = blocks[b].GetRange(es, ee - es);
                    var g = new List<Node> { Node.Raw("TIMESTAMP '1900-01-01' + "), Node.Group(e), Node.Raw("* INTERVAL '1 day'") };
                    blocks[b].RemoveRange(es, ee - es);
                    blocks[b].Insert(es, Node.Group(g));
                }
            }
        }
    }

    static int FindTop(List<Node> s, int start, params string[] words)
    {
        for (int i = start; i < s.Count; i++)
            if (s[i].Kind == TK.Word)
                foreach (var w in words)
                    if (s[i].Is(w)) return i;
        return -1;
    }

    static List<List<Node>> SplitTop(List<Node> s, string op = ",")
    {
        var parts = new List<List<Node>>();
        var cur = new List<Node>();
        foreach (var t in s)
        {
            if (t.IsOp(op)) { parts.Add(cur); cur = new List<Node>(); }
            else cur.Add(t);
        }
        parts.Add(cur);
        return parts;
    }

    static bool IsHintGroup(Node g) =>
        g.Kind == TK.Group && g.Items.Count > 0 && g.Items.All(n => n.IsOp(",") || n.Kind == TK.Group || (n.Kind == TK.Word && HintWords.Contains(n.Text)) || n.IsOp("="))
        && g.Items.Any(n => n.Kind == TK.Word && HintWords.Contains(n.Text));

    List<Node> SelectBlock(List<Node> blk, bool only, out List<string> names)
    {
        var o = new List<Node> { blk[0] };
        int i = 1;
        bool distinct = false;
        if (i < blk.Count && (blk[i].Is("DISTINCT") || blk[i].Is("ALL"))) { distinct = blk[i].Is("DISTINCT"); o.Add(blk[i]); i++; }
        List<Node> limit = null;
        if (i < blk.Count && blk[i].Is("TOP"))
        {
            i++;
            if (i < blk.Count && blk[i].Kind == TK.Group) limit = blk[i].Items;
            else if (i < blk.Count) limit = new List<Node> { blk[i] };
            i++;
            // TOP n PERCENT drops the limit entirely, so every row is returned. SQL Server returns
            // only that percentage of the rows.
            if (i < blk.Count && blk[i].Is("PERCENT")) { i++; limit = null; }
            // WITH TIES is skipped, so LIMIT cuts at exactly n rows even when later rows tie on
            // the ORDER BY. SQL Server also returns those tied rows.
            if (i + 1 < blk.Count && blk[i].Is("WITH") && blk[i + 1].Is("TIES")) i += 2;
        }
        int end = FindTop(blk, i, "FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "OPTION", "FOR");
        if (end < 0) end = blk.Count;
        var items = SplitTop(blk.GetRange(i, end - i));
        names = new List<string>();
        bool anyStar = false;
        for (int k = 0; k < items.Count; k++)
        {
            if (k > 0) o.Add(Node.Op(","));
            var (tokens, name, star) = SelectItem(items[k]);
            anyStar |= star;
            names.Add(name);
            o.AddRange(tokens);
        }
        if (anyStar) names = null;
        bool agg = distinct || items.Exists(ContainsAggregate);
        // FROM ... with table hints
        var lockAliases = new List<string>();
        bool skipLocked = false, nowait = false;
        for (int k = end; k < blk.Count; k++)
        {
            var t = blk[k];
            if (t.Is("GROUP") || t.Is("HAVING")) agg = true;
            // OPTION (...) query hints are discarded without effect.
            if (t.Is("OPTION") && k + 1 < blk.Count && blk[k + 1].Kind == TK.Group) { k++; continue; }
            bool hint = t.Is("WITH") && k + 1 < blk.Count && IsHintGroup(blk[k + 1]);
            bool bareHint = t.Kind == TK.Group && IsHintGroup(t) && k > end && blk[k - 1].IsName;
            if (hint || bareHint)
            {
                var g = hint ? blk[k + 1] : t;
                if (g.Items.Exists(n => n.Is("UPDLOCK") || n.Is("XLOCK") || n.Is("TABLOCKX")))
                {
                    string alias = HintTarget(blk, k, out bool nullable);
                    if (alias != null && !nullable) lockAliases.Add(alias);
                }
                if (g.Items.Exists(n => n.Is("READPAST"))) skipLocked = true;
                if (g.Items.Exists(n => n.Is("NOWAIT"))) nowait = true;
                if (hint) k++;
                continue;
            }
            o.Add(t);
        }
        if (limit != null)
        {
            var lim = new List<Node> { Node.Raw("LIMIT") };
            lim.AddRange(limit);
            if (only) o.AddRange(lim);
            else
            {
                var g = new List<Node>(o);
                g.AddRange(lim);
                o = new List<Node> { Node.Group(g) };
            }
        }
        // Only UPDLOCK, XLOCK and TABLOCKX take effect, as FOR UPDATE, and only for a single
        // SELECT without aggregation on a side that is not outer-joined. NOLOCK, HOLDLOCK,
        // ROWLOCK, TABLOCK and the other hints are simply removed, whereas SQL Server applies
        // their locking or isolation.
        if (lockAliases.Count > 0 && only && !agg)
            o.Add(Node.Raw("FOR UPDATE OF " + string.Join(", ", lockAliases.Select(QuoteName)) + (skipLocked ? " SKIP LOCKED" : nowait ? " NOWAIT" : "")));
        return o;
    }

    /// <summary>The alias (or table) a WITH (hints) at position k belongs to.</summary>
    static string HintTarget(List<Node> blk, int k, out bool nullable)
    {
        nullable = false;
        if (k < 1 || !blk[k - 1].IsName) return null;
        int nameAt = k - 1;
        string alias = blk[k - 1].Text;
        if (k >= 2 && blk[k - 2].Is("AS")) nameAt = k - 3;
        else if (k >= 2 && blk[k - 2].IsName && !Keywords.Contains(blk[k - 2].Text)) nameAt = k - 2;
        // table name may be qualified
        while (nameAt >= 2 && blk[nameAt - 1].IsOp(".")) nameAt -= 2;
        if (nameAt >= 1 && blk[nameAt - 1].Is("JOIN"))
        {
            int j = nameAt - 2;
            if (j >= 0 && blk[j].Is("OUTER")) j--;
            if (j >= 0 && (blk[j].Is("LEFT") || blk[j].Is("FULL"))) nullable = true;
        }
        return alias;
    }

    static string QuoteName(string name) => PgReserved.Contains(name) || name.Any(c => !(char.IsLetterOrDigit(c) || c == '_')) ? "\"" + AsciiLower(name).Replace("\"", "\"\"") + "\"" : name;

    static bool ContainsAggregate(List<Node> s)
    {
        for (int i = 0; i < s.Count; i++)
        {
            var t = s[i];
            if (t.Kind == TK.Word && Aggregates.Contains(t.Text) && i + 1 < s.Count && s[i + 1].Kind == TK.Group)
            {
                if (i + 2 < s.Count && s[i + 2].Is("OVER")) continue;
                return true;
            }
            if (t.Kind == TK.Group && !(t.Items.Count > 0 && t.Items[0].Is("SELECT")) && ContainsAggregate(t.Items)) return true;
        }
        return false;
    }

    /// <summary>A select-list item with its alias made explicit; its result name as written ("" unnamed).</summary>
    (List<Node>, string, bool) SelectItem(List<Node> item)
    {
        if (item.Count == 0) throw SqlError.Syntax(",");
        if (item[^1].IsOp("*")) return (item, null, true);
        List<Node> expr = item;
        string alias = null;
        if (item.Count >= 3 && (item[0].IsName || item[0].Kind == TK.Str) && item[1].IsOp("="))
        {
            alias = item[0].Text;
            expr = item.GetRange(2, item.Count - 2);
        }
        else if (item.Count >= 3 && item[^2].Is("AS") && (item[^1].IsName || item[^1].Kind == TK.Str))
        {
            alias = item[^1].Text;
            expr = item.GetRange(0, item.Count - 2);
        }
        else if (item.Count >= 2 && item[^1].IsName && !(item[^1].Kind == TK.Word && Keywords.Contains(item[^1].Text))
                 && !item[^2].IsOp(".") && item[^2].Kind != TK.Op)
        {
            alias = item[^1].Text;
            expr = item.GetRange(0, item.Count - 1);
        }
        if (alias != null)
        {
            _cur.Hints[AsciiLower(alias)] = alias;
            _cur.Aliases.Add(AsciiLower(alias));
            var o = new List<Node>(expr) { Node.Raw("AS"), Node.Raw("\"" + AsciiLower(alias).Replace("\"", "\"\"") + "\"") };
            return (o, alias, false);
        }
        // a column reference names itself
        bool colref = item[^1].IsName && (item.Count == 1 || item.Count >= 3 && item[^2].IsOp(".") && item[^3].IsName);
        if (colref && item[^1].Kind == TK.Word && Keywords.Contains(item[^1].Text)) colref = false;
        return (item, colref ? item[^1].Text : "", false);
    }

    // ------------------------------------------------------------------ expressions

    /// <summary>Rewrites functions, literals and nested queries, recursively.</summary>
    List<Node> RewriteSeq(List<Node> s)
    {
        FixBlankComparisons(s);
        FixCaseBlanks(s);
        var o = new List<Node>(s.Count);
        for (int i = 0; i < s.Count; i++)
        {
            var t = s[i];
            var next = i + 1 < s.Count ? s[i + 1] : null;
            switch (t.Kind)
            {
                case TK.Group:
                    if (IsHintGroup(t) && i > 0 && s[i - 1].IsName) continue;
                    o.Add(Node.Group(RewriteGroup(t.Items)));
                    break;
                case TK.Word:
                    if (next != null && next.Kind == TK.Group && !Keywords.Contains(t.Text) && RewriteFunction(t, next, o)) { i++; break; }
                    if (t.Is("WITH") && next != null && IsHintGroup(next)) { i++; break; }
                    o.Add(t);
                    break;
                case TK.Var:
                    o.Add(SystemVariable(t.Text));
                    break;
                case TK.Param:
                    throw new SqlError(137, 15, $"Must declare the scalar variable \"{t.Text}\".");
                case TK.Op:
                    if (t.Text == "!<") o.Add(Node.Op(">="));
                    else if (t.Text == "!>") o.Add(Node.Op("<="));
                    else if (t.Text == "^") o.Add(Node.Op("#"));
                    else o.Add(t);
                    break;
                default:
                    o.Add(t);
                    break;
            }
        }
        return o;
    }

    List<Node> RewriteGroup(List<Node> items)
    {
        var first = items.Count > 0 ? items[0] : null;
        if (first != null && first.Is("SELECT")) return TranslateQuery(items, out _);
        if (first != null && first.Kind == TK.Group && items.Exists(IsSetOp)) return TranslateQuery(items, out _);
        return RewriteSeq(items);
    }

    static Node SystemVariable(string name)
    {
        switch (name.ToUpperInvariant())
        {
            // @@TRANCOUNT here is only 0 or 1, from whether now() differs from
            // statement_timestamp(), so nested BEGIN TRAN levels are not counted as SQL Server
            // counts them.
            case "@@TRANCOUNT": return Node.Raw("(CASE WHEN now() = statement_timestamp() THEN 0 ELSE 1 END)");
            // @@ERROR is always 0 in this stub, while SQL Server returns the error number of the
            // statement just before.
            case "@@ERROR": return Node.Num("0");
            case "@@SPID": return Node.Raw("pg_backend_pid()");
            // @@VERSION is a fixed text here, not SQL Server's product and version description.
            case "@@VERSION": return Node.Str("Microsoft SQL Server stand-in on PostgreSQL");
            // @@SERVERNAME gives the machine name of the process running the translator; SQL
            // Server gives its own server name, which includes the instance name for a named
            // instance.
            case "@@SERVERNAME": return Node.Str(Environment.MachineName);
            case "@@IDENTITY": return Node.Raw("lastval()");
            // Any other system variable, such as @@ROWCOUNT, raises error 137 here, although SQL
            // Server defines it.
            default: throw new SqlError(137, 15, $"Must declare the scalar variable \"{name}\".");
        }
    }

    bool RewriteFunction(Node name, Node args, List<Node> o)
    {
        string u = name.Upper;
        switch (u)
        {
            case "ISNULL":
                {
                    var parts = SplitTop(args.Items);
                    if (parts.Count == 2)
                    {
                        char kind = ColumnRefKind(parts[0]);
                        var b = parts[1];
                        if (b.Count == 1 && b[0].Kind == TK.Str && kind == 'n' && string.IsNullOrWhiteSpace(b[0].Text)) parts[1] = new List<Node> { Node.Num("0") };
                        else if (b.Count == 1 && b[0].Kind == TK.Num && kind == 's') parts[1] = new List<Node> { Node.Str(b[0].Text) };
                        // '' for a datetime column is 1900-01-01 in SQL Server
                        else if (b.Count == 1 && b[0].Kind == TK.Str && kind == 'd' && string.IsNullOrWhiteSpace(b[0].Text)) parts[1] = new List<Node> { Node.Str("1900-01-01") };
                    }
                    // ISNULL becomes COALESCE. SQL Server's ISNULL takes the type of its first
                    // argument, truncating a longer replacement, while COALESCE takes the type
                    // chosen from all its arguments.
                    o.Add(Node.Word("COALESCE"));
                    o.Add(Node.Group(RewriteSeq(Join(parts))));
                    return true;
                }
            case "CAST":
            case "TRY_CAST":
                {
                    int asAt = -1;
                    for (int k = args.Items.Count - 1; k >= 0; k--) if (args.Items[k].Is("AS")) { asAt = k; break; }
                    if (asAt < 0) throw SqlError.Syntax("CAST");
                    var expr = RewriteSeq(args.Items.GetRange(0, asAt));
                    var type = args.Items.GetRange(asAt + 1, args.Items.Count - asAt - 1);
                    o.AddRange(CastTo(expr, type, null));
                    return true;
                }
            case "CONVERT":
            case "TRY_CONVERT":
                {
                    var parts = SplitTop(args.Items);
                    if (parts.Count < 2) throw SqlError.Syntax("CONVERT");
                    var expr = RewriteSeq(parts[1]);
                    List<Node> style = parts.Count > 2 ? RewriteSeq(parts[2]) : null;
                    o.AddRange(CastTo(expr, parts[0], style));
                    return true;
                }
            case "DATEADD":
            case "DATEDIFF":
            case "DATEPART":
            case "DATENAME":
                {
                    var parts = SplitTop(args.Items);
                    if (parts.Count < 2 || parts[0].Count != 1) throw SqlError.Syntax(u);
                    var rest = parts.Skip(1).Select(RewriteSeq).ToList();
                    var inner = new List<Node> { Node.Str(parts[0][0].Text) };
                    foreach (var p in rest) { inner.Add(Node.Op(",")); inner.AddRange(p); }
                    if (u == "DATEADD" && rest.Count == 2) // third argument may be a string
                    {
                        o.Add(Node.Word("dateadd"));
                        o.Add(Node.Group(inner));
                        return true;
                    }
                    o.Add(Node.Word(u == "DATENAME" ? "datepart" : u.ToLowerInvariant()));
                    o.Add(Node.Group(inner));
                    return true;
                }
            case "IIF":
                {
                    var parts = SplitTop(args.Items);
                    if (parts.Count != 3) throw SqlError.Syntax("IIF");
                    var g = new List<Node> { Node.Word("CASE"), Node.Word("WHEN") };
                    g.AddRange(RewriteSeq(parts[0])); g.Add(Node.Word("THEN"));
                    g.AddRange(RewriteSeq(parts[1])); g.Add(Node.Word("ELSE"));
                    g.AddRange(RewriteSeq(parts[2])); g.Add(Node.Word("END"));
                    o.Add(Node.Group(g));
                    return true;
                }
            // CHAR and NCHAR map to PostgreSQL chr. SQL Server's CHAR returns NULL for a code
            // outside 0 to 255, which chr does not do.
            case "CHAR":
            case "NCHAR":
                o.Add(Node.Word("chr"));
                o.Add(Node.Group(RewriteSeq(args.Items)));
                return true;
            case "COUNT_BIG":
                o.Add(Node.Word("count"));
                o.Add(Node.Group(RewriteSeq(args.Items)));
                return true;
            case "LOG":
                o.Add(Node.Word(SplitTop(args.Items).Count > 1 ? "log" : "ln"));
                o.Add(Node.Group(RewriteSeq(args.Items)));
                return true;
            case "LOG10":
                o.Add(Node.Word("log"));
                o.Add(Node.Group(RewriteSeq(args.Items)));
                return true;
            case "SUSER_SNAME":
            case "USER_NAME":
            case "SUSER_NAME":
                o.Add(Node.Raw("current_user"));
                return true;
        }
        return false;
    }

    static List<Node> Join(List<List<Node>> parts)
    {
        var o = new List<Node>();
        for (int i = 0; i < parts.Count; i++) { if (i > 0) o.Add(Node.Op(",")); o.AddRange(parts[i]); }
        return o;
    }

    /// <summary>CAST/CONVERT of an (already rewritten) expression to a T-SQL type.</summary>
    List<Node> CastTo(List<Node> expr, List<Node> type, List<Node> style)
    {
        if (type.Count == 0 || !type[0].IsName) throw SqlError.Syntax("AS");
        string tn = type[0].Text.ToUpperInvariant();
        var targs = type.Count > 1 && type[1].Kind == TK.Group ? type[1].Items : null;
        var pg = MapType(tn, targs, false);
        var o = new List<Node>();
        bool isString = pg.Kind == 's';
        if (style != null && isString)
        {
            var inner = new List<Node>(expr) { Node.Op(",") };
            inner.AddRange(style);
            expr = new List<Node> { Node.Word("convert_style"), Node.Group(inner) };
        }
        if (tn is "INT" or "INTEGER" or "SMALLINT" or "TINYINT")
        {
            o.Add(Node.Word("to_int"));
            o.Add(Node.Group(expr));
            // TINYINT casts end as smallint, whose range is wider than SQL Server's 0 to 255
            // tinyint, so out-of-range values are not rejected the way SQL Server rejects them.
            if (tn != "INT" && tn != "INTEGER") { o.Insert(0, Node.Raw("CAST(")); o.Add(Node.Raw("AS " + pg.Type + ")")); }
            return o;
        }
        if (tn == "BIGINT") { o.Add(Node.Word("to_bigint")); o.Add(Node.Group(expr)); return o; }
        var g = new List<Node>(expr) { Node.Raw("AS " + pg.Type) };
        o.Add(Node.Word("CAST"));
        o.Add(Node.Group(g));
        return o;
    }

    public readonly record struct PgType(string Type, char Kind);

    /// <summary>PostgreSQL type of a T-SQL type; in DDL, strings get the case-insensitive collation.</summary>
    public static PgType MapType(string name, List<Node> args, bool ddl)
    {
        string a0 = args != null && args.Count > 0 ? args[0].Text : null;
        string a1 = args != null && args.Count > 2 ? args[2].Text : null;
        bool max = a0 != null && a0.Equals("MAX", StringComparison.OrdinalIgnoreCase);
        string coll = ddl ? " COLLATE mssql.ci" : "";
        switch (name.ToUpperInvariant())
        {
            case "VARCHAR": case "NVARCHAR": case "SYSNAME":
                if (max) return new("text" + coll, 's');
                // Outside DDL, varchar without a length is unbounded here. SQL Server's CAST and
                // CONVERT default it to 30 characters and truncate.
                if (a0 == null) return new((ddl ? "varchar(" + (name.ToUpperInvariant() == "SYSNAME" ? "128" : "1") + ")" : "varchar") + coll, 's');
                return new("varchar(" + a0 + ")" + coll, 's');
            case "CHAR": case "NCHAR": case "CHARACTER":
                // char without a length is char(1) here even in CAST and CONVERT, where SQL Server
                // defaults the length to 30.
                return new("char(" + (a0 ?? "1") + ")" + coll, 's');
            case "TEXT": case "NTEXT": case "XML": case "SQL_VARIANT":
                return new("text" + coll, 's');
            case "INT": case "INTEGER": return new("integer", 'n');
            case "SMALLINT": return new("smallint", 'n');
            case "TINYINT": return new(ddl ? "mssql.tinyint" : "smallint", 'n');
            case "BIGINT": return new("bigint", 'n');
            case "BIT": return new(ddl ? "mssql.bit" : "smallint", 'n');
            case "DECIMAL": case "NUMERIC": case "DEC":
                return new("numeric(" + (a0 ?? "18") + "," + (a1 ?? "0") + ")", 'n');
            case "MONEY": return new("numeric(19,4)", 'n');
            case "SMALLMONEY": return new("numeric(10,4)", 'n');
            case "FLOAT": return new(a0 != null && int.TryParse(a0, out var bits) && bits <= 24 ? "real" : "double precision", 'n');
            case "REAL": return new("real", 'n');
            case "DATETIME": return new("timestamp(3)", 'd');
            case "SMALLDATETIME": return new("timestamp(0)", 'd');
            // The DATETIME2 precision is capped at 6 fractional digits, while SQL Server allows 7.
            case "DATETIME2": return new(a0 != null ? "timestamp(" + Math.Min(6, int.Parse(a0)) + ")" : "timestamp", 'd');
            case "DATE": return new("date", 'd');
            case "TIME": return new("time", 'o');
            case "DATETIMEOFFSET": return new("timestamptz", 'd');
            case "IMAGE": case "VARBINARY": case "BINARY": case "ROWVERSION": case "TIMESTAMP": return new("bytea", 'b');
            case "UNIQUEIDENTIFIER": return new("uuid", 'o');
            default: throw new SqlError(2715, 16, $"Column, parameter, or variable: Cannot find data type {name}.");
        }
    }

    // ------------------------------------------------------------------ typed literal fixes

    /// <summary>Kind of a lone column reference (name or alias.name), from the schema; '\0' when unknown.</summary>
    char ColumnRefKind(List<Node> e)
    {
        if (e.Count == 1 && e[0].IsName) return ColumnKind(null, e[0].Text);
        if (e.Count == 3 && e[0].IsName && e[1].IsOp(".") && e[2].IsName) return ColumnKind(e[0].Text, e[2].Text);
        return '\0';
    }

    /// <summary>Kind of a select item: a literal, a column, or the first THEN branch of a CASE that is one.</summary>
    char ExprKind(List<Node> e)
    {
        if (e.Count == 1 && e[0].Kind == TK.Num) return 'n';
        if (e.Count == 1 && e[0].Kind == TK.Str) return 's';
        if (e.Count > 0 && e[0].Is("CASE"))
        {
            for (int i = e.FindIndex(n => n.Is("THEN")); i >= 0 && i < e.Count; i = e.FindIndex(i + 1, n => n.Is("THEN")))
            {
                int end = e.FindIndex(i + 1, n => n.Is("WHEN") || n.Is("ELSE") || n.Is("END"));
                char k = end > i + 1 ? ExprKind(e.GetRange(i + 1, end - i - 1)) : '\0';
                if (k != '\0') return k;
            }
            return '\0';
        }
        return ColumnRefKind(e);
    }

    char ColumnKind(string qualifier, string col)
    {
        string c = AsciiLower(col);
        if (qualifier != null)
        {
            if (!_aliases.TryGetValue(AsciiLower(qualifier), out var tbl)) return _schema.ColumnKind(null, c);
            char k = _schema.ColumnKind(tbl, c);
            if (k == '\0' && _aliasTables.TryGetValue(AsciiLower(qualifier), out var all))
                foreach (var other in all) if ((k = _schema.ColumnKind(other, c)) != '\0') break;
            return k;
        }
        foreach (var tbl in _aliases.Values.Distinct())
        {
            char k = _schema.ColumnKind(tbl, c);
            if (k != '\0') return k;
        }
        return '\0';
    }

    static bool IsCmp(Node n) => n.Kind == TK.Op && n.Text is "=" or "<>" or "!=" or "<" or ">" or "<=" or ">=";
    static bool IsBlank(Node n) => n.Kind == TK.Str && string.IsNullOrWhiteSpace(n.Text);

    /// <summary>SQL Server reads '' as 0 for a number and 1900-01-01 for a date: so compare such columns with that.</summary>
    void FixBlankComparisons(List<Node> s)
    {
        for (int i = 0; i < s.Count; i++)
        {
            if (!IsCmp(s[i])) continue;
            if (i + 1 < s.Count && IsBlank(s[i + 1]) && i >= 1)
            {
                List<Node> left = null;
                if (i >= 3 && s[i - 1].IsName && s[i - 2].IsOp(".") && s[i - 3].IsName && !(i >= 4 && s[i - 4].IsOp("."))) left = s.GetRange(i - 3, 3);
                else if (s[i - 1].IsName && !(i >= 2 && s[i - 2].IsOp("."))) left = s.GetRange(i - 1, 1);
                if (left != null) FixBlank(s, i + 1, ColumnRefKind(left));
            }
            if (i >= 1 && IsBlank(s[i - 1]) && i + 1 < s.Count)
            {
                List<Node> right = null;
                if (i + 3 < s.Count && s[i + 1].IsName && s[i + 2].IsOp(".") && s[i + 3].IsName) right = s.GetRange(i + 1, 3);
                else if (s[i + 1].IsName && !(i + 2 < s.Count && (s[i + 2].IsOp(".") || s[i + 2].Kind == TK.Group))) right = s.GetRange(i + 1, 1);
                if (right != null) FixBlank(s, i - 1, ColumnRefKind(right));
            }
        }
    }

    /// <summary>A '' CASE branch beside numeric branches is 0 in SQL Server.</summary>
    void FixCaseBlanks(List<Node> s)
    {
        var stack = new Stack<int>();
        for (int i = 0; i < s.Count; i++)
        {
            if (s[i].Is("CASE")) stack.Push(i);
            else if (s[i].Is("END") && stack.Count > 0)
            {
                int c = stack.Pop();
                if (stack.Count > 0) continue;
                char kind = '\0';
                var blanks = new List<int>();
                for (int j = c + 1; j < i; j++)
                {
                    if (!(s[j].Is("THEN") || s[j].Is("ELSE"))) continue;
                    int end = s.FindIndex(j + 1, n => n.Is("WHEN") || n.Is("ELSE") || n.Is("END") || n.Is("CASE"));
                    if (end < 0 || end > i) continue;
                    var br = s.GetRange(j + 1, end - j - 1);
                    if (br.Count == 1 && IsBlank(br[0])) { blanks.Add(j + 1); continue; }
                    char k = br.Count == 1 && br[0].Kind == TK.Num ? 'n' : br.Count == 2 && br[0].Is("ISNULL") && br[1].Kind == TK.Group ? ColumnRefKind(SplitTop(br[1].Items)[0]) : ColumnRefKind(br);
                    if (k == 'n') kind = 'n';
                }
                if (kind == 'n') foreach (var b in blanks) s[b] = Node.Num("0");
            }
        }
    }

    static void FixBlank(List<Node> s, int at, char kind)
    {
        if (kind == 'n') s[at] = Node.Num("0");
        else if (kind == 'd') s[at] = Node.Str("1900-01-01");
    }

    /// <summary>A value for a column: '' becomes 0 / 1900-01-01 for number / date columns, numbers become text for strings.</summary>
    List<Node> FixValue(List<Node> v, char kind)
    {
        if (v.Count == 1 && IsBlank(v[0]))
        {
            if (kind == 'n') return new List<Node> { Node.Num("0") };
            if (kind == 'd') return new List<Node> { Node.Str("1900-01-01") };
        }
        return v;
    }

    // ------------------------------------------------------------------ DML

    static int NameEnd(List<Node> s, int i)
    {
        if (i >= s.Count || !s[i].IsName) throw SqlError.Syntax(i < s.Count ? s[i].ToString() : "end of statement");
        i++;
        while (i + 1 < s.Count && s[i].IsOp(".") && s[i + 1].IsName) i += 2;
        return i;
    }

    List<Node> Insert(List<Node> s)
    {
        int i = 1;
        if (i < s.Count && s[i].Is("INTO")) i++;
        int te = NameEnd(s, i);
        var target = s.GetRange(i, te - i);
        string table = AsciiLower(target[^1].Text);
        i = te;
        while (i < s.Count && s[i].Is("WITH") && i + 1 < s.Count && IsHintGroup(s[i + 1])) i += 2;
        var o = new List<Node> { Node.Word("INSERT"), Node.Word("INTO") };
        o.AddRange(target);
        List<string> cols = null;
        if (i < s.Count && s[i].Kind == TK.Group && !(s[i].Items.Count > 0 && s[i].Items[0].Is("SELECT")))
        {
            cols = SplitTop(s[i].Items).Select(p => AsciiLower(p.Count > 0 ? p[^1].Text : "")).ToList();
            o.Add(s[i]);
            i++;
        }
        cols ??= _schema.Columns(table)?.ToList();
        if (i >= s.Count) throw SqlError.Syntax("end of statement");
        if (s[i].Is("VALUES"))
        {
            o.Add(s[i]);
            i++;
            for (; i < s.Count; i++)
            {
                if (s[i].Kind == TK.Group)
                {
                    var vals = SplitTop(s[i].Items);
                    for (int k = 0; k < vals.Count && cols != null && k < cols.Count; k++)
                        vals[k] = FixValue(vals[k], _schema.ColumnKind(table, cols[k]));
                    o.Add(Node.Group(RewriteSeq(Join(vals))));
                }
                else o.Add(s[i]);
            }
            return o;
        }
        if (s[i].Is("DEFAULT")) { o.AddRange(s.GetRange(i, s.Count - i)); return o; }
        var src = s.GetRange(i, s.Count - i);
        if (src[0].Kind == TK.Group && src.Count == 1) src = src[0].Items;
        if (!src[0].Is("SELECT")) throw SqlError.Syntax(src[0].ToString());
        FixInsertSelect(src, table, cols);
        o.AddRange(TranslateQuery(src, out _));
        return o;
    }

    /// <summary>INSERT .. SELECT: string literals in the select list(s) aimed at number/date columns.</summary>
    void FixInsertSelect(List<Node> src, string table, List<string> cols)
    {
        if (cols == null) return;
        int start = 0;
        while (start < src.Count)
        {
            int i = start + 1;
            if (i < src.Count && (src[i].Is("DISTINCT") || src[i].Is("ALL"))) i++;
            if (i < src.Count && src[i].Is("TOP")) i += 2;
            int end = FindTop(src, i, "FROM", "WHERE", "GROUP", "ORDER", "UNION", "EXCEPT", "INTERSECT");
            int stop = end < 0 ? src.Count : end;
            int col = 0;
            for (int k = i; k < stop; k++)
            {
                if (src[k].IsOp(",")) { col++; continue; }
                if (src[k].Kind == TK.Str && col < cols.Count && (k + 1 >= stop || src[k + 1].IsOp(",") || src[k + 1].Is("AS")) && (k == i || src[k - 1].IsOp(",")))
                {
                    char kind = _schema.ColumnKind(table, cols[col]);
                    if (IsBlank(src[k])) FixBlank(src, k, kind);
                    // a string for a date / number column (SELECT DISTINCT would keep it text in PostgreSQL)
                    else if (kind == 'd') src[k] = Node.Raw("CAST(" + Emit(new List<Node> { src[k] }) + " AS timestamp)");
                    else if (kind == 'n' && decimal.TryParse(src[k].Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, out _)) src[k] = Node.Num(src[k].Text.Trim());
                }
            }
            int next = -1;
            for (int k = stop; k < src.Count; k++) if (IsSetOp(src[k])) { next = k + 1; if (next < src.Count && src[next].Is("ALL")) next++; break; }
            if (next < 0 || next >= src.Count || !src[next].Is("SELECT")) break;
            start = next;
        }
    }

    /// <summary>Table references of a FROM clause: (table lower or null, alias lower or null, name to qualify with).</summary>
    static List<(string Table, string Alias, string Ref)> FromItems(List<Node> from)
    {
        var items = new List<(string, string, string)>();
        bool expect = true;
        for (int i = 0; i < from.Count; i++)
        {
            var t = from[i];
            if (t.IsOp(",") || t.Is("JOIN") || t.Is("APPLY")) { expect = true; continue; }
            if (!expect) continue;
            string table = null, refName;
            int j;
            if (t.Kind == TK.Group) { j = i + 1; refName = null; }
            else if (t.IsName && !Keywords.Contains(t.Text) || t.Kind == TK.QIdent)
            {
                j = NameEnd(from, i);
                table = AsciiLower(from[j - 1].Text);
                refName = from[j - 1].Text;
            }
            else continue;
            if (j < from.Count && from[j].Is("AS")) j++;
            string alias = null;
            if (j < from.Count && from[j].IsName && !(from[j].Kind == TK.Word && Keywords.Contains(from[j].Text)))
            {
                alias = AsciiLower(from[j].Text);
                refName = from[j].Text;
            }
            items.Add((table, alias, refName));
            expect = false;
            i = j - 1;
        }
        return items;
    }

    /// <summary>The FROM item that an UPDATE/DELETE target names, or null.</summary>
    static (string Table, string Alias, string Ref)? TargetItem(List<Node> from, string target)
    {
        var items = FromItems(from);
        foreach (var it in items) if (it.Alias == target) return it;
        var byTable = items.Where(it => it.Table == target).ToList();
        if (byTable.Count == 1) return byTable[0];
        return null;
    }

    List<Node> Update(List<Node> s)
    {
        int i = 1;
        // UPDATE TOP (n) skips the TOP, so every matching row is updated, while SQL Server updates
        // at most n rows.
        if (i < s.Count && s[i].Is("TOP")) i += 2;
        int te = NameEnd(s, i);
        var target = s.GetRange(i, te - i);
        string tname = AsciiLower(target[^1].Text);
        i = te;
        while (i < s.Count && s[i].Is("WITH") && i + 1 < s.Count && IsHintGroup(s[i + 1])) i += 2;
        if (i >= s.Count || !s[i].Is("SET")) throw SqlError.Syntax(i < s.Count ? s[i].ToString() : "end of statement");
        i++;
        int fromAt = FindTop(s, i, "FROM");
        int whereAt = FindTop(s, i, "WHERE");
        int optAt = FindTop(s, i, "OPTION");
        int setEnd = new[] { fromAt, whereAt, optAt, s.Count }.Where(x => x >= 0).Min();
        var from = fromAt >= 0 ? s.GetRange(fromAt + 1, (whereAt >= 0 ? whereAt : optAt >= 0 ? optAt : s.Count) - fromAt - 1) : null;
        var where = whereAt >= 0 ? s.GetRange(whereAt + 1, (optAt >= 0 ? optAt : s.Count) - whereAt - 1) : null;
        var item = from != null ? TargetItem(from, tname) : null;
        string table = item?.Table ?? (_aliases.TryGetValue(tname, out var tt) ? tt : tname);

        var o = new List<Node> { Node.Word("UPDATE") };
        if (item != null)
        {
            if (item.Value.Table == null) throw new SqlError(4405, 16, "View or function is not updatable because the modification affects multiple base tables.");
            var other = OtherColumns(from, item.Value);
            var setPart = s.GetRange(i, setEnd - i);
            QualifyTargetColumns(setPart, item.Value.Table, item.Value.Ref, other);
            s = s.GetRange(0, i).Concat(setPart).Concat(s.Skip(setEnd)).ToList();
            fromAt = FindTop(s, i, "FROM"); whereAt = FindTop(s, i, "WHERE"); optAt = FindTop(s, i, "OPTION");
            setEnd = new[] { fromAt, whereAt, optAt, s.Count }.Where(x => x >= 0).Min();
            from = s.GetRange(fromAt + 1, (whereAt >= 0 ? whereAt : optAt >= 0 ? optAt : s.Count) - fromAt - 1);
            where = whereAt >= 0 ? s.GetRange(whereAt + 1, (optAt >= 0 ? optAt : s.Count) - whereAt - 1) : null;
            QualifyTargetColumns(from, item.Value.Table, item.Value.Ref, other);
            if (where != null) QualifyTargetColumns(where, item.Value.Table, item.Value.Ref, other);
            o.Add(Node.Word(item.Value.Table)); o.Add(Node.Raw("AS __t"));
        }
        else o.AddRange(target);
        o.Add(Node.Word("SET"));
        var assigns = SplitTop(s.GetRange(i, setEnd - i));
        for (int k = 0; k < assigns.Count; k++)
        {
            var a = assigns[k];
            int eq = a.FindIndex(n => n.Kind == TK.Op && n.Text is "=" or "+=" or "-=" or "*=" or "/=");
            if (eq < 1) throw SqlError.Syntax(a.Count > 0 ? a[0].ToString() : ",");
            if (a[0].Kind == TK.Param) throw new SqlError(137, 15, $"Must declare the scalar variable \"{a[0].Text}\".");
            var col = a[eq - 1];
            var rhs = a.GetRange(eq + 1, a.Count - eq - 1);
            rhs = FixValue(rhs, _schema.ColumnKind(table, AsciiLower(col.Text)));
            if (k > 0) o.Add(Node.Op(","));
            o.Add(col);
            o.Add(Node.Op("="));
            if (a[eq].Text != "=")
            {
                o.Add(col);
                o.Add(Node.Op(a[eq].Text.Substring(0, 1)));
                o.Add(Node.Group(RewriteSeq(rhs)));
            }
            else o.AddRange(RewriteSeq(rhs));
        }
        AppendFromWhere(o, "FROM", from, where, item);
        return o;
    }

    /// <summary>With the target repeated as __t, its unqualified columns would be ambiguous: qualify them with the FROM item.</summary>
    void QualifyTargetColumns(List<Node> s, string table, string refName, HashSet<string> otherCols)
    {
        for (int i = 0; i < s.Count; i++)
        {
            var t = s[i];
            if (t.Kind == TK.Group)
            {
                if (!(t.Items.Count > 0 && t.Items[0].Is("SELECT"))) QualifyTargetColumns(t.Items, table, refName, otherCols);
                continue;
            }
            if (t.Kind != TK.Word || Keywords.Contains(t.Text)) continue;
            if (i > 0 && (s[i - 1].IsOp(".") || s[i - 1].Is("AS"))) continue;
            if (i + 1 < s.Count && (s[i + 1].IsOp(".") || s[i + 1].Kind == TK.Group)) continue;
            string l = AsciiLower(t.Text);
            if (_schema.ColumnKind(table, l) == '\0' || otherCols.Contains(l) || _aliases.ContainsKey(l)) continue;
            s.Insert(i, Node.Op("."));
            s.Insert(i, Node.Word(refName));
            i += 2;
        }
    }

    HashSet<string> OtherColumns(List<Node> from, (string Table, string Alias, string Ref) item)
    {
        var set = new HashSet<string>();
        foreach (var it in FromItems(from))
        {
            if (it.Table == null || it == item) continue;
            var cols = _schema.Columns(it.Table);
            if (cols != null) set.UnionWith(cols);
        }
        return set;
    }

    void AppendFromWhere(List<Node> o, string fromWord, List<Node> from, List<Node> where, (string Table, string Alias, string Ref)? item)
    {
        if (from != null)
        {
            o.Add(Node.Raw(fromWord));
            o.AddRange(RewriteSeq(from));
        }
        var conds = new List<Node>();
        if (item != null) conds.Add(Node.Raw("__t.ctid = " + QuoteName(item.Value.Ref) + ".ctid"));
        if (where != null)
        {
            if (conds.Count > 0) { conds.Add(Node.Raw("AND")); conds.Add(Node.Group(RewriteSeq(where))); }
            else conds.AddRange(RewriteSeq(where));
        }
        if (conds.Count > 0) { o.Add(Node.Word("WHERE")); o.AddRange(conds); }
    }

    List<Node> Delete(List<Node> s)
    {
        int i = 1;
        // DELETE TOP (n) likewise deletes every matching row, not at most n as in SQL Server.
        if (i < s.Count && s[i].Is("TOP")) i += 2;
        if (i < s.Count && s[i].Is("FROM")) i++;
        int te = NameEnd(s, i);
        var target = s.GetRange(i, te - i);
        string tname = AsciiLower(target[^1].Text);
        i = te;
        string ownAlias = null;
        if (i < s.Count && s[i].Is("AS")) i++;
        if (i < s.Count && s[i].IsName && !(s[i].Kind == TK.Word && Keywords.Contains(s[i].Text))) { ownAlias = s[i].Text; i++; }
        while (i < s.Count && s[i].Is("WITH") && i + 1 < s.Count && IsHintGroup(s[i + 1])) i += 2;
        List<Node> from = null;
        int whereAt = FindTop(s, i, "WHERE");
        int optAt = FindTop(s, i, "OPTION");
        int stop = optAt >= 0 ? optAt : s.Count;
        if (i < s.Count && s[i].Is("FROM")) from = s.GetRange(i + 1, (whereAt >= 0 ? whereAt : stop) - i - 1);
        var where = whereAt >= 0 ? s.GetRange(whereAt + 1, stop - whereAt - 1) : null;
        var o = new List<Node> { Node.Word("DELETE"), Node.Word("FROM") };
        var item = from != null ? TargetItem(from, tname) : null;
        if (item != null)
        {
            if (item.Value.Table == null) throw new SqlError(4405, 16, "View or function is not updatable because the modification affects multiple base tables.");
            var other = OtherColumns(from, item.Value);
            QualifyTargetColumns(from, item.Value.Table, item.Value.Ref, other);
            if (where != null) QualifyTargetColumns(where, item.Value.Table, item.Value.Ref, other);
            o.Add(Node.Word(item.Value.Table)); o.Add(Node.Raw("AS __t"));
        }
        else
        {
            o.AddRange(target);
            if (ownAlias != null) { o.Add(Node.Word("AS")); o.Add(Node.Word(ownAlias)); }
        }
        AppendFromWhere(o, "USING", from, where, item);
        return o;
    }

    // ------------------------------------------------------------------ DDL

    void Create(List<Node> s, Stmt st)
    {
        st.Ddl = true;
        int i = 1;
        bool unique = false;
        while (i < s.Count && (s[i].Is("UNIQUE") || s[i].Is("CLUSTERED") || s[i].Is("NONCLUSTERED"))) { unique |= s[i].Is("UNIQUE"); i++; }
        if (i >= s.Count) throw SqlError.Syntax("CREATE");
        if (s[i].Is("TABLE")) { CreateTable(s, i + 1, st); return; }
        if (s[i].Is("INDEX"))
        {
            // CREATE [UNIQUE] INDEX name ON table (cols)
            string name = s[i + 1].Text;
            if (i + 3 >= s.Count || !s[i + 2].Is("ON")) throw SqlError.Syntax(name);
            int te = NameEnd(s, i + 3);
            string table = s[te - 1].Text;
            var colsGroup = s[te];
            var cols = SplitTop(colsGroup.Items).Select(p => Emit(p.Where(n => !n.Is("ASC") && !n.Is("DESC")).ToList()));
            st.Sql = $"CREATE {(unique ? "UNIQUE " : "")}INDEX {QuoteName(AsciiLower(table) + "_" + AsciiLower(name))} ON {QuoteName(table)} ({string.Join(", ", cols)})";
            return;
        }
        if (s[i].Is("VIEW"))
        {
            int te = NameEnd(s, i + 1);
            int asAt = FindTop(s, te, "AS");
            var q = s.GetRange(asAt + 1, s.Count - asAt - 1);
            st.Sql = "CREATE VIEW " + Emit(s.GetRange(i + 1, asAt - i - 1)) + " AS " + Emit(TranslateQuery(q, out _));
            return;
        }
        if (s[i].Is("DATABASE"))
        {
            st.Kind = StmtKind.CreateDatabase;
            st.Arg = s[i + 1].Text;
            return;
        }
        // Other CREATE forms, such as PROCEDURE, FUNCTION or TRIGGER, are rejected here, while SQL
        // Server accepts them.
        throw new SqlError(102, 15, $"Incorrect syntax near '{s[i]}'. (not supported by the SQL Server stand-in)");
    }

    void CreateTable(List<Node> s, int i, Stmt st)
    {
        int te = NameEnd(s, i);
        var nameNode = s[te - 1];
        string table = AsciiLower(nameNode.Text);
        if (te >= s.Count || s[te].Kind != TK.Group) throw SqlError.Syntax(nameNode.Text);
        var defs = SplitTop(s[te].Items);
        var outDefs = new List<string>();
        var names = new List<(string col, string name, string type)> { ("", nameNode.Text, "") };
        foreach (var d in defs)
        {
            if (d.Count == 0) continue;
            if (d[0].Is("CONSTRAINT") || d[0].Is("PRIMARY") || d[0].Is("UNIQUE") || d[0].Is("FOREIGN") || d[0].Is("CHECK") || d[0].Is("INDEX"))
            {
                var c = TableConstraint(d);
                if (c != null) outDefs.Add(c);
                continue;
            }
            var (sql, colName, type) = ColumnDef(d, table);
            outDefs.Add(sql);
            names.Add((AsciiLower(colName), colName, type));
        }
        st.Sql = "CREATE TABLE " + QuoteName(nameNode.Text) + " (" + string.Join(", ", outDefs) + ")";
        st.After.Add("DELETE FROM mssql.names WHERE tbl = " + Emit(new List<Node> { Node.Str(table) }));
        st.After.Add(NamesInsert(table, names));
    }

    static string NamesInsert(string table, List<(string col, string name, string type)> names)
    {
        var sb = new StringBuilder("INSERT INTO mssql.names (tbl, col, name, sqltype) VALUES ");
        for (int k = 0; k < names.Count; k++)
        {
            if (k > 0) sb.Append(", ");
            sb.Append('(').Append(Lit(table)).Append(", ").Append(Lit(names[k].col)).Append(", ").Append(Lit(names[k].name)).Append(", ").Append(Lit(names[k].type)).Append(')');
        }
        sb.Append(" ON CONFLICT (tbl, col) DO UPDATE SET name = EXCLUDED.name, sqltype = EXCLUDED.sqltype");
        return sb.ToString();
    }

    static string Lit(string s) => "'" + s.Replace("'", "''") + "'";

    string TableConstraint(List<Node> d)
    {
        int i = 0;
        string name = null;
        if (d[i].Is("CONSTRAINT")) { name = d[i + 1].Text; i += 2; }
        if (i >= d.Count) return null;
        string prefix = name != null ? "CONSTRAINT " + QuoteName(name) + " " : "";
        if (d[i].Is("PRIMARY") || d[i].Is("UNIQUE"))
        {
            string kw = d[i].Is("PRIMARY") ? "PRIMARY KEY" : "UNIQUE";
            var g = d.Skip(i).FirstOrDefault(n => n.Kind == TK.Group);
            if (g == null) throw SqlError.Syntax(kw);
            var cols = SplitTop(g.Items).Select(p => Emit(p.Where(n => !n.Is("ASC") && !n.Is("DESC")).ToList()));
            return prefix + kw + " (" + string.Join(", ", cols) + ")";
        }
        if (d[i].Is("CHECK")) return prefix + Emit(RewriteSeq(d.GetRange(i, d.Count - i)));
        // FOREIGN KEY table constraints are dropped, so no referential check happens, unlike in
        // SQL Server, which enforces them.
        return null; // FOREIGN KEY, DEFAULT .. FOR: not kept
    }

    (string sql, string name, string type) ColumnDef(List<Node> d, string table)
    {
        var colNode = d[0];
        if (d.Count < 2 || !d[1].IsName) throw SqlError.Syntax(colNode.Text);
        string tname = d[1].Text;
        int i = 2;
        List<Node> targs = null;
        if (i < d.Count && d[i].Kind == TK.Group) { targs = d[i].Items; i++; }
        var pg = MapType(tname, targs, true);
        string typeText = tname + (targs != null ? "(" + string.Join("", targs.Select(n => n.Text)) + ")" : "");
        var sb = new StringBuilder(QuoteName(colNode.Text)).Append(' ');
        bool identity = false, notNull = false, pk = false, uniq = false;
        string def = null, check = null;
        while (i < d.Count)
        {
            var t = d[i];
            // A column's own COLLATE is skipped. MapType gives every DDL string column the
            // mssql.ci collation, so a case-sensitive collation written here is not kept.
            if (t.Is("COLLATE")) { i += 2; continue; }
            // The IDENTITY (seed, increment) group is skipped. The column becomes GENERATED BY
            // DEFAULT AS IDENTITY with PostgreSQL's defaults, so a seed or step other than 1 is
            // not kept as SQL Server would keep it.
            if (t.Is("IDENTITY")) { identity = true; i++; if (i < d.Count && d[i].Kind == TK.Group) i++; continue; }
            if (t.Is("NOT") && i + 1 < d.Count && d[i + 1].Is("NULL")) { notNull = true; i += 2; continue; }
            if (t.Is("NOT") && i + 1 < d.Count && d[i + 1].Is("FOR")) { i += 3; continue; } // NOT FOR REPLICATION
            if (t.Is("NULL")) { i++; continue; }
            if (t.Is("CONSTRAINT")) { i += 2; continue; }
            // CLUSTERED and NONCLUSTERED are ignored; the key becomes an ordinary PostgreSQL
            // primary key.
            if (t.Is("PRIMARY")) { pk = true; i += 2; while (i < d.Count && (d[i].Is("CLUSTERED") || d[i].Is("NONCLUSTERED"))) i++; continue; }
            if (t.Is("UNIQUE")) { uniq = true; i++; while (i < d.Count && (d[i].Is("CLUSTERED") || d[i].Is("NONCLUSTERED"))) i++; continue; }
            // ROWGUIDCOL, SPARSE and FILESTREAM are accepted and have no effect here.
            if (t.Is("ROWGUIDCOL") || t.Is("SPARSE") || t.Is("FILESTREAM")) { i++; continue; }
            if (t.Is("CHECK") && i + 1 < d.Count) { check = Emit(RewriteSeq(d.GetRange(i, 2))); i += 2; continue; }
            // A column-level REFERENCES clause, with its ON DELETE or UPDATE actions, is skipped,
            // so no foreign key is created or enforced, unlike in SQL Server.
            if (t.Is("REFERENCES"))
            {
                i++;
                i = NameEnd(d, i);
                if (i < d.Count && d[i].Kind == TK.Group) i++;
                while (i + 2 < d.Count + 1 && i < d.Count && d[i].Is("ON")) i += 3; // ON DELETE/UPDATE action
                continue;
            }
            if (t.Is("DEFAULT"))
            {
                i++;
                int j = i;
                if (j < d.Count && d[j].IsOp("-")) j++;
                if (j < d.Count && d[j].Kind == TK.Word && j + 1 < d.Count && d[j + 1].Kind == TK.Group) j += 2;
                else j++;
                var e = d.GetRange(i, j - i);
                var unwrapped = e;
                while (unwrapped.Count == 1 && unwrapped[0].Kind == TK.Group) unwrapped = unwrapped[0].Items;
                unwrapped = FixValue(unwrapped, pg.Kind);
                def = Emit(RewriteSeq(unwrapped));
                i = j;
                continue;
            }
            throw SqlError.Syntax(t.ToString());
        }
        sb.Append(pg.Type);
        if (identity) sb.Append(" GENERATED BY DEFAULT AS IDENTITY");
        if (notNull) sb.Append(" NOT NULL");
        if (def != null) sb.Append(" DEFAULT ").Append(def);
        if (pk) sb.Append(" PRIMARY KEY");
        if (uniq) sb.Append(" UNIQUE");
        if (check != null) sb.Append(' ').Append(check);
        return (sb.ToString(), colNode.Text, typeText);
    }

    void Drop(List<Node> s, Stmt st)
    {
        st.Ddl = true;
        if (s.Count < 3) throw SqlError.Syntax("DROP");
        string what = s[1].Upper;
        int i = 2;
        bool ifExists = false;
        if (i + 1 < s.Count && s[i].Is("IF") && s[i + 1].Is("EXISTS")) { ifExists = true; i += 2; }
        var names = SplitTop(s.GetRange(i, s.Count - i));
        switch (what)
        {
            case "TABLE":
            case "VIEW":
                st.Sql = "DROP " + what + (ifExists ? " IF EXISTS " : " ") + string.Join(", ", names.Select(p => QuoteName(p[^1].Text)));
                if (what == "TABLE")
                    foreach (var p in names) st.After.Add("DELETE FROM mssql.names WHERE tbl = " + Lit(AsciiLower(p[^1].Text)));
                break;
            case "INDEX":
                {
                    var p = names[0];
                    string idx, tbl;
                    int on = p.FindIndex(n => n.Is("ON"));
                    if (on >= 0) { idx = p[0].Text; tbl = p[^1].Text; }
                    else { tbl = p[0].Text; idx = p[^1].Text; }
                    st.Sql = "DROP INDEX" + (ifExists ? " IF EXISTS " : " ") + QuoteName(AsciiLower(tbl) + "_" + AsciiLower(idx));
                    break;
                }
            case "DATABASE":
                st.Kind = StmtKind.DropDatabase;
                st.Arg = names[0][0].Text;
                break;
            default:
                throw new SqlError(102, 15, $"Incorrect syntax near '{s[1]}'. (not supported by the SQL Server stand-in)");
        }
    }

    void Alter(List<Node> s, Stmt st)
    {
        st.Ddl = true;
        if (s.Count < 4 || !s[1].Is("TABLE")) throw new SqlError(102, 15, "Incorrect syntax near 'ALTER'. (not supported by the SQL Server stand-in)");
        int te = NameEnd(s, 2);
        var nameNode = s[te - 1];
        string table = AsciiLower(nameNode.Text);
        int i = te;
        var head = "ALTER TABLE " + QuoteName(nameNode.Text) + " ";
        if (s[i].Is("ADD"))
        {
            var defs = SplitTop(s.GetRange(i + 1, s.Count - i - 1));
            var parts = new List<string>();
            var names = new List<(string, string, string)>();
            foreach (var d in defs)
            {
                if (d[0].Is("CONSTRAINT") || d[0].Is("PRIMARY") || d[0].Is("UNIQUE") || d[0].Is("FOREIGN") || d[0].Is("CHECK"))
                {
                    // CONSTRAINT df DEFAULT x FOR col
                    int dfl = d.FindIndex(n => n.Is("DEFAULT"));
                    int forAt = d.FindIndex(n => n.Is("FOR"));
                    if (dfl >= 0 && forAt > dfl)
                    {
                        var col = d[forAt + 1].Text;
                        var e = d.GetRange(dfl + 1, forAt - dfl - 1);
                        while (e.Count == 1 && e[0].Kind == TK.Group) e = e[0].Items;
                        parts.Add("ALTER COLUMN " + QuoteName(col) + " SET DEFAULT " + Emit(RewriteSeq(FixValue(e, _schema.ColumnKind(table, AsciiLower(col))))));
                        continue;
                    }
                    var c = TableConstraint(d);
                    if (c != null) parts.Add("ADD " + c);
                    continue;
                }
                var (sql, colName, type) = ColumnDef(d, table);
                parts.Add("ADD COLUMN " + sql);
                names.Add((AsciiLower(colName), colName, type));
            }
            st.Sql = head + string.Join(", ", parts);
            if (names.Count > 0) st.After.Add(NamesInsert(table, names));
            return;
        }
        if (s[i].Is("DROP"))
        {
            i++;
            bool constraint = s[i].Is("CONSTRAINT");
            if (s[i].Is("COLUMN") || constraint) i++;
            var cols = SplitTop(s.GetRange(i, s.Count - i));
            st.Sql = head + string.Join(", ", cols.Select(c => "DROP " + (constraint ? "CONSTRAINT " : "COLUMN ") + QuoteName(c[^1].Text)));
            if (!constraint)
                foreach (var c in cols) st.After.Add("DELETE FROM mssql.names WHERE tbl = " + Lit(table) + " AND col = " + Lit(AsciiLower(c[^1].Text)));
            return;
        }
        if (s[i].Is("ALTER") && i + 1 < s.Count && s[i + 1].Is("COLUMN"))
        {
            var d = s.GetRange(i + 2, s.Count - i - 2);
            string col = d[0].Text;
            int k = 2;
            List<Node> targs = null;
            if (k < d.Count && d[k].Kind == TK.Group) { targs = d[k].Items; k++; }
            var pg = MapType(d[1].Text, targs, true);
            bool notNull = k + 1 < d.Count && d[k].Is("NOT") && d[k + 1].Is("NULL");
            st.Sql = head + "ALTER COLUMN " + QuoteName(col) + " TYPE " + pg.Type + ", ALTER COLUMN " + QuoteName(col) + (notNull ? " SET NOT NULL" : " DROP NOT NULL");
            string typeText = d[1].Text + (targs != null ? "(" + string.Join("", targs.Select(n => n.Text)) + ")" : "");
            st.After.Add(NamesInsert(table, new List<(string, string, string)> { (AsciiLower(col), col, typeText) }));
            return;
        }
        throw new SqlError(102, 15, $"Incorrect syntax near '{s[i]}'. (not supported by the SQL Server stand-in)");
    }

    // ------------------------------------------------------------------ output

    /// <summary>PostgreSQL text of the nodes.</summary>
    public static string Emit(List<Node> s)
    {
        var sb = new StringBuilder();
        Emit(s, sb);
        return sb.ToString();
    }

    static void Emit(List<Node> s, StringBuilder sb)
    {
        for (int i = 0; i < s.Count; i++)
        {
            var t = s[i];
            var prev = i > 0 ? s[i - 1] : null;
            bool glue = prev == null || prev.IsOp(".") || t.IsOp(".") || t.IsOp(",") || (t.Kind == TK.Group && prev.Kind == TK.Word && !Keywords.Contains(prev.Text));
            if (!glue && sb.Length > 0 && sb[^1] != '(') sb.Append(' ');
            switch (t.Kind)
            {
                case TK.Word:
                    {
                        bool isFunc = i + 1 < s.Count && s[i + 1].Kind == TK.Group;
                        if (!isFunc && PgReserved.Contains(t.Text))
                            sb.Append('"').Append(AsciiLower(t.Text)).Append('"');
                        else sb.Append(t.Text);
                        break;
                    }
                case TK.QIdent: sb.Append('"').Append(AsciiLower(t.Text).Replace("\"", "\"\"")).Append('"'); break;
                // NUL characters are removed from string literals, since PostgreSQL text cannot
                // hold them. SQL Server strings can contain them.
                case TK.Str: sb.Append('\'').Append(t.Text.Replace("'", "''").Replace("\0", "")).Append('\''); break;
                case TK.Group: sb.Append('('); Emit(t.Items, sb); sb.Append(')'); break;
                case TK.Param: throw new SqlError(137, 15, $"Must declare the scalar variable \"{t.Text}\".");
                default: sb.Append(t.Text); break;
            }
        }
    }
}
