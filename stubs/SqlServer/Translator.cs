// Stands in for Microsoft SQL Server: tokenizer-based rewriter from T-SQL to MariaDB SQL.
using System.Globalization;
using System.Text;

namespace SqlServerStandIn;

enum TK { Word, QId, Str, Num, Var, Op, LP, RP, Comma, Dot, Semi, Raw }

class Tok
{
    public TK K; public string T; public char Hint; public int Pos;
    public Tok(TK k, string t, char hint = '\0') { K = k; T = t; Hint = hint; }
    public bool Is(string w) => K == TK.Word && string.Equals(T, w, StringComparison.OrdinalIgnoreCase);
    public bool IsName => K == TK.Word || K == TK.QId;
    public string U => T.ToUpperInvariant();
}

// A node: a token, or a parenthesised group (Bare: a span shown without parentheses, e.g. CASE..END).
class N
{
    public Tok T; public List<N> G; public bool Bare;
    public static N Of(Tok t) => new() { T = t };
    public static N Grp(List<N> g, bool bare = false) => new() { G = g, Bare = bare };
    public bool Is(string w) => T != null && T.Is(w);
    public bool IsGrp => G != null && !Bare;
    public bool Op(string o) => T != null && T.K == TK.Op && T.T == o;
    public TK? K => T?.K;
}

static class Lexer
{
    static bool IdChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$' || c == '@';

    public static List<Tok> Lex(string s)
    {
        var r = new List<Tok>();
        int i = 0, n = s.Length;
        while (i < n)
        {
            char c = s[i]; int st = i;
            if (char.IsWhiteSpace(c) || c == '\0') { i++; continue; }
            if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < n && s[i + 1] == '*')
            {
                int depth = 0;
                while (i < n)
                {
                    if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { depth++; i += 2; }
                    else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { depth--; i += 2; if (depth == 0) break; }
                    else i++;
                }
                continue;
            }
            Tok t;
            if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
            {
                if (c != '\'') i++;
                t = new Tok(TK.Str, Quoted(s, ref i, '\'', '\''));
            }
            else if (c == '[') t = new Tok(TK.QId, Quoted(s, ref i, '[', ']'));
            else if (c == '"') t = new Tok(TK.QId, Quoted(s, ref i, '"', '"'));
            else if (c == '`') t = new Tok(TK.QId, Quoted(s, ref i, '`', '`'));
            else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
            {
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
                { i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++; }
                else
                {
                    while (i < n && char.IsDigit(s[i])) i++;
                    if (i < n && s[i] == '.') { i++; while (i < n && char.IsDigit(s[i])) i++; }
                    if (i + 1 < n && (s[i] == 'e' || s[i] == 'E') && (char.IsDigit(s[i + 1]) || ((s[i + 1] == '+' || s[i + 1] == '-') && i + 2 < n && char.IsDigit(s[i + 2]))))
                    { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                }
                t = new Tok(TK.Num, s[st..i]);
            }
            else if (c == '@') { i++; while (i < n && IdChar(s[i])) i++; t = new Tok(TK.Var, s[st..i]); }
            else if (char.IsLetter(c) || c == '_' || c == '#')
            { while (i < n && IdChar(s[i]) && s[i] != '@') i++; t = new Tok(TK.Word, s[st..i]); }
            else if (c == '(') { i++; t = new Tok(TK.LP, "("); }
            else if (c == ')') { i++; t = new Tok(TK.RP, ")"); }
            else if (c == ',') { i++; t = new Tok(TK.Comma, ","); }
            else if (c == '.') { i++; t = new Tok(TK.Dot, "."); }
            else if (c == ';') { i++; t = new Tok(TK.Semi, ";"); }
            else
            {
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two is "<=" or ">=" or "<>" or "!=" or "!<" or "!>" or ":=" or "||" or "+=" or "-=" or "*=" or "/=")
                { i += 2; t = new Tok(TK.Op, two); }
                else { i++; t = new Tok(TK.Op, c.ToString()); }
            }
            t.Pos = st;
            r.Add(t);
        }
        return r;
    }

    static string Quoted(string s, ref int i, char open, char close)
    {
        var sb = new StringBuilder(); i++;
        while (i < s.Length)
        {
            if (s[i] == close)
            {
                if (i + 1 < s.Length && s[i + 1] == close) { sb.Append(close); i += 2; continue; }
                i++; return sb.ToString();
            }
            sb.Append(s[i++]);
        }
        throw new SqlError(105, $"Unclosed quotation mark after the character string '{sb}'.");
    }
}

class SqlError : Exception
{
    public int Number; public int Class;
    public SqlError(int number, string msg, int cls = 16) : base(msg) { Number = number; Class = cls; }
}

class Translator
{
    static readonly StringComparer CI = StringComparer.OrdinalIgnoreCase;
    public Func<HashSet<string>, string, string> ColumnType = (_, _) => null;   // MariaDB DATA_TYPE of a column
    public Func<string, string, bool> Nullable = (_, _) => false;                 // (table, column) of the database allows NULL
    public Func<string, List<(string name, bool ident)>> TableCols = _ => new();   // a table's columns in order
    public string IdentityInsert;                                                  // the table IDENTITY_INSERT is ON for
    public Dictionary<string, char> VarTypes = new(CI);
    public Func<string, string> Global = _ => null;                              // @@NAME -> SQL literal
    public string DbName = "master", Login = "sa", Host = "";
    public bool AssignOnly;
    public double TopPercent = -1;
    HashSet<string> names = new(CI);
    int aliasNo;

    // MariaDB reserved words that T-SQL code uses as plain identifiers.
    static readonly HashSet<string> MyReserved = new(CI) {
        "ACCESSIBLE","ANALYZE","CHANGE","CONDITION","CURRENT_ROLE","DATABASES","DELAYED","DIV","DUAL","EACH","ELSEIF","ENCLOSED","ESCAPED",
        "FORCE","GENERAL","HIGH_PRIORITY","IGNORE","INFILE","INOUT","INTERVAL","ITERATE","KEYS","LEADING","LEAVE","LIMIT","LINES","LOAD",
        "LOCALTIME","LOCALTIMESTAMP","LOCK","LONG","LOOP","LOW_PRIORITY","MATCH","MAXVALUE","MOD","MODIFIES","OPTIMIZE","OPTIONALLY","OUT",
        "OUTFILE","PURGE","RANGE","READ","READS","RECURSIVE","REGEXP","RELEASE","RENAME","REPEAT","REQUIRE","RETURNING","RLIKE","ROWS",
        "SCHEMAS","SENSITIVE","SEPARATOR","SHOW","SIGNAL","SLOW","SPATIAL","SPECIFIC","SQL","SQLEXCEPTION","SQLSTATE","SQLWARNING","SSL",
        "STARTING","STRAIGHT_JOIN","TERMINATED","UNDO","UNLOCK","UNSIGNED","USAGE","XOR","YEAR_MONTH","ZEROFILL","WINDOW","INT1","INT2",
        "INT3","INT4","INT8","FLOAT4","FLOAT8","MIDDLEINT","BLOB","DELETE_DOMAIN_ID","PAGE_CHECKSUM","STATS_PERSISTENT" };

    static readonly HashSet<string> Boundary = new(CI) {
        "SELECT","FROM","WHERE","AND","OR","NOT","ON","AS","WHEN","THEN","ELSE","END","CASE","SET","GROUP","ORDER","BY","HAVING","LIKE",
        "BETWEEN","IN","IS","UNION","ALL","JOIN","INNER","OUTER","CROSS","FULL","VALUES","INTO","DISTINCT","TOP","PERCENT","ASC","DESC",
        "EXISTS","INSERT","UPDATE","DELETE","WITH","ESCAPE","ANY","SOME","LIMIT","COLLATE","OVER","PARTITION","IF","RETURN","PRINT",
        "DECLARE","EXEC","EXECUTE","CREATE","ALTER","DROP","TABLE","VIEW","INDEX","DEFAULT","PRIMARY","KEY","REFERENCES","CHECK",
        "CONSTRAINT","IDENTITY","WHILE","TRUNCATE","USE","EXCEPT","INTERSECT","LEFT","RIGHT" };

    // ---------------------------------------------------------------- tree and rendering
    public static List<N> Tree(List<Tok> ts, int from = 0, int to = -1)
    {
        if (to < 0) to = ts.Count;
        var stack = new Stack<List<N>>(); var cur = new List<N>();
        for (int i = from; i < to; i++)
        {
            var t = ts[i];
            if (t.K == TK.LP) { stack.Push(cur); cur = new List<N>(); }
            else if (t.K == TK.RP)
            {
                if (stack.Count == 0) throw new SqlError(102, "Incorrect syntax near ')'.");
                var g = N.Grp(cur); cur = stack.Pop(); cur.Add(g);
            }
            else cur.Add(N.Of(t));
        }
        if (stack.Count > 0) throw new SqlError(102, "Incorrect syntax near '('.");
        return cur;
    }

    public static string Render(List<N> l) { var sb = new StringBuilder(); RenderTo(sb, l); return sb.ToString(); }

    static void RenderTo(StringBuilder sb, List<N> l)
    {
        for (int i = 0; i < l.Count; i++)
        {
            var n = l[i]; var prev = i > 0 ? l[i - 1] : null;
            if (n.G != null)
            {
                if (n.Bare) { Sp(sb, prev, n); RenderTo(sb, n.G); continue; }
                if (!(prev != null && prev.T != null && (prev.T.K == TK.Word || prev.T.K == TK.QId))) Sp(sb, prev, n);
                sb.Append('('); RenderTo(sb, n.G); sb.Append(')');
                continue;
            }
            var t = n.T;
            if (!(t.K is TK.Comma or TK.Dot or TK.Semi) && !(prev?.T?.K == TK.Dot)) Sp(sb, prev, n);
            sb.Append(t.K switch
            {
                TK.QId => "`" + t.T.Replace("`", "``") + "`",
                TK.Str => "'" + t.T.Replace("'", "''") + "'",
                TK.Word when MyReserved.Contains(t.T) && !(i + 1 < l.Count && l[i + 1].IsGrp) => "`" + t.T + "`",
                _ => t.T
            });
        }
    }

    static void Sp(StringBuilder sb, N prev, N cur)
    {
        if (sb.Length > 0 && sb[^1] != '(' && sb[^1] != ' ') sb.Append(' ');
    }

    static N W(string s) => N.Of(new Tok(TK.Word, s));
    static N R(string s) => N.Of(new Tok(TK.Raw, s));
    static N S(string s) => N.Of(new Tok(TK.Str, s));
    static N Comma() => N.Of(new Tok(TK.Comma, ","));
    static N Call(string f, params List<N>[] args)
    {
        var g = new List<N>();
        for (int i = 0; i < args.Length; i++) { if (i > 0) g.Add(Comma()); g.AddRange(args[i]); }
        return N.Grp(g);
    }
    static List<N> L(params N[] ns) => ns.ToList();

    static List<List<N>> SplitCommas(List<N> l)
    {
        var r = new List<List<N>> { new() };
        foreach (var n in l) { if (n.K == TK.Comma) r.Add(new()); else r[^1].Add(n); }
        if (l.Count == 0) r.Clear();
        return r;
    }
    static List<N> JoinCommas(List<List<N>> parts)
    {
        var r = new List<N>();
        for (int i = 0; i < parts.Count; i++) { if (i > 0) r.Add(Comma()); r.AddRange(parts[i]); }
        return r;
    }

    // ---------------------------------------------------------------- entry point
    public string Translate(List<Tok> toks)
    {
        foreach (var t in toks) if (t.IsName) names.Add(t.T); else if (t.K == TK.Op && t.T == "?") throw new SqlError(102, "Incorrect syntax near '?'.");
        var l = Tree(toks);
        if (l.Count == 0) return null;
        Names(l);
        string w0 = l[0].T?.U ?? "", w1 = l.Count > 1 ? l[1].T?.U ?? "" : "";
        if (w0 == "CREATE" && w1 == "TABLE") return CreateTable(l);
        if (w0 == "ALTER" && w1 == "TABLE") return AlterTable(l);
        if (w0 == "CREATE" && l.Take(5).Any(n => n.Is("INDEX"))) return CreateIndex(l);
        if (w0 == "DROP" && w1 == "INDEX") return DropIndex(l);
        if (w0 == "ALTER" && w1 == "VIEW") { l[0] = R("CREATE OR REPLACE"); }
        if (w0 == "DELETE" && l.Count > 1 && !l[1].Is("FROM") && !l[1].Is("TOP")) l.Insert(1, W("FROM"));
        if (w0 == "DELETE" && l.Count > 3 && l[1].Is("TOP") && !l[3].Is("FROM")) l.Insert(3, W("FROM"));
        if (w0 == "CREATE" && w1 == "VIEW")
        {   // WITH SCHEMABINDING/ENCRYPTION before AS
            int a = l.FindIndex(n => n.Is("AS"));
            int w = l.FindIndex(n => n.Is("WITH"));
            // Options between WITH and AS, such as SCHEMABINDING or ENCRYPTION, are dropped
            // without effect here. In SQL Server, SCHEMABINDING stops the tables the view uses
            // from being changed in ways that would affect the view.
            if (w > 0 && a > w) l.RemoveRange(w, a - w);
        }
        Top(l, true);
        if (w0 == "INSERT") Identity(l);
        BitAssign(l);
        l = Arith(l);
        if (w0 == "SELECT") { SelectList(l); UnionOrder(l); }
        UnionTypes(l);
        l = Funcs(l);
        Hints(l);
        return Render(l);
    }

    // ---------------------------------------------------------------- names: dbo., db..t, catalog views
    static readonly Dictionary<string, string> Catalog = new(StringComparer.OrdinalIgnoreCase)
    {
        ["sysdatabases"] = "sysdatabases", ["sys.sysdatabases"] = "sysdatabases", ["sys.databases"] = "databases",
        ["sys.database_files"] = "database_files", ["sys.objects"] = "objects", ["sys.tables"] = "tables", ["sys.views"] = "views",
        ["sys.columns"] = "columns", ["sys.sysobjects"] = "sysobjects", ["sysobjects"] = "sysobjects", ["sys.procedures"] = "procedures",
        ["information_schema.tables"] = "is_tables", ["information_schema.columns"] = "is_columns", ["information_schema.views"] = "is_views",
        ["information_schema.table_constraints"] = "is_table_constraints", ["information_schema.key_column_usage"] = "is_key_column_usage",
    };

    void Names(List<N> l)
    {
        for (int i = 0; i < l.Count; i++)
        {
            if (l[i].G != null) { Names(l[i].G); continue; }
            if (!l[i].T.IsName || (i > 0 && l[i - 1].K == TK.Dot)) continue;
            var parts = new List<N> { l[i] }; int j = i + 1;
            while (j < l.Count && l[j].K == TK.Dot)
            {
                int dots = 0; while (j < l.Count && l[j].K == TK.Dot) { dots++; j++; }
                for (int k = 1; k < dots; k++) parts.Add(null);
                if (j < l.Count && l[j].T != null && (l[j].T.IsName || l[j].Op("*"))) { parts.Add(l[j]); j++; } else break;
            }
            if (parts.Count == 1 && !(l[i].T.T.Equals("sysdatabases", StringComparison.OrdinalIgnoreCase) || l[i].T.T.Equals("sysobjects", StringComparison.OrdinalIgnoreCase))) continue;
            if (parts.Count == 1 && j < l.Count && l[j].IsGrp) continue;
            var keep = parts.Where((p, k) => p != null && !(k < parts.Count - 1 && p.T.T.Equals("dbo", StringComparison.OrdinalIgnoreCase))).ToList();
            var chain = new List<N>();
            // catalog objects
            for (int k = 0; k < keep.Count; k++)
            {
                string one = keep[k].T.T, two = k > 0 ? keep[k - 1].T.T + "." + one : null;
                string cat = null; int start = k;
                if (two != null && Catalog.TryGetValue(two, out cat)) start = k - 1;
                else if (Catalog.TryGetValue(one, out cat) && !one.Contains('.')) start = k; else cat = null;
                if (cat == null || (start == k && one.Equals("sysobjects", StringComparison.OrdinalIgnoreCase) && k + 1 < keep.Count)) continue;
                var rest = keep.Skip(k + 1).ToList();
                keep = new List<N> { N.Of(new Tok(TK.QId, "mssql_sys")), N.Of(new Tok(TK.QId, cat)) };
                keep.AddRange(rest);
                break;
            }
            for (int k = 0; k < keep.Count; k++) { if (k > 0) chain.Add(N.Of(new Tok(TK.Dot, "."))); chain.Add(keep[k]); }
            l.RemoveRange(i, j - i); l.InsertRange(i, chain);
            i += chain.Count - 1;
        }
    }

    // ---------------------------------------------------------------- types
    static char SqlTypeChar(string t)
    {
        t = t.ToLowerInvariant();
        return t switch
        {
            "char" or "varchar" or "nchar" or "nvarchar" or "text" or "ntext" or "sysname" or "uniqueidentifier" or "xml" => 's',
            "int" or "integer" or "bigint" or "smallint" or "tinyint" or "bit" => 'i',
            "decimal" or "numeric" or "money" or "smallmoney" or "float" or "real" => 'n',
            "datetime" or "smalldatetime" or "date" or "datetime2" or "datetimeoffset" => 'd',
            _ => '?'
        };
    }

    static char MyTypeChar(string t) => t switch
    {
        null => '?',
        "varchar" or "char" or "text" or "tinytext" or "mediumtext" or "longtext" or "enum" or "set" or "time" => 's',
        "int" or "tinyint" or "smallint" or "mediumint" or "bigint" or "bit" or "year" => 'i',
        "decimal" or "float" or "double" => 'n',
        "datetime" or "date" or "timestamp" => 'd',
        _ => '?'
    };

    static readonly HashSet<string> StrFuncs = new(CI) { "LEFT","RIGHT","SUBSTRING","LTRIM","RTRIM","TRIM","UPPER","LOWER","REPLACE","CONCAT",
        "CHAR","NCHAR","SPACE","REPLICATE","STR","QUOTENAME","DATENAME","REVERSE","STUFF","FORMAT","DB_NAME","SUSER_SNAME","HOST_NAME","NEWID" };
    static readonly HashSet<string> IntFuncs = new(CI) { "LEN","DATALENGTH","CHARINDEX","PATINDEX","YEAR","MONTH","DAY","DATEDIFF","DATEPART",
        "COUNT","COUNT_BIG","ASCII","UNICODE","SIGN","OBJECT_ID","COL_LENGTH","DB_ID","ISNUMERIC","ISDATE" };
    static readonly HashSet<string> DateFuncs = new(CI) { "GETDATE","GETUTCDATE","DATEADD","SYSDATETIME","EOMONTH","CURRENT_TIMESTAMP" };
    static readonly HashSet<string> FirstArgFuncs = new(CI) { "ISNULL","COALESCE","NULLIF","MAX","MIN","SUM","ABS","ROUND","FLOOR","CEILING","IFNULL" };

    char TypeOfAtom(List<N> a)
    {
        int i = 0;
        while (i < a.Count && (a[i].Op("-") || a[i].Op("+") || a[i].Op("~"))) i++;
        if (i >= a.Count) return '?';
        var n = a[i];
        if (n.Bare) return TypeOfCase(n.G);
        if (n.IsGrp) return TypeOfExpr(n.G);
        var t = n.T;
        switch (t.K)
        {
            case TK.Str: return t.Hint != '\0' ? t.Hint : 's';
            case TK.Num: return t.T.Contains('.') || t.T.Contains('e') || t.T.Contains('E') ? 'n' : 'i';
            case TK.Var: return VarTypes.TryGetValue(t.T, out var vt) ? vt : '?';
            case TK.Raw: return t.Hint != '\0' ? t.Hint : '?';
        }
        if (!t.IsName) return '?';
        int j = i; while (j + 2 < a.Count && a[j + 1].K == TK.Dot) j += 2;
        var last = a[j].T;
        if (j + 1 < a.Count && a[j + 1].IsGrp)
        {
            string f = last.T; var args = SplitCommas(a[j + 1].G);
            if (f.Equals("CAST", StringComparison.OrdinalIgnoreCase))
            {
                int k = a[j + 1].G.FindLastIndex(x => x.Is("AS"));
                return k >= 0 && k + 1 < a[j + 1].G.Count ? SqlTypeChar(a[j + 1].G[k + 1].T?.T ?? "") : '?';
            }
            if (f.Equals("CONVERT", StringComparison.OrdinalIgnoreCase)) return args.Count > 0 && args[0].Count > 0 ? SqlTypeChar(args[0][0].T?.T ?? "") : '?';
            if (f.Equals("IIF", StringComparison.OrdinalIgnoreCase) && args.Count > 1) return TypeOfExpr(args[1]);
            if (StrFuncs.Contains(f)) return 's';
            if (IntFuncs.Contains(f)) return 'i';
            if (DateFuncs.Contains(f)) return 'd';
            if (FirstArgFuncs.Contains(f) && args.Count > 0) return TypeOfExpr(args[0]);
            if (f.Equals("AVG", StringComparison.OrdinalIgnoreCase)) return 'n';
            return '?';
        }
        if (t.K == TK.Word && (t.Is("NULL") || DateFuncs.Contains(t.T))) return t.Is("NULL") ? '?' : 'd';
        return MyTypeChar(ColumnType(names, last.T)?.ToLowerInvariant());
    }

    char TypeOfCase(List<N> span)
    {
        int k = span.FindIndex(x => x.Is("THEN"));
        if (k < 0) return '?';
        int e = k + 1; while (e < span.Count && !span[e].Is("WHEN") && !span[e].Is("ELSE") && !span[e].Is("END")) e++;
        return TypeOfExpr(span.GetRange(k + 1, e - k - 1));
    }

    char TypeOfExpr(List<N> e)
    {
        if (e.Count > 0 && e[0].Is("SELECT"))
        {
            int f = e.FindIndex(x => x.Is("FROM")); if (f < 0) f = e.Count;
            e = e.GetRange(1, f - 1);
            if (e.Count > 0 && e[0].Is("TOP")) e = e.Skip(2).ToList();
        }
        if (e.Any(x => x.T != null && x.T.K == TK.Word && Boundary.Contains(x.T.T) && !(x.Is("LEFT") || x.Is("RIGHT")))) return '?';
        var (terms, ops) = Terms(e);
        if (terms.Count == 0) return '?';
        var ts = terms.Select(TypeOfTerm).ToList();
        if (ts.Any(c => c == 's') && !ts.Any(c => c is 'i' or 'n') && ops.All(o => o == "+")) return 's';
        if (ts[0] == 'd') return 'd';
        if (ts.Any(c => c == 'n')) return 'n';
        if (ts.All(c => c is 'i' or 'b')) return 'i';
        return ts.Count == 1 ? ts[0] : '?';
    }

    char TypeOfTerm(List<N> term)
    {
        var (fs, ops) = Factors(term);
        if (fs.Count == 1) return TypeOfAtom(fs[0]);
        var ts = fs.Select(TypeOfAtom).ToList();
        if (ts.All(c => c is 'i' or 'b')) return 'i';
        return ts.Any(c => c == 'n' || c == 'i') ? 'n' : '?';
    }

    // splits a segment at binary + and - (a sign right after an operator or at the start is unary)
    static (List<List<N>>, List<string>) Split(List<N> seg, Func<N, bool> isOp)
    {
        var terms = new List<List<N>> { new() }; var ops = new List<string>();
        for (int i = 0; i < seg.Count; i++)
        {
            var n = seg[i];
            bool binary = terms[^1].Count > 0 && !(terms[^1][^1].T?.K == TK.Op);
            if (isOp(n) && binary) { ops.Add(n.T.T); terms.Add(new()); }
            else terms[^1].Add(n);
        }
        return (terms, ops);
    }
    static (List<List<N>>, List<string>) Terms(List<N> seg) => Split(seg, n => n.Op("+") || n.Op("-"));
    static (List<List<N>>, List<string>) Factors(List<N> t) => Split(t, n => n.Op("*") || n.Op("/") || n.Op("%"));

    // ---------------------------------------------------------------- string +, datetime + days, integer division
    List<N> Arith(List<N> l)
    {
        foreach (var n in l) if (n.G != null) n.G = Arith(n.G);
        var outL = new List<N>(); var seg = new List<N>();
        for (int i = 0; i < l.Count; i++)
        {
            var n = l[i];
            if (n.Is("CASE"))
            {
                int depth = 0, j = i;
                for (; j < l.Count; j++) { if (l[j].Is("CASE")) depth++; else if (l[j].Is("END") && --depth == 0) break; }
                if (j >= l.Count) j = l.Count - 1;
                var inner = Arith(l.GetRange(i + 1, Math.Max(0, j - i - 1)));
                var span = new List<N> { l[i] }; span.AddRange(inner); if (l[j].Is("END")) span.Add(l[j]);
                seg.Add(N.Grp(span, true)); i = j; continue;
            }
            bool boundary = n.K == TK.Comma || n.K == TK.Semi || n.K == TK.Raw ||
                (n.K == TK.Op && n.T.T is "=" or "<" or ">" or "<=" or ">=" or "<>" or "!=" or "!<" or "!>" or ":=" or "||") ||
                (n.K == TK.Word && Boundary.Contains(n.T.T) && !((n.Is("LEFT") || n.Is("RIGHT")) && i + 1 < l.Count && l[i + 1].IsGrp)) ||
                (n.T != null && n.T.IsName && seg.Count > 0 && (seg[^1].G != null || seg[^1].T.K is TK.Str or TK.Num or TK.QId or TK.Var or TK.Word));   // expr alias
            if (boundary) { outL.AddRange(Segment(seg)); seg.Clear(); outL.Add(n); }
            else seg.Add(n);
        }
        outL.AddRange(Segment(seg));
        return outL;
    }

    List<N> Segment(List<N> seg)
    {
        if (seg.Count < 3) return seg.ToList();
        var (terms, ops) = Terms(seg);
        // integer division inside each term
        foreach (var term in terms)
        {
            var (fs, fops) = Factors(term);
            if (!fops.Contains("/")) continue;
            char acc = TypeOfAtom(fs[0]); int pos = fs[0].Count;
            for (int k = 0; k < fops.Count; k++)
            {
                char nt = TypeOfAtom(fs[k + 1]);
                if (fops[k] == "/" && acc is 'i' or 'b' && nt is 'i' or 'b') term[pos] = R("DIV");
                acc = (acc is 'i' or 'b') && (nt is 'i' or 'b') ? 'i' : 'n';
                pos += 1 + fs[k + 1].Count;
            }
        }
        if (terms.Count < 2)
            return terms[0];
        var ts = terms.Select(TypeOfTerm).ToList();
        if (ops.All(o => o == "+") && ts.Any(c => c == 's') && !ts.Any(c => c is 'i' or 'n' or 'b' or 'd'))
            return L(W("CONCAT"), Call("CONCAT", terms.ToArray()));
        // A string and a number, left to right: the string is converted to the number's type (int and decimal rank above
        // varchar), and the conversion fails when it holds no number; two strings next to each other are joined.
        if (ts.All(c => c is 's' or 'i' or 'n' or 'b') && ts.Contains('s') && ts.Any(c => c is 'i' or 'n' or 'b'))
        {
            var acc = terms[0]; char at = ts[0];
            Func<List<N>, char, List<N>> num = (x, t) => L(R(t == 'n' ? "mssql_sys.strtonum" : "mssql_sys.strtoint"), N.Grp(x));
            for (int k = 0; k < ops.Count; k++)
            {
                var nx = terms[k + 1]; char nt = ts[k + 1];
                if (at == 's' && nt == 's' && ops[k] == "+") { acc = L(W("CONCAT"), Call("CONCAT", acc, nx)); continue; }
                if (at == 's' && nt != 's') acc = num(acc, nt); else if (nt == 's' && at != 's') nx = num(nx, at);
                acc = new List<N>(acc) { N.Of(new Tok(TK.Op, ops[k])) }; acc.AddRange(nx);
                at = at == 'n' || nt == 'n' ? 'n' : 'i';
            }
            return acc;
        }
        if (ts[0] == 'd' && ts.Skip(1).All(c => c is 'i' or 'n' or 'b' or '?') && ts.Skip(1).Any(c => c != '?'))
        {
            var rest = new List<N> { N.Of(new Tok(TK.Num, "0")) };
            for (int k = 0; k < ops.Count; k++) { rest.Add(N.Of(new Tok(TK.Op, ops[k]))); rest.AddRange(terms[k + 1]); }
            var g = new List<N>(terms[0]) { Comma(), R("INTERVAL"), N.Grp(rest), R("DAY") };
            return L(W("DATE_ADD"), N.Grp(g));
        }
        var r = new List<N>(terms[0]);
        for (int k = 0; k < ops.Count; k++) { r.Add(N.Of(new Tok(TK.Op, ops[k]))); r.AddRange(terms[k + 1]); }
        return r;
    }

    // ---------------------------------------------------------------- TOP n [PERCENT] -> LIMIT
    void Top(List<N> l, bool root)
    {
        for (int i = 0; i < l.Count; i++)
        {
            if (l[i].G != null) { Top(l[i].G, false); continue; }
            if (!(l[i].Is("SELECT") || ((l[i].Is("UPDATE") || l[i].Is("DELETE")) && i == 0))) continue;
            int j = i + 1;
            if (j < l.Count && (l[j].Is("DISTINCT") || l[j].Is("ALL"))) j++;
            if (j + 1 >= l.Count || !l[j].Is("TOP")) continue;
            var nNode = l[j + 1];
            string num = nNode.IsGrp ? Render(nNode.G) : nNode.T.T;
            int cnt = 2;
            bool pct = j + 2 < l.Count && l[j + 2].Is("PERCENT"); if (pct) cnt++;
            // WITH TIES is removed, so the limit is exactly n rows. SQL Server also returns any
            // further rows that tie with the last one on the ORDER BY values.
            if (j + cnt + 1 < l.Count && l[j + cnt].Is("WITH") && l[j + cnt + 1].Is("TIES")) cnt += 2;
            l.RemoveRange(j, cnt);
            int end = i + 1;
            while (end < l.Count && !(l[end].Is("UNION") || l[end].Is("EXCEPT") || l[end].Is("INTERSECT"))) end++;
            // A PERCENT limit is kept only for the outermost statement at its start and only when
            // it is below 100. Anywhere else TOP n PERCENT is removed and no limit is added,
            // whereas SQL Server returns that share of the rows.
            if (!pct) l.Insert(end, R("LIMIT " + num));
            else if (double.TryParse(num, NumberStyles.Float, CultureInfo.InvariantCulture, out var p) && p < 100 && root && i == 0)
            { TopPercent = p; l.Insert(end, R("/*TOPPCT*/")); }
        }
    }

    // ---------------------------------------------------------------- select list: alias = expr, unnamed expressions, @v = expr
    void SelectList(List<N> l)
    {
        int s = 1;
        if (s < l.Count && (l[s].Is("DISTINCT") || l[s].Is("ALL"))) s++;
        int e = s;
        while (e < l.Count && !(l[e].T != null && ((l[e].K == TK.Raw && (l[e].T.T.StartsWith("LIMIT") || l[e].T.T.StartsWith("/*"))) || (l[e].K == TK.Word && (l[e].Is("FROM") || l[e].Is("INTO") || l[e].Is("WHERE") ||
            l[e].Is("GROUP") || l[e].Is("ORDER") || l[e].Is("HAVING") || l[e].Is("UNION") || l[e].Is("EXCEPT") || l[e].Is("INTERSECT")))))) e++;
        var items = SplitCommas(l.GetRange(s, e - s));
        foreach (var it in items)
        {
            if (it.Count == 0) continue;
            if (it.Count > 2 && it[0].K == TK.Var && it[1].Op("=")) { it[1] = N.Of(new Tok(TK.Op, ":=")); AssignOnly = true; continue; }
            if (it.Count > 2 && it[0].T != null && (it[0].K == TK.QId || it[0].K == TK.Word || it[0].K == TK.Str) && it[1].Op("="))
            {
                var alias = it[0]; it.RemoveRange(0, 2); it.Add(W("AS")); it.Add(N.Of(new Tok(TK.QId, alias.T.T))); continue;
            }
            var last = it[^1];
            bool simple = it.All(n => n.T != null && (n.T.IsName || n.K == TK.Dot || n.Op("*")));
            bool aliased = it.Count > 1 && last.T != null && (last.T.IsName || last.K == TK.Str) &&
                           (it[^2].Is("AS") || it[^2].IsGrp || it[^2].Bare || (it[^2].T != null && it[^2].T.K is TK.Word or TK.QId or TK.Str or TK.Num or TK.Var));
            if (simple && it.Count > 1 && it[^2].T?.K != TK.Dot && last.T.IsName && !it.Any(n => n.K == TK.Dot)) aliased = true;
            if (!simple && !aliased) { it.Add(W("AS")); it.Add(N.Of(new Tok(TK.QId, "~" + (++aliasNo)))); }
        }
        l.RemoveRange(s, e - s); l.InsertRange(s, JoinCommas(items));
    }

    // INSERT and the identity column: given only under SET IDENTITY_INSERT ON, else left out of a statement without a column list.
    void Identity(List<N> l)
    {
        int i = l.Count > 1 && l[1].Is("INTO") ? 2 : 1, e = i;
        while (e < l.Count && (l[e].T?.IsName == true || l[e].K == TK.Dot) && !(l[e].Is("VALUES") || l[e].Is("SELECT") || l[e].Is("DEFAULT") || l[e].Is("EXEC") || l[e].Is("EXECUTE") || l[e].Is("OUTPUT"))) e++;
        var tb = l.Skip(i).Take(e - i).LastOrDefault(x => x.T?.IsName == true)?.T.T;
        if (tb == null) return;
        var cols = TableCols(tb); var id = cols.FirstOrDefault(c => c.ident).name;
        if (id == null) return;
        bool on = tb.Equals(IdentityInsert, StringComparison.OrdinalIgnoreCase);
        if (e < l.Count && l[e].IsGrp)
        {
            if (!on && l[e].G.Any(x => x.T?.IsName == true && x.T.T.Equals(id, StringComparison.OrdinalIgnoreCase)))
                throw new SqlError(544, $"Cannot insert explicit value for identity column in table '{tb}' when IDENTITY_INSERT is set to OFF.");
        }
        else if (on) throw new SqlError(8101, $"An explicit value for the identity column in table '{tb}' can only be specified when a column list is used and IDENTITY_INSERT is ON.");
        else if (e < l.Count && !l[e].Is("DEFAULT"))
            l.Insert(e, N.Grp(JoinCommas(cols.Where(c => !c.ident).Select(c => L(N.Of(new Tok(TK.QId, c.name)))).ToList())));
    }

    // A value stored into a bit column becomes 0 or 1 (SET b = -1 stores 1), a decimal stored into an int column is
    // truncated (1.9 stores 1), as SQL Server converts them.
    void BitAssign(List<N> l)
    {
        string Ct(N col) => col?.T != null && col.T.IsName ? ColumnType(names, col.T.T) : null;
        bool Bit(N col) => Ct(col) is "bit" or "int" or "smallint" or "bigint";
        List<N> ToBit(N col, List<N> e) => e.Count == 1 && e[0].K == TK.Num && e[0].T.T is "0" or "1" || e.Count == 1 && e[0].Is("NULL") ? e
            : Ct(col) == "bit" ? L(R("mssql_sys.tobit"), N.Grp(e)) : TypeOfExpr(e) == 'n' ? L(R("TRUNCATE"), N.Grp(e.Append(Comma()).Append(N.Of(new Tok(TK.Num, "0"))).ToList())) : e;
        if (l.Count > 0 && l[0].Is("UPDATE"))
        {
            int s = l.FindIndex(n => n.Is("SET")); if (s < 0) return;
            int e = l.FindIndex(s, n => n.Is("WHERE") || n.Is("FROM") || n.Is("OPTION")); if (e < 0) e = l.Count;
            var items = SplitCommas(l.GetRange(s + 1, e - s - 1));
            for (int k = 0; k < items.Count; k++)
            {
                int eq = items[k].FindIndex(n => n.Op("="));
                if (eq > 0 && Bit(items[k][eq - 1])) items[k] = items[k].Take(eq + 1).Concat(ToBit(items[k][eq - 1], items[k].Skip(eq + 1).ToList())).ToList();
            }
            l.RemoveRange(s + 1, e - s - 1); l.InsertRange(s + 1, JoinCommas(items));
        }
        else if (l.Count > 0 && l[0].Is("INSERT"))
        {
            int c = l.FindIndex(n => n.IsGrp), v = l.FindIndex(n => n.Is("VALUES"));
            if (c < 0 || v < c) return;
            var cols = SplitCommas(l[c].G).Select(x => x.LastOrDefault()).ToList();
            for (int i = v + 1; i < l.Count && (l[i].IsGrp || l[i].K == TK.Comma); i++)
            {
                if (!l[i].IsGrp) continue;
                var vals = SplitCommas(l[i].G);
                if (vals.Count != cols.Count) continue;
                l[i].G = JoinCommas(vals.Select((x, k) => Bit(cols[k]) ? ToBit(cols[k], x) : x).ToList());
            }
        }
    }

    // A UNION column takes the type of highest precedence among its selects: a string literal facing a datetime
    // (or an int) is converted to it, as SQL Server converts it ('' is 1900-01-01, or 0).
    void UnionTypes(List<N> l)
    {
        foreach (var n in l) if (n.G != null) UnionTypes(n.G);
        var branches = new List<List<List<N>>>();
        for (int i = l.FindIndex(n => n.Is("SELECT")); i >= 0 && i < l.Count && l[i].Is("SELECT");)
        {
            int j = i + 1; if (j < l.Count && (l[j].Is("DISTINCT") || l[j].Is("ALL"))) j++;
            int e = j;
            while (e < l.Count && !(l[e].K == TK.Raw || l[e].Is("FROM") || l[e].Is("INTO") || l[e].Is("WHERE") || l[e].Is("GROUP") || l[e].Is("ORDER") || l[e].Is("HAVING") || l[e].Is("UNION") || l[e].Is("EXCEPT") || l[e].Is("INTERSECT"))) e++;
            branches.Add(SplitCommas(l.GetRange(j, e - j)));
            int u = l.FindIndex(e, n => n.Is("UNION"));
            if (u < 0) break;
            i = u + 1 < l.Count && l[u + 1].Is("ALL") ? u + 2 : u + 1;
        }
        if (branches.Count < 2 || branches.Any(b => b.Count != branches[0].Count)) return;
        for (int c = 0; c < branches[0].Count; c++)
        {
            var items = branches.Select(b => b[c]).ToList();
            bool Lit(List<N> it) => it.Count > 0 && it[0].K == TK.Str && (it.Count == 1 || it[1].Is("AS") || (it.Count == 2 && it[1].T?.IsName == true));
            var types = items.Where(it => !Lit(it)).Select(it => { int a = it.FindIndex(x => x.Is("AS")); return TypeOfExpr(a > 0 ? it.Take(a).ToList() : it); }).ToList();
            char to = types.Contains('d') ? 'd' : types.Count > 0 && types.All(t => t == 'i') ? 'i' : '\0';
            if (to == '\0') continue;
            foreach (var it in items.Where(Lit))
            {
                string v = it[0].T.T.Trim();
                it[0].T = to == 'i' ? new Tok(TK.Num, v.Length == 0 ? "0" : v) : new Tok(TK.Raw, v.Length == 0 ? "CAST('1900-01-01' AS DATETIME(3))" : "CAST('" + v.Replace("'", "''") + "' AS DATETIME(3))");
            }
        }
    }

    // ORDER BY t.col after a UNION: SQL Server matches it with the first select list, MariaDB wants the column's name there.
    static void UnionOrder(List<N> l)
    {
        int u = l.FindLastIndex(n => n.Is("UNION") || n.Is("EXCEPT") || n.Is("INTERSECT"));
        int o = l.FindLastIndex(n => n.Is("ORDER"));
        if (u < 0 || o < u || o + 1 >= l.Count || !l[o + 1].Is("BY")) return;
        int f = l.FindIndex(n => n.Is("FROM") || n.Is("UNION"));
        var items = SplitCommas(l.GetRange(1, (f < 0 ? u : f) - 1)).Select(it =>
        {
            int a = it.FindLastIndex(n => n.Is("AS"));
            var expr = a > 0 ? it.Take(a).ToList() : it;
            return (key: Render(expr).ToLowerInvariant(), alias: a > 0 ? it[^1].T.T : expr.LastOrDefault()?.T?.T);
        }).ToList();
        int e = l.FindIndex(o, n => n.K == TK.Raw && n.T.T.StartsWith("LIMIT")); if (e < 0) e = l.Count;
        var ord = SplitCommas(l.GetRange(o + 2, e - o - 2));
        foreach (var it in ord)
        {
            int end = it.Count > 0 && (it[^1].Is("ASC") || it[^1].Is("DESC")) ? it.Count - 1 : it.Count;
            if (!it.Take(end).Any(n => n.K == TK.Dot)) continue;
            string key = Render(it.Take(end).ToList()).ToLowerInvariant();
            var m = items.FirstOrDefault(x => x.key == key);
            string name = m.alias ?? it[end - 1].T?.T;
            if (name == null) continue;
            it.RemoveRange(0, end); it.Insert(0, N.Of(new Tok(TK.QId, name)));
        }
        l.RemoveRange(o + 2, e - o - 2); l.InsertRange(o + 2, JoinCommas(ord));
    }

    // ---------------------------------------------------------------- WITH (NOLOCK) and other table hints
    static void Hints(List<N> l)
    {
        for (int i = 0; i < l.Count; i++)
        {
            if (l[i].G != null) { Hints(l[i].G); continue; }
            // COLLATE and its collation name are removed, so comparisons and sorting use the
            // column's own MariaDB collation. SQL Server applies the named collation to that
            // expression.
            if (l[i].Is("COLLATE") && i + 1 < l.Count && l[i + 1].T != null) { l.RemoveRange(i, 2); i--; continue; }
            // These table hints are removed, not translated, so the locking and isolation they ask
            // for in SQL Server is not applied.
            if (l[i].Is("WITH") && i + 1 < l.Count && l[i + 1].IsGrp && l[i + 1].G.Count > 0 &&
                l[i + 1].G[0].T?.U is "NOLOCK" or "ROWLOCK" or "UPDLOCK" or "HOLDLOCK" or "READPAST" or "TABLOCK" or "TABLOCKX" or "PAGLOCK" or "READUNCOMMITTED" or "XLOCK" or "READCOMMITTED" or "SERIALIZABLE")
            { l.RemoveRange(i, 2); i--; }
        }
    }

    // ---------------------------------------------------------------- functions
    static string Unit(List<N> a) => (a.Count > 0 ? (a[0].T?.T ?? "") : "").ToLowerInvariant() switch
    {
        "year" or "yy" or "yyyy" => "YEAR", "quarter" or "qq" or "q" => "QUARTER", "month" or "mm" or "m" => "MONTH",
        "dayofyear" or "dy" or "y" or "day" or "dd" or "d" => "DAY", "week" or "wk" or "ww" => "WEEK", "weekday" or "dw" or "w" => "WEEKDAY",
        "hour" or "hh" => "HOUR", "minute" or "mi" or "n" => "MINUTE", "second" or "ss" or "s" => "SECOND",
        "millisecond" or "ms" => "MILLISECOND", _ => "DAY"
    };

    static (string name, List<string> args) TypeSpec(List<N> a)
    {
        string name = a.Count > 0 && a[0].T != null ? a[0].T.T.ToLowerInvariant() : "";
        var args = a.Count > 1 && a[1].IsGrp ? SplitCommas(a[1].G).Select(x => Render(x).ToLowerInvariant()).ToList() : new List<string>();
        return (name, args);
    }

    static string CastType((string name, List<string> args) t)
    {
        string n0 = t.args.Count > 0 ? t.args[0] : null, n1 = t.args.Count > 1 ? t.args[1] : "0";
        return t.name switch
        {
            "int" or "integer" or "smallint" or "tinyint" or "bigint" => "SIGNED",
            "decimal" or "numeric" or "dec" => $"DECIMAL({n0 ?? "18"},{n1})",
            "money" => "DECIMAL(19,4)", "smallmoney" => "DECIMAL(10,4)",
            "float" => "DOUBLE", "real" => "FLOAT",
            "datetime" or "datetime2" or "datetimeoffset" => "DATETIME(3)", "smalldatetime" => "DATETIME",
            "date" => "DATE", "time" => "TIME",
            "uniqueidentifier" => "CHAR(36)",
            "binary" or "varbinary" or "image" => "BINARY",
            _ => n0 != null && n0 != "max" ? $"CHAR({n0})" : "CHAR"
        };
    }

    static readonly Dictionary<string, string> DateStyles = new()
    {
        ["1"] = "%m/%d/%y", ["101"] = "%m/%d/%Y", ["2"] = "%y.%m.%d", ["102"] = "%Y.%m.%d", ["3"] = "%d/%m/%y", ["103"] = "%d/%m/%Y",
        ["4"] = "%d.%m.%y", ["104"] = "%d.%m.%Y", ["5"] = "%d-%m-%y", ["105"] = "%d-%m-%Y", ["10"] = "%m-%d-%y", ["110"] = "%m-%d-%Y",
        ["11"] = "%y/%m/%d", ["111"] = "%Y/%m/%d", ["12"] = "%y%m%d", ["112"] = "%Y%m%d", ["8"] = "%H:%i:%s", ["108"] = "%H:%i:%s",
        ["20"] = "%Y-%m-%d %H:%i:%s", ["120"] = "%Y-%m-%d %H:%i:%s", ["21"] = "%Y-%m-%d %H:%i:%s.%f", ["121"] = "%Y-%m-%d %H:%i:%s.%f",
        ["23"] = "%Y-%m-%d", ["126"] = "%Y-%m-%dT%H:%i:%s", ["0"] = "%b %e %Y %l:%i%p", ["100"] = "%b %e %Y %l:%i%p",
    };

    List<N> Funcs(List<N> l)
    {
        var o = new List<N>();
        for (int i = 0; i < l.Count; i++)
        {
            var n = l[i];
            if (n.G != null) { n.G = Funcs(n.G); o.Add(n); continue; }
            if (n.K == TK.Var && n.T.T.StartsWith("@@"))
            {
                string g = n.T.T[2..].ToUpperInvariant();
                // Several of these are fixed answers. DATEFIRST is always 7, LANGUAGE is always
                // us_english and FETCH_STATUS is always -1. SQL Server reports these from the
                // session: the SET DATEFIRST and SET LANGUAGE in force, and the result of the last
                // cursor FETCH.
                string lit = g switch
                {
                    "IDENTITY" => "CAST(NULLIF(LAST_INSERT_ID(),0) AS DECIMAL(38,0))",
                    "VERSION" => "'" + Program.Version.Replace("'", "''") + "'",
                    "SERVERNAME" => "'" + Environment.MachineName.ToUpperInvariant() + "'",
                    "LANGUAGE" => "'us_english'", "DATEFIRST" => "7", "FETCH_STATUS" => "-1", "MAX_CONNECTIONS" => "32767",
                    "MICROSOFTVERSION" => "171050560", "OPTIONS" => "5496", "SERVICENAME" => "'MSSQLSERVER'",
                    _ => Global(g)
                };
                if (lit == null) throw new SqlError(137, $"Must declare the scalar variable \"{n.T.T}\".", 15);
                o.Add(R(lit)); continue;
            }
            if (n.K == TK.Word && (i == 0 || l[i - 1].K != TK.Dot) && (n.Is("SYSTEM_USER") || n.Is("CURRENT_USER") || n.Is("SESSION_USER")) && !(i + 1 < l.Count && l[i + 1].IsGrp))
            { o.Add(S(Login)); continue; }
            if (!(n.K == TK.Word && i + 1 < l.Count && l[i + 1].IsGrp && (i == 0 || l[i - 1].K != TK.Dot))) { o.Add(n); continue; }
            var grp = l[i + 1];
            string f = n.T.U;
            if (f == "CAST")
            {
                int k = grp.G.FindLastIndex(x => x.Is("AS"));
                if (k > 0) grp.G = Funcs(grp.G.GetRange(0, k)).Concat(grp.G.Skip(k)).ToList();
            }
            else if (f == "CONVERT")
            {
                var ca = SplitCommas(grp.G);
                grp.G = JoinCommas(ca.Select((x, k) => k == 0 ? x : Funcs(x)).ToList());
            }
            else grp.G = Funcs(grp.G);
            var args = SplitCommas(grp.G);
            List<N> rep = Func(f, args, grp);
            if (rep == null) { o.Add(n); o.Add(grp); }
            else o.AddRange(rep);
            i++;
        }
        return o;
    }

    List<N> Func(string f, List<List<N>> a, N grp)
    {
        switch (f)
        {
            case "ISNULL": return L(W("IFNULL"), grp);
            case "LEN": return L(W("CHAR_LENGTH"), N.Grp(L(W("RTRIM"), grp)));
            case "DATALENGTH": return L(W("OCTET_LENGTH"), grp);
            case "CHARINDEX": return L(W("LOCATE"), grp);
            case "GETDATE": case "SYSDATETIME": return L(W("NOW"), N.Grp(L(N.Of(new Tok(TK.Num, "3")))));
            case "GETUTCDATE": return L(W("UTC_TIMESTAMP"), N.Grp(L(N.Of(new Tok(TK.Num, "3")))));
            case "NEWID": return L(W("UUID"), grp);
            case "REPLICATE": return L(W("REPEAT"), grp);
            case "POWER": return L(W("POW"), grp);
            case "SQUARE": return L(W("POW"), Call("", a[0], L(N.Of(new Tok(TK.Num, "2")))));
            case "ATN2": return L(W("ATAN2"), grp);
            case "COUNT_BIG": return L(W("COUNT"), grp);
            case "IIF": return L(W("IF"), grp);
            case "EOMONTH": return L(W("LAST_DAY"), grp);
            case "SCOPE_IDENTITY": return L(R("CAST(NULLIF(LAST_INSERT_ID(),0) AS DECIMAL(38,0))"));
            case "DB_NAME": return a.Count == 0 ? L(S(DbName)) : null;
            // Any argument is ignored, so USER_NAME always gives dbo and the two SUSER functions
            // always give the current login. SQL Server looks up the user id or login sid that is
            // passed.
            case "USER_NAME": case "SUSER_SNAME": case "SUSER_NAME": return L(S(f == "USER_NAME" ? "dbo" : Login));
            case "HOST_NAME": return L(S(Host));
            // APP_NAME always gives an empty string. SQL Server gives the application name the
            // client supplied when it connected.
            case "APP_NAME": return L(S(""));
            case "CHAR": case "NCHAR": return L(W("CHAR"), N.Grp(a[0].Concat(L(R("USING utf8mb4"))).ToList()));
            case "QUOTENAME":
                // Only the first argument is used, so the result is always bracket-quoted. SQL
                // Server's QUOTENAME also takes an optional second argument that picks another
                // quote character.
                return L(W("CONCAT"), Call("", L(S("[")), L(W("REPLACE"), Call("", a[0], L(S("]")), L(S("]]")))), L(S("]"))));
            case "ROUND":
                if (a.Count == 3 && !(a[2].Count == 1 && a[2][0].T?.T == "0")) return L(W("TRUNCATE"), Call("", a[0], a[1]));
                return null;
            case "STR":
                {
                    var len = a.Count > 1 ? a[1] : L(N.Of(new Tok(TK.Num, "10"))); var dec = a.Count > 2 ? a[2] : L(N.Of(new Tok(TK.Num, "0")));
                    // LPAD cuts a result that is longer than the requested length. SQL Server's
                    // STR fills the field with asterisks when the number does not fit in it.
                    return L(W("LPAD"), Call("", L(W("ROUND"), Call("", a[0], dec)), len, L(S(" "))));
                }
            case "ISNUMERIC":
                // This regular expression accepts only plain decimal or exponent numbers, and a
                // NULL argument gives NULL. SQL Server's ISNUMERIC gives 0 for NULL and also
                // accepts some other forms, such as currency symbols.
                return L(N.Grp(L(W("CAST"), N.Grp(a[0].Concat(L(W("AS"), R("CHAR"))).ToList()),
                    R("REGEXP '^[[:space:]]*[-+]?([0-9]+[.]?[0-9]*|[.][0-9]+)([eE][-+]?[0-9]+)?[[:space:]]*$'"))));
            case "SERVERPROPERTY":
                {
                    string p = a.Count > 0 && a[0].Count == 1 && a[0][0].K == TK.Str ? a[0][0].T.T.ToLowerInvariant() : "";
                    // These are fixed strings, and any property not listed gives NULL. SQL Server
                    // reports the running instance's real values for these properties and supports
                    // many more.
                    string v = p switch
                    {
                        "productversion" => "10.50.1600.1", "productlevel" => "RTM", "edition" => "Express Edition",
                        "enginedition" or "engineedition" => "4", "machinename" or "servername" => Environment.MachineName.ToUpperInvariant(),
                        "collation" => "Latin1_General_CI_AS", "isintegratedsecurityonly" => "0", "isclustered" => "0",
                        "isfulltextinstalled" => "0", _ => null
                    };
                    return L(v == null ? R("NULL") : S(v));
                }
            case "OBJECT_ID":
                {
                    if (a.Count == 0 || a[0].Count != 1 || a[0][0].K != TK.Str) return null;
                    // Only the last dotted part is matched, by name alone, so any database or
                    // schema qualifier is ignored. A second argument naming the object type is
                    // also not used. SQL Server resolves the name in the given schema and, when a
                    // type is given, checks it.
                    var parts = a[0][0].T.T.Split('.').Select(x => x.Trim('[', ']', '"')).Where(x => x.Length > 0 && !x.Equals("dbo", StringComparison.OrdinalIgnoreCase)).ToList();
                    string obj = parts.Count > 0 ? parts[^1] : "";
                    return L(N.Grp(L(R("SELECT object_id FROM mssql_sys.objects WHERE name ="), S(obj), R("LIMIT 1"))));
                }
            case "COL_LENGTH":
                {
                    if (a.Count != 2 || a[1].Count != 1 || a[1][0].K != TK.Str) return null;
                    var table = Func("OBJECT_ID", new List<List<N>> { a[0] }, null);
                    if (table == null) return null;
                    return L(N.Grp(L(R("SELECT max_length FROM mssql_sys.columns WHERE object_id ="), N.Grp(table), R("AND name ="), S(a[1][0].T.T), R("LIMIT 1"))));
                }
            case "DATEDIFF":
                {
                    if (a.Count != 3) return null;
                    string u = Unit(a[0]);
                    List<N> x = a[1], y = a[2];
                    if (u == "DAY") return L(W("DATEDIFF"), Call("", y, x));
                    if (u == "YEAR") return L(N.Grp(L(W("YEAR"), N.Grp(y), R("-"), W("YEAR"), N.Grp(x))));
                    if (u == "MONTH")
                        return L(N.Grp(L(N.Grp(L(W("YEAR"), N.Grp(y), R("-"), W("YEAR"), N.Grp(x))), R("* 12 +"), W("MONTH"), N.Grp(y), R("-"), W("MONTH"), N.Grp(x))));
                    if (u == "MILLISECOND") return L(N.Grp(L(W("TIMESTAMPDIFF"), Call("", L(R("MICROSECOND")), x, y), R("DIV 1000"))));
                    // TIMESTAMPDIFF counts whole units that have elapsed. SQL Server's DATEDIFF
                    // counts unit boundaries crossed. For example, from 10:59 to 11:00 SQL Server
                    // gives 1 hour and this gives 0. Only DAY, MONTH and YEAR above are built as
                    // boundary counts.
                    return L(W("TIMESTAMPDIFF"), Call("", L(R(u == "WEEKDAY" ? "DAY" : u)), x, y));
                }
            case "DATEADD":
                {
                    if (a.Count != 3) return null;
                    string u = Unit(a[0]);
                    var amount = a[1];
                    if (u == "MILLISECOND") { u = "MICROSECOND"; amount = L(N.Grp(a[1]), R("* 1000")); }
                    if (u == "WEEKDAY") u = "DAY";
                    if (TypeOfExpr(a[2]) != 'd') a[2] = L(W("CAST"), N.Grp(a[2].Concat(L(W("AS"), R("DATETIME(3)"))).ToList()));   // a datetime, as SQL Server returns
                    return L(W("DATE_ADD"), N.Grp(a[2].Concat(L(Comma(), R("INTERVAL"), N.Grp(amount), R(u))).ToList()));
                }
            case "DATEPART":
                {
                    if (a.Count != 2) return null;
                    string u = Unit(a[0]);
                    string fn = u switch { "DAY" => (a[0][0].T.T.ToLowerInvariant() is "dayofyear" or "dy" or "y") ? "DAYOFYEAR" : "DAYOFMONTH", "WEEKDAY" => "DAYOFWEEK", "MILLISECOND" => "MICROSECOND", _ => u };
                    if (fn == "WEEK") return L(N.Grp(L(W("WEEK"), Call("", a[1], L(N.Of(new Tok(TK.Num, "0")))), R("+ 1"))));
                    return L(W(fn), N.Grp(a[1]));
                }
            case "DATENAME":
                {
                    if (a.Count != 2) return null;
                    string u = Unit(a[0]);
                    if (u == "MONTH") return L(W("MONTHNAME"), N.Grp(a[1]));
                    if (u == "WEEKDAY") return L(W("DAYNAME"), N.Grp(a[1]));
                    return L(W("CAST"), N.Grp(Func("DATEPART", a, grp).Concat(L(W("AS"), R("CHAR"))).ToList()));
                }
            case "CAST":
                {
                    int k = grp.G.FindLastIndex(x => x.Is("AS"));
                    if (k < 0) return null;
                    var expr = grp.G.GetRange(0, k); var ts = TypeSpec(grp.G.Skip(k + 1).ToList());
                    return CastTo(expr, ts);
                }
            case "CONVERT":
                {
                    if (a.Count < 2 || a[0].Count == 0 || a[0][0].T == null) return null;
                    var ts = TypeSpec(a[0]); var expr = a[1];
                    string style = a.Count > 2 ? Render(a[2]).Trim() : null;
                    char tc = SqlTypeChar(ts.name), ec = TypeOfExpr(expr);
                    if (tc == 'd' && ec != 'd' && style != null && DateStyles.TryGetValue(style, out var fmt) && style is not ("102" or "2" or "120" or "20" or "121" or "21" or "23" or "126"))
                        return L(W("STR_TO_DATE"), Call("", expr, L(S(fmt))));
                    if (tc == 's' && (ec == 'd' || (ec == '?' && style != null)) && (style ?? "0") is var st && DateStyles.TryGetValue(st, out var f2))
                    {
                        var df = L(W("DATE_FORMAT"), Call("", expr, L(S(f2))));
                        string n0 = ts.args.Count > 0 ? ts.args[0] : (ts.name.EndsWith("char") ? "30" : null);
                        return n0 != null && n0 != "max" ? L(W("LEFT"), Call("", df, L(N.Of(new Tok(TK.Num, n0))))) : df;
                    }
                    return CastTo(expr, ts);
                }
        }
        return null;
    }

    List<N> CastTo(List<N> expr, (string name, List<string> args) ts)
    {
        if (ts.name == "bit") return L(R("mssql_sys.tobit"), N.Grp(expr));
        if (ts.name is "int" or "integer" or "smallint") return L(R("mssql_sys.toint"), N.Grp(expr));
        string ct = CastType(ts);
        if (ct == "SIGNED" && TypeOfExpr(expr) == 'n') expr = L(W("TRUNCATE"), Call("", expr, L(N.Of(new Tok(TK.Num, "0")))));
        if (ct.StartsWith("CHAR") && ts.args.Count == 0 && ts.name is "varchar" or "nvarchar" or "char" or "nchar") ct = "CHAR(30)";
        return L(W("CAST"), N.Grp(expr.Concat(L(W("AS"), R(ct))).ToList()));
    }

    // ---------------------------------------------------------------- DDL
    public static string DdlType(string t, List<string> a, out int bytes)
    {
        string n0 = a.Count > 0 ? a[0] : null, n1 = a.Count > 1 ? a[1] : null;
        bool max = n0 == "max";
        int n = int.TryParse(n0, out var v) ? v : 1;
        bytes = 8;
        switch (t.ToLowerInvariant())
        {
            case "int": case "integer": return "INT";
            case "bigint": return "BIGINT";
            case "smallint": return "SMALLINT";
            case "tinyint": return "TINYINT UNSIGNED";
            case "bit": return "TINYINT(1)";
            case "decimal": case "numeric": case "dec": bytes = 16; return $"DECIMAL({n0 ?? "18"},{n1 ?? "0"})";
            case "money": return "DECIMAL(19,4)";
            case "smallmoney": return "DECIMAL(10,4)";
            case "float": return n0 != null && n <= 24 ? "FLOAT" : "DOUBLE";
            case "real": return "FLOAT";
            case "datetime": case "datetime2": case "datetimeoffset": return "DATETIME(3)";
            case "smalldatetime": return "DATETIME";
            case "date": return "DATE";
            case "time": return "TIME(3)";
            case "char": case "nchar":
                if (max || n > 255) goto case "varchar";
                bytes = 4 * n; return $"CHAR({n})";
            case "varchar": case "nvarchar":
                if (max) { bytes = 12; return "LONGTEXT"; }
                if (n0 == null) n = 1;
                bytes = 4 * n + 2; return $"VARCHAR({n})";
            case "sysname": bytes = 514; return "VARCHAR(128)";
            case "text": case "ntext": case "xml": case "sql_variant": bytes = 12; return "LONGTEXT";
            case "binary": bytes = n; return $"BINARY({n})";
            case "varbinary": if (max) { bytes = 12; return "LONGBLOB"; } bytes = n + 2; return $"VARBINARY({n})";
            case "image": bytes = 12; return "LONGBLOB";
            case "uniqueidentifier": bytes = 144; return "CHAR(36)";
            // The column maps to a plain BINARY(8) with no automatic value. In SQL Server a
            // rowversion column is set automatically each time the row is inserted or updated.
            case "timestamp": case "rowversion": return "BINARY(8)";
            default: throw new SqlError(2715, $"Column, parameter, or variable: Cannot find data type {t}.");
        }
    }

    class ColDef { public string Name, Type, Rest; public int Bytes; public bool Auto, Keyed, Null, Pk; public long Seed = 1; }
    List<string> pkCols = new(); string tableName;
    static SqlError NullPk(string table) => new(8111, $"Cannot define PRIMARY KEY constraint on nullable column in table '{table}'.");

    // One column definition or table constraint; returns null for a constraint (text in cons).
    ColDef Column(List<N> d, List<string> cons, List<string> alterDefaults = null)
    {
        int i = 0;
        if (d.Count == 0) return null;
        if (d[0].Is("CONSTRAINT")) i = 2;
        if (i < d.Count && (d[i].Is("PRIMARY") || d[i].Is("UNIQUE") || d[i].Is("FOREIGN") || d[i].Is("CHECK") || d[i].Is("DEFAULT") || d[i].Is("INDEX")))
        {
            if (d[i].Is("DEFAULT") && alterDefaults != null)
            {   // ADD CONSTRAINT x DEFAULT v FOR col
                int f = d.FindIndex(x => x.Is("FOR"));
                if (f > 0) alterDefaults.Add($"ALTER COLUMN {Render(d.Skip(f + 1).ToList())} SET DEFAULT {DefaultValue(d.GetRange(i + 1, f - i - 1))}");
                return null;
            }
            if (d[i].Is("PRIMARY") || d[i].Is("UNIQUE"))
            {
                string kind = d[i].Is("PRIMARY") ? "PRIMARY KEY" : "UNIQUE";
                var g = d.Skip(i).FirstOrDefault(x => x.IsGrp);
                cons.Add($"{kind} ({Render(g.G)})");
                if (kind == "PRIMARY KEY") pkCols = g.G.Where(x => x.T?.IsName == true && !x.Is("ASC") && !x.Is("DESC")).Select(x => x.T.T).ToList();
            }
            else if (d[i].Is("INDEX"))
            {
                var g = d.Skip(i).FirstOrDefault(x => x.IsGrp);
                cons.Add($"INDEX {Render(L(d[i + 1]))} ({Render(g.G)})");
            }
            else cons.Add((i == 2 && d[i].Is("CHECK") ? "CONSTRAINT " + Render(L(d[1])) + " " : "") + Render(Funcs(d.Skip(i).ToList())));
            return null;
        }
        var c = new ColDef { Name = Render(L(d[0])) };
        i = 1;
        // Computed columns are rejected here, although SQL Server supports them.
        if (i < d.Count && d[i].Is("AS")) throw new SqlError(102, "Computed columns are not supported by this server.");
        string tname = d[i].T?.T ?? ""; i++;
        var targs = new List<string>();
        if (i < d.Count && d[i].IsGrp) { targs = SplitCommas(d[i].G).Select(x => Render(x).ToLowerInvariant()).ToList(); i++; }
        c.Type = DdlType(tname, targs, out c.Bytes);
        var rest = new List<string>();
        for (; i < d.Count; i++)
        {
            var x = d[i];
            if (x.Is("IDENTITY"))
            {
                c.Auto = true; rest.Add("AUTO_INCREMENT");
                if (c.Type.StartsWith("DECIMAL")) c.Type = "BIGINT";
                // Only the seed is read from IDENTITY(seed, increment), so the step is always 1.
                // SQL Server steps by the given increment.
                if (i + 1 < d.Count && d[i + 1].IsGrp) { long.TryParse(Render(SplitCommas(d[i + 1].G)[0]), out c.Seed); i++; }
            }
            else if (x.Is("NOT") && i + 1 < d.Count && d[i + 1].Is("NULL")) { rest.Add("NOT NULL"); i++; }
            else if (x.Is("NULL")) { rest.Add("NULL"); c.Null = true; }
            else if (x.Is("CONSTRAINT")) i++;
            else if (x.Is("COLLATE")) i++;
            else if (x.Is("DEFAULT"))
            {
                int e = i + 1;
                if (e < d.Count && (d[e].Op("-") || d[e].Op("+"))) e++;
                if (e < d.Count && d[e].K == TK.Word && e + 1 < d.Count && d[e + 1].IsGrp) e++;
                rest.Add("DEFAULT " + DefaultValue(d.GetRange(i + 1, e - i)));
                i = e;
            }
            else if (x.Is("PRIMARY") || x.Is("UNIQUE"))
            {
                rest.Add(x.Is("PRIMARY") ? "PRIMARY KEY" : "UNIQUE"); c.Keyed = true; c.Pk |= x.Is("PRIMARY");
                if (x.Is("PRIMARY")) i++;
                while (i + 1 < d.Count && (d[i + 1].Is("CLUSTERED") || d[i + 1].Is("NONCLUSTERED"))) i++;
                if (i + 2 < d.Count && d[i + 1].Is("WITH") && d[i + 2].IsGrp) i += 2;
                if (i + 2 < d.Count && d[i + 1].Is("ON")) i += 2;
            }
            else if (x.Is("ROWGUIDCOL") || x.Is("SPARSE") || x.Is("FILESTREAM")) { }
            else if (x.Is("REFERENCES") || x.Is("CHECK")) { rest.Add(Render(Funcs(d.Skip(i).ToList()))); break; }
            else throw new SqlError(102, $"Incorrect syntax near '{x.T?.T}'.");
        }
        c.Rest = string.Join(" ", rest);
        if (c.Pk && c.Null) throw NullPk(tableName);
        return c;
    }

    string DefaultValue(List<N> v)
    {
        while (v.Count == 1 && v[0].IsGrp) v = v[0].G;
        if (v.Count == 1 && v[0].K is TK.Str or TK.Num) return Render(v);
        if (v.Count == 2 && (v[0].Op("-") || v[0].Op("+")) && v[1].K == TK.Num) return Render(v).Replace(" ", "");
        if (v.Count == 1 && v[0].Is("NULL")) return "NULL";
        if (v.Count == 2 && (v[0].Is("GETDATE") || v[0].Is("CURRENT_TIMESTAMP") || v[0].Is("SYSDATETIME"))) return "CURRENT_TIMESTAMP";
        if (v.Count == 1 && v[0].Is("CURRENT_TIMESTAMP")) return "CURRENT_TIMESTAMP";
        return "(" + Render(Funcs(v)) + ")";
    }

    static int Find(List<N> l, string w) => l.FindIndex(n => n.Is(w));

    string CreateTable(List<N> l)
    {
        int g = l.FindIndex(n => n.IsGrp);
        if (g < 0) throw new SqlError(102, "Incorrect syntax near the keyword 'TABLE'.");
        string name = Render(l.GetRange(2, g - 2));
        tableName = l[g - 1].T?.T;
        var cons = new List<string>(); var cols = new List<ColDef>();
        foreach (var d in SplitCommas(l[g].G)) { var c = Column(d, cons); if (c != null) cols.Add(c); }
        if (pkCols.Any(k => cols.Any(c => c.Null && c.Name.Trim('`').Equals(k, StringComparison.OrdinalIgnoreCase)))) throw NullPk(tableName);
        // MariaDB allows at most 65535 bytes of declared row: the longest texts go off-row.
        while (cols.Sum(c => c.Bytes) > 65000)
        {
            var big = cols.Where(c => c.Type.StartsWith("VARCHAR") || c.Type.StartsWith("CHAR")).OrderByDescending(c => c.Bytes).FirstOrDefault();
            if (big == null) break;
            big.Type = "TEXT"; big.Bytes = 12;
        }
        var defs = cols.Select(c => $"{c.Name} {c.Type} {c.Rest}".TrimEnd()).ToList();
        foreach (var c in cols.Where(c => c.Auto && !c.Keyed))
            if (!cons.Any(k => k.StartsWith("PRIMARY KEY (") && k.Contains(c.Name.Trim('`')))) defs.Add($"KEY ({c.Name})");
        defs.AddRange(cons);
        // A seed is applied only when it is greater than 1, so IDENTITY(0,1) still starts at 1.
        // SQL Server starts numbering at the seed given.
        var seed = cols.FirstOrDefault(c => c.Auto && c.Seed > 1);
        return $"CREATE TABLE {name} ({string.Join(", ", defs)}){(seed != null ? " AUTO_INCREMENT=" + seed.Seed : "")}";
    }

    string AlterTable(List<N> l)
    {
        int i = 2; var nameNodes = new List<N>();
        while (i < l.Count && (l[i].T?.IsName == true || l[i].K == TK.Dot) && !(l[i].K == TK.Word && l[i].T.U is "ADD" or "ALTER" or "DROP" or "WITH" or "NOCHECK" or "CHECK" or "SET" or "SWITCH" or "REBUILD" or "ENABLE" or "DISABLE"))
            nameNodes.Add(l[i++]);
        string name = Render(nameNodes);
        tableName = nameNodes.LastOrDefault()?.T?.T;
        if (i + 1 < l.Count && l[i].Is("WITH") && (l[i + 1].Is("NOCHECK") || l[i + 1].Is("CHECK"))) i += 2;
        if (i >= l.Count) throw new SqlError(102, "Incorrect syntax near the keyword 'TABLE'.");
        var act = l[i]; var rest = l.Skip(i + 1).ToList();
        var specs = new List<string>();
        if (act.Is("ADD"))
        {
            var cons = new List<string>(); var defaults = new List<string>();
            foreach (var d in SplitCommas(rest))
            {
                var c = Column(d, cons, defaults);
                if (c == null) continue;
                specs.Add($"ADD COLUMN {c.Name} {c.Type} {c.Rest}".TrimEnd());
                if (c.Auto && !c.Keyed) specs.Add($"ADD KEY ({c.Name})");
            }
            if (pkCols.Any(k => Nullable(tableName, k))) throw NullPk(tableName);
            specs.AddRange(cons.Select(k => "ADD " + k)); specs.AddRange(defaults);
        }
        else if (act.Is("ALTER") && rest.Count > 1 && rest[0].Is("COLUMN"))
        {
            var cons = new List<string>();
            var c = Column(rest.Skip(1).ToList(), cons);
            specs.Add($"MODIFY COLUMN {c.Name} {c.Type} {c.Rest}".TrimEnd());
        }
        else if (act.Is("DROP"))
        {
            foreach (var d in SplitCommas(rest))
            {
                var dd = d.ToList();
                if (dd.Count > 0 && dd[0].Is("COLUMN")) { dd.RemoveAt(0); foreach (var x in dd.Where(x => x.T?.IsName == true)) specs.Add("DROP COLUMN " + Render(L(x))); }
                else
                {
                    if (dd.Count > 0 && dd[0].Is("CONSTRAINT")) dd.RemoveAt(0);
                    string cn = dd.Count > 0 ? dd[0].T?.T ?? "" : "";
                    specs.Add(cn.StartsWith("PK", StringComparison.OrdinalIgnoreCase) ? "DROP PRIMARY KEY" : "DROP CONSTRAINT " + Render(dd));
                }
            }
        }
        else return null;   // NOCHECK/CHECK CONSTRAINT, SET (...), REBUILD...: nothing to do here
        if (specs.Count == 0) return null;
        return $"ALTER TABLE {name} {string.Join(", ", specs)}";
    }

    string CreateIndex(List<N> l)
    {
        bool unique = l.Take(4).Any(n => n.Is("UNIQUE"));
        int ix = Find(l, "INDEX"), on = Find(l, "ON");
        if (on < 0) throw new SqlError(102, "Incorrect syntax near the keyword 'INDEX'.");
        string iname = Render(l.GetRange(ix + 1, on - ix - 1));
        int g = l.FindIndex(on, n => n.IsGrp);
        string table = Render(l.GetRange(on + 1, g - on - 1));
        var cols = SplitCommas(l[g].G).Select(c =>
        {
            var nm = c.Where(x => x.T?.IsName == true && !x.Is("ASC") && !x.Is("DESC")).LastOrDefault();
            var dir = c.LastOrDefault(x => x.Is("ASC") || x.Is("DESC"));
            string t = nm != null ? ColumnType(names, nm.T.T)?.ToLowerInvariant() : null;
            return Render(L(nm)) + (t is "text" or "longtext" or "mediumtext" or "blob" or "longblob" ? "(255)" : "") + (dir != null ? " " + dir.T.U : "");
        });
        bool replace = false;
        int w = l.FindIndex(g, n => n.Is("WITH"));
        if (w > 0 && w + 1 < l.Count && l[w + 1].IsGrp)
            foreach (var opt in SplitCommas(l[w + 1].G))
                if (opt.Count >= 3 && opt[0].Is("DROP_EXISTING") && opt[2].Is("ON")) replace = true;
        // Only the key columns and DROP_EXISTING carry over. An INCLUDE list or a filter WHERE
        // clause after the column list is dropped. A filtered UNIQUE index therefore covers every
        // row, whereas SQL Server applies uniqueness only to the rows the filter selects.
        return $"CREATE {(replace ? "OR REPLACE " : "")}{(unique ? "UNIQUE " : "")}INDEX {iname} ON {table} ({string.Join(", ", cols)})";
    }

    string DropIndex(List<N> l)
    {
        int on = Find(l, "ON");
        if (on > 0) return $"DROP INDEX {Render(l.GetRange(2, on - 2))} ON {Render(l.Skip(on + 1).TakeWhile(n => !n.Is("WITH")).ToList())}";
        var parts = l.Skip(2).Where(n => n.T?.IsName == true).ToList();   // DROP INDEX table.index
        if (parts.Count < 2) throw new SqlError(159, "Must specify the table name and index name for the DROP INDEX statement.");
        return $"DROP INDEX {Render(L(parts[^1]))} ON {Render(L(parts[^2]))}";
    }
}
