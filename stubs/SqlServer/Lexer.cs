// Stand-in for Microsoft SQL Server (MiteRio): T-SQL tokens.
// Splits T-SQL text into words, [bracketed]/"quoted" names, 'strings' (N'..' too), numbers, @parameters and
// operators; any Unicode white space (e.g. the full-width space U+3000) separates tokens; comments are dropped.
// Parentheses are then nested into groups, which the translator rewrites.
using System.Globalization;
using System.Text;

namespace MiteRio.SqlServerStandIn;

public enum TK { Word, QIdent, Str, Num, Param, Var, Op, Raw, Group }

/// <summary>A token, or a parenthesised group of nodes.</summary>
public sealed class Node
{
    public TK Kind;
    public string Text;          // word/op/number text, string value (unescaped), name without quotes, raw PostgreSQL text
    public List<Node> Items;     // group content
    public bool Space = true;    // (unused for raw) whether a space may precede it

    public Node(TK kind, string text) { Kind = kind; Text = text; }
    public static Node Group(List<Node> items) => new(TK.Group, "()") { Items = items };
    public static Node Raw(string text) => new(TK.Raw, text);
    public static Node Word(string text) => new(TK.Word, text);
    public static Node Op(string text) => new(TK.Op, text);
    public static Node Str(string text) => new(TK.Str, text);
    public static Node Num(string text) => new(TK.Num, text);

    public bool Is(string word) => Kind == TK.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
    public bool IsOp(string op) => Kind == TK.Op && Text == op;
    public bool IsName => Kind == TK.Word || Kind == TK.QIdent;
    public string Upper => Text.ToUpperInvariant();
    public override string ToString() => Kind == TK.Group ? "(" + string.Join(" ", Items) + ")" : Text;
}

public sealed class SqlError : Exception
{
    public int Number;
    public byte Severity;
    public byte State = 1;
    public SqlError(int number, byte severity, string message) : base(message) { Number = number; Severity = severity; }
    public static SqlError Syntax(string near) => new(102, 15, $"Incorrect syntax near '{near}'.");
}

public static class Lexer
{
    static bool IsWordStart(char c) => char.IsLetter(c) || c == '_' || c == '#' || c > 0x7F && !char.IsWhiteSpace(c) && !IsFullWidthPunct(c);
    static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$' || c == '@' || c > 0x7F && !char.IsWhiteSpace(c) && !IsFullWidthPunct(c);
    static bool IsFullWidthPunct(char c) => c == '\uFF08' || c == '\uFF09' || c == '\uFF0C' || c == '\u3001';
    public static bool IsSpace(char c) => char.IsWhiteSpace(c) || c == '\uFEFF' || c == '\u200B';

    /// <summary>Tokens of the text; parameters found in <paramref name="args"/> become literals.</summary>
    public static List<Node> Tokenize(string sql, IDictionary<string, Node> args = null)
    {
        var list = new List<Node>();
        int i = 0, n = sql.Length;
        while (i < n)
        {
            char c = sql[i];
            if (IsSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < n && sql[i + 1] == '-')
            {
                while (i < n && sql[i] != '\n') i++;
                continue;
            }
            if (c == '/' && i + 1 < n && sql[i + 1] == '*')
            {
                int depth = 0;
                while (i < n)
                {
                    if (i + 1 < n && sql[i] == '/' && sql[i + 1] == '*') { depth++; i += 2; }
                    else if (i + 1 < n && sql[i] == '*' && sql[i + 1] == '/') { depth--; i += 2; if (depth == 0) break; }
                    else i++;
                }
                continue;
            }
            if ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\'')
            {
                i++;
                // The N prefix is dropped, so N'abc' and 'abc' give the same Str token, while SQL
                // Server types the first nvarchar and the second varchar.
                list.Add(Node.Str(ReadQuoted(sql, ref i, '\'', '\'')));
                continue;
            }
            if (c == '\'') { list.Add(Node.Str(ReadQuoted(sql, ref i, '\'', '\''))); continue; }
            if (c == '[') { list.Add(new Node(TK.QIdent, ReadQuoted(sql, ref i, '[', ']'))); continue; }
            if (c == '"') { list.Add(new Node(TK.QIdent, ReadQuoted(sql, ref i, '"', '"'))); continue; }
            if (c == '0' && i + 1 < n && (sql[i + 1] == 'x' || sql[i + 1] == 'X'))
            {
                int s = i; i += 2;
                while (i < n && Uri.IsHexDigit(sql[i])) i++;
                // A binary literal is passed on as PostgreSQL bytea text instead of a SQL Server
                // binary value: 0x1F becomes the Raw token '\x1F'::bytea, and a bare 0x gives an
                // empty bytea.
                list.Add(Node.Raw("'\\x" + sql.Substring(s + 2, i - s - 2) + "'::bytea"));
                continue;
            }
            if (char.IsDigit(c) || c == '.' && i + 1 < n && char.IsDigit(sql[i + 1]))
            {
                int s = i;
                while (i < n && char.IsDigit(sql[i])) i++;
                if (i < n && sql[i] == '.') { i++; while (i < n && char.IsDigit(sql[i])) i++; }
                if (i < n && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < n && (char.IsDigit(sql[i + 1]) || (sql[i + 1] == '-' || sql[i + 1] == '+') && i + 2 < n && char.IsDigit(sql[i + 2])))
                {
                    i += 2;
                    while (i < n && char.IsDigit(sql[i])) i++;
                }
                list.Add(Node.Num(sql.Substring(s, i - s)));
                continue;
            }
            if (c == '@')
            {
                int s = i;
                i++;
                bool sys = i < n && sql[i] == '@';
                if (sys) i++;
                while (i < n && IsWordChar(sql[i])) i++;
                string name = sql.Substring(s, i - s);
                if (sys) list.Add(new Node(TK.Var, name));
                else if (args != null && args.TryGetValue(name.ToLowerInvariant(), out var lit)) list.Add(lit);
                else list.Add(new Node(TK.Param, name));
                continue;
            }
            if (IsWordStart(c))
            {
                int s = i;
                while (i < n && IsWordChar(sql[i])) i++;
                list.Add(Node.Word(sql.Substring(s, i - s)));
                continue;
            }
            // operators
            if (i + 1 < n)
            {
                string two = sql.Substring(i, 2);
                if (two is "<>" or "!=" or "<=" or ">=" or "!<" or "!>" or "+=" or "-=" or "*=" or "/=" or "::" or "||")
                {
                    list.Add(Node.Op(two));
                    i += 2;
                    continue;
                }
            }
            if (c == '\uFF08') c = '(';
            else if (c == '\uFF09') c = ')';
            else if (c == '\uFF0C' || c == '\u3001') c = ',';
            // SQL Server reads "< =", "> =", "< >" and "! =" (blanks between the two signs) as one operator
            if (c is '<' or '>' or '!')
            {
                int k = i + 1;
                while (k < n && (sql[k] == ' ' || sql[k] == '\t' || sql[k] == '\u3000')) k++;
                if (k > i + 1 && k < n && (sql[k] == '=' || (c == '<' && sql[k] == '>')))
                {
                    list.Add(Node.Op(c.ToString() + sql[k]));
                    i = k + 1;
                    continue;
                }
            }
            list.Add(Node.Op(c.ToString()));
            i++;
        }
        return list;
    }

    static string ReadQuoted(string sql, ref int i, char open, char close)
    {
        var sb = new StringBuilder();
        i++; // opening quote
        while (true)
        {
            if (i >= sql.Length) throw new SqlError(105, 15, $"Unclosed quotation mark after the character string '{sb}'.");
            char c = sql[i];
            if (c == close)
            {
                if (i + 1 < sql.Length && sql[i + 1] == close) { sb.Append(close); i += 2; continue; }
                i++;
                break;
            }
            sb.Append(c);
            i++;
        }
        return sb.ToString();
    }

    /// <summary>Nests parentheses into groups.</summary>
    public static List<Node> Nest(List<Node> flat)
    {
        var stack = new Stack<List<Node>>();
        var cur = new List<Node>();
        foreach (var t in flat)
        {
            if (t.IsOp("(")) { stack.Push(cur); cur = new List<Node>(); }
            else if (t.IsOp(")"))
            {
                if (stack.Count == 0) throw SqlError.Syntax(")");
                var g = Node.Group(cur);
                cur = stack.Pop();
                cur.Add(g);
            }
            else cur.Add(t);
        }
        if (stack.Count > 0) throw SqlError.Syntax("(");
        return cur;
    }

    /// <summary>A SQL literal for a value (used for RPC parameters).</summary>
    public static Node Literal(object v)
    {
        switch (v)
        {
            case null:
            case DBNull: return Node.Word("NULL");
            case string s: return Node.Str(s);
            case bool b: return Node.Num(b ? "1" : "0");
            case DateTime d: return Node.Raw("'" + d.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", CultureInfo.InvariantCulture).TrimEnd('.') + "'::timestamp");
            case DateTimeOffset dto: return Node.Str(dto.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFFzzz", CultureInfo.InvariantCulture));
            case TimeSpan ts: return Node.Str(ts.ToString("c", CultureInfo.InvariantCulture));
            case byte[] bytes: return Node.Raw("'\\x" + Convert.ToHexString(bytes) + "'::bytea");
            case Guid g: return Node.Str(g.ToString());
            case double dbl: return Node.Num(dbl.ToString("R", CultureInfo.InvariantCulture));
            case float f: return Node.Num(f.ToString("R", CultureInfo.InvariantCulture));
            case IFormattable num:
                {
                    string t = num.ToString(null, CultureInfo.InvariantCulture);
                    return t.StartsWith('-') ? Node.Raw("(" + t + ")") : Node.Num(t);
                }
            default: return Node.Str(v.ToString());
        }
    }
}
