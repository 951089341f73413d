// Stand-in for SQL Server: turns the T-SQL forms that the program's SQL uses into PostgreSQL's.
using System.Text;

namespace SqlServerStandIn;

enum Tk { Word, Quoted, Bracket, Str, Dollar, Num, Param, Var, Comment, Space, Sym }

readonly record struct Token(Tk Kind, string Text);

enum StmtKind { Sql, Ignore, Begin, Commit, Rollback, FmtOnlyOn, FmtOnlyOff }

/// <summary>One statement of a batch, ready for PostgreSQL: text with $n placeholders and the @names behind them.</summary>
sealed class Statement
{
    public StmtKind Kind;
    public string Sql;
    public string Verb = "";
    public List<string> Params = new();
    public Dictionary<string, string> Names = new();
    public bool Ddl => Verb is "CREATE" or "ALTER";
}

static class Translator
{
    static readonly HashSet<string> s_setOptions = new(StringComparer.OrdinalIgnoreCase)
    {
        "NOCOUNT", "ANSI_NULLS", "ANSI_PADDING", "ANSI_WARNINGS", "ANSI_NULL_DFLT_ON", "QUOTED_IDENTIFIER", "ARITHABORT",
        "XACT_ABORT", "CONCAT_NULL_YIELDS_NULL", "NUMERIC_ROUNDABORT", "IMPLICIT_TRANSACTIONS", "CURSOR_CLOSE_ON_COMMIT",
        "NO_BROWSETABLE", "IDENTITY_INSERT", "DATEFORMAT", "DATEFIRST", "LANGUAGE", "LOCK_TIMEOUT", "TEXTSIZE",
        "DEADLOCK_PRIORITY", "FMTONLY", "STATISTICS", "SHOWPLAN_TEXT"
    };
    static readonly HashSet<string> s_valueOptions = new(StringComparer.OrdinalIgnoreCase)
    {
        "DATEFORMAT", "DATEFIRST", "LANGUAGE", "LOCK_TIMEOUT", "TEXTSIZE", "DEADLOCK_PRIORITY"
    };
    static readonly HashSet<string> s_verbs = new(StringComparer.OrdinalIgnoreCase)
    {
        "SELECT", "INSERT", "UPDATE", "DELETE", "SET", "BEGIN", "COMMIT", "ROLLBACK", "CREATE", "DROP", "ALTER",
        "EXEC", "EXECUTE", "DECLARE", "IF", "WHILE", "RETURN", "PRINT", "TRUNCATE", "WITH", "GRANT", "SAVE"
    };
    static readonly Dictionary<string, string> s_types = new(StringComparer.OrdinalIgnoreCase)
    {
        ["nvarchar"] = "varchar", ["nchar"] = "char", ["ntext"] = "text", ["datetime"] = "timestamp",
        ["smalldatetime"] = "timestamp", ["datetime2"] = "timestamp", ["bit"] = "boolean", ["tinyint"] = "smallint",
        ["uniqueidentifier"] = "uuid", ["image"] = "bytea", ["varbinary"] = "bytea", ["money"] = "numeric(19,4)",
        ["smallmoney"] = "numeric(10,4)", ["sysname"] = "varchar(128)"
    };

    #region Tokens

    public static List<Token> Tokenize(string s)
    {
        var list = new List<Token>();
        int i = 0;
        while (i < s.Length)
        {
            char c = s[i];
            char n = i + 1 < s.Length ? s[i + 1] : '\0';
            int j = i + 1;
            Tk kind;
            if (char.IsWhiteSpace(c)) { while (j < s.Length && char.IsWhiteSpace(s[j])) j++; kind = Tk.Space; }
            else if (c == '-' && n == '-') { while (j < s.Length && s[j] != '\n') j++; kind = Tk.Comment; }
            else if (c == '/' && n == '*') { int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal); j = e < 0 ? s.Length : e + 2; kind = Tk.Comment; }
            else if (c == '\'' || ((c == 'N' || c == 'n') && n == '\''))
            {
                if (c != '\'') i++;                     // N'..' loses its N
                j = i + 1;
                while (j < s.Length) { if (s[j] == '\'') { if (j + 1 < s.Length && s[j + 1] == '\'') j += 2; else { j++; break; } } else j++; }
                kind = Tk.Str;
            }
            else if (c == '"') { while (j < s.Length && s[j] != '"') j++; j = Math.Min(j + 1, s.Length); kind = Tk.Quoted; }
            else if (c == '[') { while (j < s.Length && s[j] != ']') j++; j = Math.Min(j + 1, s.Length); kind = Tk.Bracket; }
            else if (c == '$' && DollarTag(s, i) is string tag)
            {
                int e = s.IndexOf(tag, i + tag.Length, StringComparison.Ordinal);
                j = e < 0 ? s.Length : e + tag.Length; kind = Tk.Dollar;
            }
            else if (c == '@' && n == '@') { j = i + 2; while (j < s.Length && IsPart(s[j])) j++; kind = Tk.Var; }
            else if (c == '@' && IsStart(n)) { while (j < s.Length && IsPart(s[j])) j++; kind = Tk.Param; }
            else if (IsStart(c)) { while (j < s.Length && IsPart(s[j])) j++; kind = Tk.Word; }
            else if (char.IsDigit(c) || (c == '.' && char.IsDigit(n)))
            {
                while (j < s.Length && (char.IsDigit(s[j]) || s[j] == '.')) j++;
                if (j < s.Length && (s[j] == 'e' || s[j] == 'E')) { j++; if (j < s.Length && (s[j] == '+' || s[j] == '-')) j++; while (j < s.Length && char.IsDigit(s[j])) j++; }
                kind = Tk.Num;
            }
            else if (c == ':' && n == ':') { j = i + 2; kind = Tk.Sym; }
            else kind = Tk.Sym;
            list.Add(new Token(kind, s.Substring(i, j - i)));
            i = j;
        }
        return list;
    }

    static bool IsStart(char c) => char.IsLetter(c) || c == '_' || c == '#';
    static bool IsPart(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$';

    static string DollarTag(string s, int i)
    {
        int j = i + 1;
        while (j < s.Length && (char.IsLetterOrDigit(s[j]) || s[j] == '_')) j++;
        if (j < s.Length && s[j] == '$' && (j == i + 1 || !char.IsDigit(s[i + 1]))) return s.Substring(i, j - i + 1);
        return null;
    }

    #endregion

    /// <summary>
    /// Splits a batch at ';' (outside brackets, quotes and bodies), peels off the T-SQL session statements
    /// (SET options, BEGIN/COMMIT/ROLLBACK TRAN) and rewrites the rest. paramNames are the @names the
    /// request supplied; each one used becomes $n.
    /// </summary>
    public static List<Statement> Translate(string batch, ICollection<string> paramNames)
    {
        var result = new List<Statement>();
        var toks = Tokenize(batch);
        var cur = new List<Token>();
        int depth = 0;
        foreach (var t in toks)
        {
            if (t.Kind == Tk.Sym && t.Text == "(") depth++;
            else if (t.Kind == Tk.Sym && t.Text == ")") depth--;
            if (t.Kind == Tk.Sym && t.Text == ";" && depth <= 0) { Peel(cur, paramNames, result); cur = new(); depth = 0; }
            else cur.Add(t);
        }
        Peel(cur, paramNames, result);
        return result;
    }

    static void Peel(List<Token> toks, ICollection<string> paramNames, List<Statement> result)
    {
        var at = Enumerable.Range(0, toks.Count).Where(i => toks[i].Kind is not (Tk.Space or Tk.Comment)).ToList();
        var sig = at.Select(i => toks[i]).ToList();
        int k = 0;
        string W(int i) => i < sig.Count && sig[i].Kind == Tk.Word ? sig[i].Text.ToUpperInvariant() : "";
        while (k < sig.Count)
        {
            string w = W(k);
            if (w == "SET" && W(k + 1) == "TRANSACTION" && W(k + 2) == "ISOLATION")
            {
                int e = k + 4;
                var level = new List<string>();
                while (W(e) is "READ" or "COMMITTED" or "UNCOMMITTED" or "REPEATABLE" or "SERIALIZABLE" or "SNAPSHOT") level.Add(W(e++));
                string lv = string.Join(" ", level).Replace("SNAPSHOT", "REPEATABLE READ");
                result.Add(new Statement { Kind = StmtKind.Sql, Verb = "SET", Sql = "SET SESSION CHARACTERISTICS AS TRANSACTION ISOLATION LEVEL " + lv });
                k = e;
            }
            else if (w == "SET" && s_setOptions.Contains(W(k + 1)))
            {
                string opt = W(k + 1);
                int e = k + 2;
                if (s_valueOptions.Contains(opt)) { if (e < sig.Count && sig[e].Text == "-") e++; e++; }
                else { while (e < sig.Count && W(e) is not ("ON" or "OFF")) e++; }
                var kind = opt == "FMTONLY" ? (W(e) == "ON" ? StmtKind.FmtOnlyOn : StmtKind.FmtOnlyOff) : StmtKind.Ignore;
                result.Add(new Statement { Kind = kind });
                k = e + 1;
            }
            else if ((w == "BEGIN" && (W(k + 1) is "TRAN" or "TRANSACTION" or "WORK" || k + 1 == sig.Count)) || w is "COMMIT" or "ROLLBACK")
            {
                int e = k + 1;
                if (W(e) is "TRAN" or "TRANSACTION" or "WORK") e++;
                if (e < sig.Count && (sig[e].Kind == Tk.Param || (sig[e].Kind == Tk.Word && !s_verbs.Contains(sig[e].Text)))) e++;
                result.Add(new Statement { Kind = w == "BEGIN" ? StmtKind.Begin : w == "COMMIT" ? StmtKind.Commit : StmtKind.Rollback });
                k = e;
            }
            else break;
        }
        if (k >= sig.Count) return;
        // T-SQL needs no ';': a transaction or SET statement may follow the statement directly.
        int depth = 0, end = sig.Count;
        for (int i = k + 1; i < sig.Count && end == sig.Count; i++)
        {
            if (sig[i].Text == "(") depth++;
            else if (sig[i].Text == ")") depth--;
            else if (depth == 0 && W(i) is "COMMIT" or "ROLLBACK" && W(i - 1) != "ON") end = i;
            else if (depth == 0 && W(i) == "BEGIN" && W(i + 1) is "TRAN" or "TRANSACTION") end = i;
            else if (depth == 0 && W(i) == "SET" && s_setOptions.Contains(W(i + 1)) && W(i + 2) is "ON" or "OFF") end = i;
        }
        int start = at[k], stop = end < sig.Count ? at[end] : toks.Count;
        result.Add(Rewrite(toks.GetRange(start, stop - start), paramNames));
        if (stop < toks.Count) Peel(toks.GetRange(stop, toks.Count - stop), paramNames, result);
    }

    /// <summary>Rewrites one statement's tokens into PostgreSQL text.</summary>
    static Statement Rewrite(List<Token> toks, ICollection<string> paramNames)
    {
        var st = new Statement { Kind = StmtKind.Sql };
        var sb = new StringBuilder();
        var limits = new Dictionary<int, string>();
        int depth = 0, orderBy = -1;                        // orderBy: depth of the ORDER BY list being read
        string prev = "";                                   // previous significant token, upper case
        int Next(int i) { for (int j = i + 1; j < toks.Count; j++) if (toks[j].Kind is not (Tk.Space or Tk.Comment)) return j; return -1; }
        bool NextIs(int i, string text) { int j = Next(i); return j >= 0 && toks[j].Text == text; }

        for (int i = 0; i < toks.Count; i++)
        {
            var t = toks[i];
            string up = t.Text.ToUpperInvariant();
            if (t.Kind is not (Tk.Space or Tk.Comment) && st.Verb == "") st.Verb = up;
            if (up == "BY" && prev == "ORDER") orderBy = depth;
            switch (t.Kind)
            {
                case Tk.Word:
                case Tk.Bracket:
                    string name = t.Kind == Tk.Bracket ? t.Text.Trim('[', ']') : t.Text;
                    if (name.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 1 < toks.Count && toks[i + 1].Text == ".") { i++; continue; }
                    if (t.Kind == Tk.Bracket) { Learn(st.Names, name); sb.Append('"').Append(name.ToLowerInvariant().Replace("\"", "\"\"")).Append('"'); break; }
                    // SQL Server, as the program used it, ignores a NULL sort key (its random grouping sorts by "Null");
                    // PostgreSQL refuses a bare constant there, not an expression.
                    if (up == "NULL" && orderBy == depth && prev is "BY" or ",") { sb.Append("NULL::int"); break; }
                    if (up == "ISNULL" && NextIs(i, "(")) { sb.Append("COALESCE"); break; }
                    if (up == "LEN" && NextIs(i, "(")) { sb.Append("length"); break; }
                    if (up is "GETDATE" or "GETUTCDATE" or "SCOPE_IDENTITY" or "NEWID" && NextIs(i, "(") && NextIs(Next(i), ")"))
                    {
                        sb.Append(up switch { "GETDATE" => "LOCALTIMESTAMP", "GETUTCDATE" => "(now() AT TIME ZONE 'utc')", "NEWID" => "gen_random_uuid()", _ => "tds_identity()" });
                        i = Next(Next(i));
                        break;
                    }
                    if (up == "TOP" && prev is "SELECT" or "DISTINCT" or "ALL" && Next(i) >= 0)
                    {
                        int j = Next(i);
                        bool paren = toks[j].Text == "(";
                        if (paren) j = Next(j);
                        string n = toks[j].Text;
                        if (paren) j = Next(j);
                        int pj = Next(j);
                        if (pj >= 0 && toks[pj].Text.Equals("PERCENT", StringComparison.OrdinalIgnoreCase)) j = pj;
                        else limits[depth] = n;
                        i = j;
                        continue;
                    }
                    if (prev == "AS" && depth > 0 && (s_types.TryGetValue(t.Text, out var pgType) || up is "VARCHAR" or "CHAR"))
                    {
                        pgType ??= t.Text;
                        int j = Next(i);
                        if (j >= 0 && toks[j].Text == "(" && Next(j) >= 0)
                        {
                            bool max = toks[Next(j)].Text.Equals("max", StringComparison.OrdinalIgnoreCase);
                            if (max && pgType is "varchar" or "char") pgType = "text";
                            if (max || pgType is "bytea" or "text") i = Next(Next(j));      // (n) and (max) don't fit these
                        }
                        sb.Append(pgType);
                        break;
                    }
                    Learn(st.Names, name);
                    sb.Append(t.Text);
                    break;
                case Tk.Var:
                    sb.Append(up switch { "@@IDENTITY" => "tds_identity()", "@@VERSION" => "version()", _ => t.Text });
                    break;
                case Tk.Param:
                    {
                        string p = paramNames?.FirstOrDefault(x => x.Equals(t.Text, StringComparison.OrdinalIgnoreCase));
                        if (p == null) { sb.Append(t.Text); break; }
                        int idx = st.Params.IndexOf(p);
                        if (idx < 0) { st.Params.Add(p); idx = st.Params.Count - 1; }
                        sb.Append('$').Append(idx + 1);
                    }
                    break;
                case Tk.Num:
                    // SQL Server ends a number where a letter begins ("3ORDER BY"); PostgreSQL wants them apart.
                    sb.Append(t.Text);
                    if (i + 1 < toks.Count && toks[i + 1].Kind == Tk.Word) sb.Append(' ');
                    break;
                case Tk.Sym when t.Text == "(":
                    depth++; sb.Append('(');
                    break;
                case Tk.Sym when t.Text == ")":
                    if (limits.Remove(depth, out var lim)) sb.Append(" LIMIT ").Append(lim);
                    if (orderBy == depth) orderBy = -1;
                    depth--; sb.Append(')');
                    break;
                default:
                    sb.Append(t.Text);
                    break;
            }
            if (t.Kind is not (Tk.Space or Tk.Comment)) prev = up;
        }
        foreach (var lim in limits.Values) sb.Append(" LIMIT ").Append(lim);
        st.Sql = sb.ToString();
        return st;
    }

    /// <summary>PostgreSQL's key words (filled from pg_get_keywords): written in capitals they are no names.</summary>
    public static readonly HashSet<string> Keywords = new();

    /// <summary>Keeps the spelling of a name that has capitals, preferring mixed case to all capitals.</summary>
    public static void Learn(Dictionary<string, string> names, string word)
    {
        string key = word.ToLowerInvariant();
        if (key == word || (IsCaps(word) && Keywords.Contains(key))) return;
        if (!names.TryGetValue(key, out var had) || (IsCaps(had) && !IsCaps(word))) names[key] = word;
    }

    public static bool IsCaps(string s) => s.ToUpperInvariant() == s;
}
