// Stand-in for the Jet OLE DB provider (System.Data.OleDb on an .mdb), not the real one: turns the
// Jet SQL that the parts send into SQLite's. Square brackets and IIF are SQLite's too; this turns
// #dates# into Jet's day numbers, True/False into -1/0, "text" into 'text', & into ||, @@IDENTITY
// into last_insert_rowid(), TOP n into LIMIT n, DISTINCTROW into DISTINCT, ? and the named
// parameters of a procedure into bound parameters, and in CREATE TABLE/ALTER TABLE a COUNTER
// column into an INTEGER PRIMARY KEY AUTOINCREMENT and text columns into NOCASE ones (Jet compares
// text without case). PARAMETERS, CREATE PROCEDURE and DROP PROCEDURE are read here as well.
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace System.Data.OleDb
{
    internal enum JetAction { Sql, CreateProcedure, DropProcedure }

    /// <summary>One translated statement. Bound parameter @pN takes the value of command parameter N.</summary>
    internal sealed class JetStatement
    {
        public JetAction Action;
        public string Sql;
        public List<int> Parameters = new List<int>();
        public Dictionary<string, string> Aliases = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public string ProcName, ProcParameters, ProcBody;
    }

    internal static class JetSql
    {
        private enum Tk { Space, Word, Bracket, Str, Date, Number, Punct, Param }

        private struct Token
        {
            public Tk Kind;
            public string Text;
            public Token(Tk kind, string text) { Kind = kind; Text = text; }
            public bool Is(string word) { return Kind == Tk.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
            public bool IsPunct(string p) { return Kind == Tk.Punct && Text == p; }
        }

        private static readonly HashSet<string> s_setKeywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "WHERE", "INNER", "LEFT", "RIGHT", "JOIN", "ON", "ORDER", "GROUP", "UNION", "HAVING", "OUTER", "CROSS", "FULL", "SET", "VALUES", "LIMIT" };

        private static readonly HashSet<string> s_setTextTypes = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "TEXT", "VARCHAR", "CHAR", "NVARCHAR", "NCHAR", "MEMO", "LONGTEXT", "LONGCHAR", "NOTE", "STRING", "CHARACTER" };

        /// <summary>
        /// Translates Jet SQL. paramNames are the declared parameters of a procedure (by position);
        /// with none, each ? takes the next command parameter.
        /// </summary>
        public static List<JetStatement> Translate(string szJet, IList<string> paramNames)
        {
            List<JetStatement> lstOut = new List<JetStatement>();
            IList<string> lstNames = paramNames;
            int nNextPositional = 0;

            foreach (List<Token> lstStmt in SplitStatements(Tokenize(szJet)))
            {
                int n = SkipSpace(lstStmt, 0);
                if (n >= lstStmt.Count) continue;

                if (lstStmt[n].Is("PARAMETERS"))
                {
                    // PARAMETERS a Long, b Text(255); <statement>: the names bind by position.
                    lstNames = new List<string>();
                    foreach (List<Token> lstDecl in SplitTop(lstStmt, n + 1, lstStmt.Count))
                    {
                        int k = SkipSpace(lstDecl, 0);
                        if (k < lstDecl.Count) lstNames.Add(Unbracket(lstDecl[k]));
                    }
                    continue;
                }

                int n2 = SkipSpace(lstStmt, n + 1);
                if (lstStmt[n].Is("CREATE") && n2 < lstStmt.Count && (lstStmt[n2].Is("PROCEDURE") || lstStmt[n2].Is("PROC")))
                {
                    lstOut.Add(ReadCreateProcedure(lstStmt, SkipSpace(lstStmt, n2 + 1)));
                    continue;
                }
                if (lstStmt[n].Is("DROP") && n2 < lstStmt.Count && (lstStmt[n2].Is("PROCEDURE") || lstStmt[n2].Is("PROC")))
                {
                    int k = SkipSpace(lstStmt, n2 + 1);
                    lstOut.Add(new JetStatement { Action = JetAction.DropProcedure, ProcName = Unbracket(lstStmt[k]) });
                    continue;
                }

                bool bTableDdl = (lstStmt[n].Is("CREATE") || lstStmt[n].Is("ALTER")) && n2 < lstStmt.Count && lstStmt[n2].Is("TABLE");
                List<Token> lstWork = bTableDdl ? TranslateTableDdl(lstStmt) : lstStmt;

                JetStatement objStmt = new JetStatement { Action = JetAction.Sql };
                objStmt.Sql = Render(lstWork, lstNames, ref nNextPositional, objStmt);
                lstOut.Add(objStmt);
            }
            return lstOut;
        }

        #region Tokens

        private static List<Token> Tokenize(string s)
        {
            List<Token> lst = new List<Token>();
            int i = 0;
            while (i < s.Length)
            {
                char c = s[i];
                int j = i + 1;
                if (char.IsWhiteSpace(c))
                {
                    while (j < s.Length && char.IsWhiteSpace(s[j])) j++;
                    lst.Add(new Token(Tk.Space, s.Substring(i, j - i)));
                }
                else if (c == '-' && j < s.Length && s[j] == '-')
                {
                    while (j < s.Length && s[j] != '\n') j++;
                    lst.Add(new Token(Tk.Space, " "));
                }
                else if (c == '\'' || c == '"')
                {
                    StringBuilder sb = new StringBuilder();
                    while (true)
                    {
                        if (j >= s.Length) throw new InvalidOperationException("Unterminated string in query expression.");
                        if (s[j] == c)
                        {
                            if (j + 1 < s.Length && s[j + 1] == c) { sb.Append(c); j += 2; continue; }
                            j++;
                            break;
                        }
                        sb.Append(s[j++]);
                    }
                    lst.Add(new Token(Tk.Str, "'" + sb.ToString().Replace("'", "''") + "'"));
                }
                else if (c == '[' || c == '#')
                {
                    char cEnd = c == '[' ? ']' : '#';
                    while (j < s.Length && s[j] != cEnd) j++;
                    if (j >= s.Length) throw new InvalidOperationException("Syntax error in query expression: missing " + cEnd);
                    j++;
                    lst.Add(new Token(c == '[' ? Tk.Bracket : Tk.Date, s.Substring(i, j - i)));
                }
                else if (char.IsLetter(c) || c == '_' || c == '@')
                {
                    while (j < s.Length && (char.IsLetterOrDigit(s[j]) || s[j] == '_' || s[j] == '@' || s[j] == '$')) j++;
                    lst.Add(new Token(Tk.Word, s.Substring(i, j - i)));
                }
                else if (char.IsDigit(c) || (c == '.' && j < s.Length && char.IsDigit(s[j])))
                {
                    while (j < s.Length && (char.IsDigit(s[j]) || s[j] == '.')) j++;
                    if (j < s.Length && (s[j] == 'e' || s[j] == 'E') && j + 1 < s.Length && (char.IsDigit(s[j + 1]) || s[j + 1] == '-' || s[j + 1] == '+'))
                    {
                        j += 2;
                        while (j < s.Length && char.IsDigit(s[j])) j++;
                    }
                    lst.Add(new Token(Tk.Number, s.Substring(i, j - i)));
                }
                else if (c == '?')
                {
                    lst.Add(new Token(Tk.Param, "?"));
                }
                else
                {
                    if (j < s.Length && (s.Substring(i, 2) == "<>" || s.Substring(i, 2) == "<=" || s.Substring(i, 2) == ">=" || s.Substring(i, 2) == "||")) j++;
                    lst.Add(new Token(Tk.Punct, s.Substring(i, j - i)));
                }
                i = j;
            }
            return lst;
        }

        private static List<List<Token>> SplitStatements(List<Token> lst)
        {
            List<List<Token>> lstOut = new List<List<Token>>();
            List<Token> lstCur = new List<Token>();
            int nDepth = 0;
            foreach (Token t in lst)
            {
                if (t.IsPunct("(")) nDepth++;
                if (t.IsPunct(")")) nDepth--;
                if (t.IsPunct(";") && nDepth == 0)
                {
                    lstOut.Add(lstCur);
                    lstCur = new List<Token>();
                    continue;
                }
                lstCur.Add(t);
            }
            lstOut.Add(lstCur);
            return lstOut;
        }

        /// <summary>Splits tokens [nStart, nEnd) at the commas outside parentheses.</summary>
        private static List<List<Token>> SplitTop(List<Token> lst, int nStart, int nEnd)
        {
            List<List<Token>> lstOut = new List<List<Token>>();
            List<Token> lstCur = new List<Token>();
            int nDepth = 0;
            for (int i = nStart; i < nEnd; i++)
            {
                Token t = lst[i];
                if (t.IsPunct("(")) nDepth++;
                if (t.IsPunct(")")) nDepth--;
                if (t.IsPunct(",") && nDepth == 0)
                {
                    lstOut.Add(lstCur);
                    lstCur = new List<Token>();
                    continue;
                }
                lstCur.Add(t);
            }
            if (lstCur.Count > 0) lstOut.Add(lstCur);
            return lstOut;
        }

        private static int SkipSpace(List<Token> lst, int n)
        {
            while (n < lst.Count && lst[n].Kind == Tk.Space) n++;
            return n;
        }

        private static string Unbracket(Token t)
        {
            return t.Kind == Tk.Bracket ? t.Text.Substring(1, t.Text.Length - 2) : t.Text;
        }

        private static int MatchParen(List<Token> lst, int nOpen)
        {
            int nDepth = 0;
            for (int i = nOpen; i < lst.Count; i++)
            {
                if (lst[i].IsPunct("(")) nDepth++;
                if (lst[i].IsPunct(")") && --nDepth == 0) return i;
            }
            throw new InvalidOperationException("Syntax error: missing ).");
        }

        private static string Join(List<Token> lst, int nStart, int nEnd)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = nStart; i < nEnd; i++) sb.Append(lst[i].Text);
            return sb.ToString().Trim();
        }

        #endregion

        #region Statements

        /// <summary>CREATE PROCEDURE name [(param type, ...)] AS statement</summary>
        private static JetStatement ReadCreateProcedure(List<Token> lst, int n)
        {
            JetStatement objStmt = new JetStatement { Action = JetAction.CreateProcedure, ProcName = Unbracket(lst[n]), ProcParameters = "" };
            n = SkipSpace(lst, n + 1);
            if (n < lst.Count && lst[n].IsPunct("("))
            {
                int nClose = MatchParen(lst, n);
                objStmt.ProcParameters = Join(lst, n + 1, nClose);
                n = SkipSpace(lst, nClose + 1);
            }
            if (n >= lst.Count || !lst[n].Is("AS")) throw new InvalidOperationException("Syntax error in CREATE PROCEDURE: AS expected.");
            objStmt.ProcBody = Join(lst, n + 1, lst.Count);
            return objStmt;
        }

        /// <summary>The names of a procedure's parameters from its stored list "a Long, [b c] Text(50)".</summary>
        public static List<string> ParameterNames(string szDecl)
        {
            List<string> lst = new List<string>();
            List<Token> lstTokens = Tokenize(szDecl ?? "");
            foreach (List<Token> lstDecl in SplitTop(lstTokens, 0, lstTokens.Count))
            {
                int k = SkipSpace(lstDecl, 0);
                if (k < lstDecl.Count) lst.Add(Unbracket(lstDecl[k]));
            }
            return lst;
        }

        /// <summary>The declared Jet type of each parameter, in order ("" where none is given).</summary>
        public static List<string> ParameterTypes(string szDecl)
        {
            List<string> lst = new List<string>();
            List<Token> lstTokens = Tokenize(szDecl ?? "");
            foreach (List<Token> lstDecl in SplitTop(lstTokens, 0, lstTokens.Count))
            {
                int k = SkipSpace(lstDecl, 0);
                if (k < lstDecl.Count) lst.Add(Join(lstDecl, k + 1, lstDecl.Count));
            }
            return lst;
        }

        /// <summary>CREATE TABLE t (...) and ALTER TABLE t ADD [COLUMN] def.</summary>
        private static List<Token> TranslateTableDdl(List<Token> lst)
        {
            int n = SkipSpace(lst, 0);
            if (lst[n].Is("ALTER"))
            {
                for (int i = n; i < lst.Count; i++)
                {
                    if (!lst[i].Is("ADD")) continue;
                    int k = SkipSpace(lst, i + 1);
                    if (k < lst.Count && lst[k].Is("COLUMN")) k = SkipSpace(lst, k + 1);
                    if (k < lst.Count && (lst[k].Is("CONSTRAINT") || lst[k].Is("PRIMARY"))) break;
                    List<Token> lstOut = lst.GetRange(0, k);
                    lstOut.AddRange(ColumnDef(lst.GetRange(k, lst.Count - k), null));
                    return lstOut;
                }
                return lst;
            }

            int nOpen = lst.FindIndex(t => t.IsPunct("("));
            if (nOpen < 0) return lst;
            int nClose = MatchParen(lst, nOpen);
            List<List<Token>> lstDefs = SplitTop(lst, nOpen + 1, nClose);

            // The COUNTER column becomes the table's INTEGER PRIMARY KEY, so a primary key
            // constraint that names only that column is dropped.
            string szCounter = null;
            foreach (List<Token> lstDef in lstDefs)
            {
                int k = SkipSpace(lstDef, 0);
                int nType = SkipSpace(lstDef, k + 1);
                if (nType < lstDef.Count && (lstDef[nType].Is("COUNTER") || lstDef[nType].Is("AUTOINCREMENT") || lstDef[nType].Is("IDENTITY")))
                    szCounter = Unbracket(lstDef[k]);
            }

            List<Token> lstResult = lst.GetRange(0, nOpen + 1);
            bool bFirst = true;
            foreach (List<Token> lstDef in lstDefs)
            {
                int k = SkipSpace(lstDef, 0);
                bool bConstraint = lstDef[k].Is("CONSTRAINT") || lstDef[k].Is("PRIMARY") || lstDef[k].Is("UNIQUE") || lstDef[k].Is("FOREIGN") || lstDef[k].Is("CHECK");
                if (bConstraint)
                {
                    if (szCounter != null && IsPrimaryKeyOn(lstDef, szCounter)) continue;
                }
                if (!bFirst) lstResult.Add(new Token(Tk.Punct, ","));
                bFirst = false;
                lstResult.AddRange(bConstraint ? lstDef : ColumnDef(lstDef, szCounter));
            }
            lstResult.AddRange(lst.GetRange(nClose, lst.Count - nClose));
            return lstResult;
        }

        private static bool IsPrimaryKeyOn(List<Token> lstDef, string szColumn)
        {
            int nKey = lstDef.FindIndex(t => t.Is("PRIMARY"));
            if (nKey < 0) return false;
            int nOpen = lstDef.FindIndex(nKey, t => t.IsPunct("("));
            if (nOpen < 0) return false;
            List<List<Token>> lstCols = SplitTop(lstDef, nOpen + 1, MatchParen(lstDef, nOpen));
            if (lstCols.Count != 1) return false;
            int k = SkipSpace(lstCols[0], 0);
            return string.Equals(Unbracket(lstCols[0][k]), szColumn, StringComparison.OrdinalIgnoreCase);
        }

        private static List<Token> ColumnDef(List<Token> lstDef, string szCounter)
        {
            int k = SkipSpace(lstDef, 0);
            int nType = SkipSpace(lstDef, k + 1);
            if (nType >= lstDef.Count) return lstDef;
            if (szCounter != null && string.Equals(Unbracket(lstDef[k]), szCounter, StringComparison.OrdinalIgnoreCase))
            {
                return new List<Token> { lstDef[k], new Token(Tk.Space, " "), new Token(Tk.Word, "INTEGER PRIMARY KEY AUTOINCREMENT") };
            }
            if (!s_setTextTypes.Contains(lstDef[nType].Text)) return lstDef;

            int nAfter = nType + 1;
            int nParen = SkipSpace(lstDef, nAfter);
            if (nParen < lstDef.Count && lstDef[nParen].IsPunct("(")) nAfter = MatchParen(lstDef, nParen) + 1;
            List<Token> lstOut = lstDef.GetRange(0, nAfter);
            lstOut.Add(new Token(Tk.Word, " COLLATE NOCASE"));
            lstOut.AddRange(lstDef.GetRange(nAfter, lstDef.Count - nAfter));
            return lstOut;
        }

        /// <summary>Writes one statement in SQLite's form.</summary>
        private static string Render(List<Token> lst, IList<string> lstNames, ref int nNextPositional, JetStatement objStmt)
        {
            StringBuilder sb = new StringBuilder();
            // TOP n at a parenthesis depth becomes LIMIT n where that depth closes.
            Dictionary<int, string> dicLimit = new Dictionary<int, string>();
            int nDepth = 0;
            Token tPrev = new Token(Tk.Space, "");

            for (int i = 0; i < lst.Count; i++)
            {
                Token t = lst[i];
                int nNext = SkipSpace(lst, i + 1);
                bool bQualified = tPrev.IsPunct(".") || (nNext < lst.Count && lst[nNext].IsPunct("."));

                if (t.Kind != Tk.Space) ReadAlias(lst, i, objStmt);

                switch (t.Kind)
                {
                    case Tk.Punct:
                        if (t.Text == "(") nDepth++;
                        if (t.Text == ")")
                        {
                            AppendLimit(sb, dicLimit, nDepth);
                            nDepth--;
                        }
                        sb.Append(t.Text == "&" ? "||" : t.Text);
                        break;
                    case Tk.Date:
                        sb.Append(ParseDate(t.Text.Substring(1, t.Text.Length - 2)).ToOADate().ToString("R", CultureInfo.InvariantCulture));
                        break;
                    case Tk.Param:
                        objStmt.Parameters.Add(nNextPositional);
                        sb.Append("@p").Append(nNextPositional++);
                        break;
                    case Tk.Word:
                    case Tk.Bracket:
                        int nParam = -1;
                        if (lstNames != null && !bQualified)
                        {
                            string szName = Unbracket(t);
                            for (int p = 0; p < lstNames.Count; p++)
                                if (string.Equals(lstNames[p], szName, StringComparison.OrdinalIgnoreCase)) { nParam = p; break; }
                        }
                        if (nParam >= 0)
                        {
                            if (!objStmt.Parameters.Contains(nParam)) objStmt.Parameters.Add(nParam);
                            sb.Append("@p").Append(nParam);
                        }
                        else if (t.Kind == Tk.Word && !bQualified && (t.Is("True") || t.Is("False")))
                            sb.Append(t.Is("True") ? "-1" : "0");
                        else if (t.Is("@@IDENTITY"))
                            sb.Append("last_insert_rowid()");
                        else if (t.Is("DISTINCTROW"))
                            sb.Append("DISTINCT");
                        else if (t.Is("TOP") && nNext < lst.Count && lst[nNext].Kind == Tk.Number)
                        {
                            dicLimit[nDepth] = lst[nNext].Text;
                            i = nNext;
                        }
                        else
                            sb.Append(t.Text);
                        break;
                    default:
                        sb.Append(t.Text);
                        break;
                }
                if (t.Kind != Tk.Space) tPrev = t;
            }
            AppendLimit(sb, dicLimit, 0);
            return sb.ToString().Trim();
        }

        private static void AppendLimit(StringBuilder sb, Dictionary<int, string> dicLimit, int nDepth)
        {
            string szLimit;
            if (!dicLimit.TryGetValue(nDepth, out szLimit)) return;
            sb.Append(" LIMIT ").Append(szLimit);
            dicLimit.Remove(nDepth);
        }

        /// <summary>FROM/JOIN table [AS] alias: Jet names a repeated column after the alias.</summary>
        private static void ReadAlias(List<Token> lst, int i, JetStatement objStmt)
        {
            if (!(lst[i].Is("FROM") || lst[i].Is("JOIN"))) return;
            int nTable = SkipSpace(lst, i + 1);
            if (nTable >= lst.Count || (lst[nTable].Kind != Tk.Word && lst[nTable].Kind != Tk.Bracket)) return;
            int nAlias = SkipSpace(lst, nTable + 1);
            if (nAlias < lst.Count && lst[nAlias].Is("AS")) nAlias = SkipSpace(lst, nAlias + 1);
            if (nAlias >= lst.Count || (lst[nAlias].Kind != Tk.Word && lst[nAlias].Kind != Tk.Bracket)) return;
            if (lst[nAlias].Kind == Tk.Word && s_setKeywords.Contains(lst[nAlias].Text)) return;
            objStmt.Aliases[Unbracket(lst[nTable])] = Unbracket(lst[nAlias]);
        }

        /// <summary>Jet's date literal: #m/d/yyyy#, #yyyy-mm-dd#, with or without a time.</summary>
        public static DateTime ParseDate(string szDate)
        {
            return DateTime.Parse(szDate.Trim(), CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault);
        }

        #endregion
    }
}
