// Stand-in for Microsoft SQL Server (stubs/SqlServer): reads the suite's T-SQL (tokens, statements, IF/ELSE and
// BEGIN..END) and writes each statement in the SQLite dialect where the two differ.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServer
{
    public enum eTok { Word, Name, Str, Num, Var, Op }

    public class clsToken
    {
        public eTok m_eKind;
        public string m_strText;
        public clsToken(eTok kind, string text) { m_eKind = kind; m_strText = text; }
        public bool Is(string strWord) { return m_eKind == eTok.Word && string.Equals(m_strText, strWord, StringComparison.OrdinalIgnoreCase); }
        public bool IsOp(string strOp) { return m_eKind == eTok.Op && m_strText == strOp; }
        public string Upper { get { return m_strText.ToUpperInvariant(); } }
        public override string ToString() { return m_strText; }
    }

    /// <summary>A statement, an IF with its branches, or a BEGIN..END block.</summary>
    public class clsStatement
    {
        public List<clsToken> m_listTokens = new List<clsToken>();     // the statement, or the IF condition
        public bool m_bIf, m_bBlock;
        public clsStatement m_Then, m_Else;
        public List<clsStatement> m_listBlock = new List<clsStatement>();
        public string First { get { return m_listTokens.Count > 0 ? m_listTokens[0].Upper : ""; } }
    }

    public class clsTSqlTranslator
    {
        public static List<clsToken> Tokenize(string s)
        {
            List<clsToken> list = new List<clsToken>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? n : e + 2; continue; }
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    StringBuilder sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        // An unclosed string literal runs to the end of the text with no error,
                        // where SQL Server reports an unclosed quotation mark.
                        if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    list.Add(new clsToken(eTok.Str, sb.ToString()));
                    continue;
                }
                if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"';
                    StringBuilder sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    list.Add(new clsToken(eTok.Name, sb.ToString().TrimEnd()));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    int b = i;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '.')) i++;
                    list.Add(new clsToken(eTok.Num, s.Substring(b, i - b)));
                    continue;
                }
                if (c == '@' || char.IsLetter(c) || c == '_' || c == '#')
                {
                    int b = i;
                    i++;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++;
                    string w = s.Substring(b, i - b);
                    list.Add(new clsToken(c == '@' ? eTok.Var : eTok.Word, w));
                    continue;
                }
                string op = i + 1 < n ? s.Substring(i, 2) : "";
                if (op == "<>" || op == "!=" || op == ">=" || op == "<=" || op == "||") { list.Add(new clsToken(eTok.Op, op)); i += 2; continue; }
                list.Add(new clsToken(eTok.Op, c.ToString()));
                i++;
            }
            return list;
        }

        // ---------------- statements ----------------
        static readonly HashSet<string> s_Starts = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "USE", "EXEC", "EXECUTE", "DECLARE", "SET",
            "BEGIN", "COMMIT", "ROLLBACK", "TRUNCATE", "BACKUP", "IF", "ELSE", "END", "PRINT", "WHILE", "RETURN" };

        public static List<clsStatement> Parse(string strSql)
        {
            return Parse(Tokenize(strSql), 0);
        }

        /// <summary>The statements of the tokens from i on.</summary>
        public static List<clsStatement> Parse(List<clsToken> t, int i)
        {
            return ParseList(t, ref i, false);
        }

        static List<clsStatement> ParseList(List<clsToken> t, ref int i, bool bUntilEnd)
        {
            List<clsStatement> list = new List<clsStatement>();
            while (i < t.Count)
            {
                if (t[i].IsOp(";")) { i++; continue; }
                if (bUntilEnd && t[i].Is("END")) { i++; break; }
                list.Add(ParseOne(t, ref i));
            }
            return list;
        }

        static clsStatement ParseOne(List<clsToken> t, ref int i)
        {
            clsStatement st = new clsStatement();
            while (i < t.Count && t[i].IsOp(";")) i++;
            if (i >= t.Count) return st;
            if (t[i].Is("IF"))
            {
                st.m_bIf = true;
                i++;
                st.m_listTokens = Collect(t, ref i, null);
                st.m_Then = ParseOne(t, ref i);
                while (i < t.Count && t[i].IsOp(";")) i++;
                if (i < t.Count && t[i].Is("ELSE")) { i++; st.m_Else = ParseOne(t, ref i); }
                return st;
            }
            if (t[i].Is("BEGIN") && !(i + 1 < t.Count && (t[i + 1].Is("TRAN") || t[i + 1].Is("TRANSACTION"))))
            {
                i++;
                st.m_bBlock = true;
                st.m_listBlock = ParseList(t, ref i, true);
                return st;
            }
            if (t[i].Is("CREATE") && i + 1 < t.Count && t[i + 1].Is("FUNCTION"))
            {
                st.m_listTokens = t.GetRange(i, t.Count - i);     // CREATE FUNCTION is a batch of its own, its body included
                i = t.Count;
                return st;
            }
            st.m_listTokens.Add(t[i++]);
            st.m_listTokens.AddRange(Collect(t, ref i, st.m_listTokens));
            return st;
        }

        /// <summary>Tokens up to the start of the next statement (at depth 0), given the statement so far.</summary>
        static List<clsToken> Collect(List<clsToken> t, ref int i, List<clsToken> stmt)
        {
            List<clsToken> list = new List<clsToken>();
            int iDepth = 0, iCase = 0;
            string strFirst = stmt != null && stmt.Count > 0 ? stmt[0].Upper : "IF";
            bool bInsertBody = false;
            while (i < t.Count)
            {
                clsToken k = t[i];
                if (k.IsOp("(")) iDepth++;
                else if (k.IsOp(")")) iDepth--;
                else if (iDepth == 0)
                {
                    if (k.IsOp(";")) break;
                    clsToken prev = list.Count > 0 ? list[list.Count - 1] : (stmt != null && stmt.Count > 0 ? stmt[stmt.Count - 1] : null);
                    if (k.Is("CASE")) iCase++;
                    else if (k.Is("END") && iCase > 0) { iCase--; list.Add(k); i++; continue; }
                    else if (k.Is("ELSE") && iCase > 0) { list.Add(k); i++; continue; }
                    if (k.Is("VALUES")) bInsertBody = true;
                    if (k.m_eKind == eTok.Word && s_Starts.Contains(k.m_strText))
                    {
                        bool bSplit = true;
                        string u = k.Upper;
                        string p = prev != null && prev.m_eKind == eTok.Word ? prev.Upper : "";
                        if (u == "SELECT" && (p == "UNION" || p == "ALL" || p == "EXCEPT" || p == "INTERSECT" || p == "AS" || (strFirst == "INSERT" && !bInsertBody))) bSplit = false;
                        if ((u == "DELETE" || u == "UPDATE") && p == "ON") bSplit = false;
                        if (u == "SET" && (strFirst == "UPDATE" || strFirst == "ALTER")) bSplit = false;
                        if ((u == "ALTER" || u == "DROP") && strFirst == "ALTER") bSplit = false;
                        if (u == "ROLLBACK" && p == "WITH") bSplit = false;
                        if ((u == "TRAN" || u == "TRANSACTION")) bSplit = false;
                        if (u == "SELECT" && strFirst == "INSERT") bInsertBody = true;
                        if (bSplit && !(stmt == null && list.Count == 0)) break;
                    }
                }
                list.Add(k);
                i++;
            }
            return list;
        }

        // ---------------- expressions ----------------
        public interface INames
        {
            string Database { get; }
            string Attach(string strCatalog);   // schema name under which another catalog is reached
        }

        public static string Quote(string s) { return "\"" + s.Replace("\"", "\"\"") + "\""; }
        public static string Lit(string s) { return "'" + s.Replace("'", "''") + "'"; }

        /// <summary>
        /// NEWID yields a random GUID as upper-case text, not a uniqueidentifier value.
        /// </summary>
        const string NEWID = "upper(hex(randomblob(4))||'-'||hex(randomblob(2))||'-4'||substr(hex(randomblob(2)),2)||'-'||substr('89AB',1+(abs(random())%4),1)||substr(hex(randomblob(2)),2)||'-'||hex(randomblob(6)))";
        /// <summary>
        /// GETDATE yields local time as text with milliseconds, not a datetime value.
        /// </summary>
        const string GETDATE = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')";

        /// <summary>Index just past the balanced group that starts with '(' at i.</summary>
        public static int Close(List<clsToken> t, int i)
        {
            int d = 0;
            for (; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) d++;
                else if (t[i].IsOp(")") && --d == 0) return i + 1;
            }
            return t.Count;
        }

        /// <summary>Reads a dotted name at i; returns its parts (empty part for "a..b").</summary>
        public static List<string> Dotted(List<clsToken> t, ref int i)
        {
            List<string> parts = new List<string> { t[i].m_strText };
            i++;
            while (i < t.Count && t[i].IsOp("."))
            {
                i++;
                if (i < t.Count && (t[i].m_eKind == eTok.Word || t[i].m_eKind == eTok.Name)) { parts.Add(t[i].m_strText); i++; }
                else if (i < t.Count && t[i].IsOp(".")) parts.Add("");
                else if (i < t.Count && t[i].IsOp("*")) { parts.Add("*"); i++; }
            }
            return parts;
        }

        /// <summary>An object name of the T-SQL (catalog.schema.object) as SQLite names it.</summary>
        public static string ObjectName(List<string> parts, INames names)
        {
            if (parts.Count >= 3)
            {
                string strCat = parts[parts.Count - 3], strSchema = parts[parts.Count - 2], strObj = parts[parts.Count - 1];
                string s = SchemaObject(strSchema, strObj);
                if (s != null && (s.StartsWith("\"sys_", StringComparison.Ordinal) || s.StartsWith("\"INFORMATION_SCHEMA_", StringComparison.Ordinal) || !s.StartsWith("\"", StringComparison.Ordinal))) return s;    // sys., INFORMATION_SCHEMA., sysdatabases
                if (strCat.Length == 0 || string.Equals(strCat, names.Database, StringComparison.OrdinalIgnoreCase)) return Quote(strObj);
                return Quote(names.Attach(strCat)) + "." + Quote(strObj);
            }
            if (parts.Count == 2)
            {
                string s = SchemaObject(parts[0], parts[1]);
                if (s != null) return s;
                return Quote(parts[0]) + "." + (parts[1] == "*" ? "*" : Quote(parts[1]));
            }
            return Quote(parts[0]);
        }

        static string SchemaObject(string strSchema, string strObj)
        {
            if (string.Equals(strSchema, "sys", StringComparison.OrdinalIgnoreCase)) return Quote("sys_" + strObj.ToLowerInvariant());
            if (string.Equals(strSchema, "INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)) return Quote("INFORMATION_SCHEMA_" + strObj.ToUpperInvariant());
            if (string.Equals(strSchema, "dbo", StringComparison.OrdinalIgnoreCase) || strSchema.Length == 0)
                return string.Equals(strObj, "sysdatabases", StringComparison.OrdinalIgnoreCase) || string.Equals(strObj, "sysobjects", StringComparison.OrdinalIgnoreCase) ? strObj.ToLowerInvariant() : Quote(strObj);
            return null;
        }

        static readonly HashSet<string> s_Operand = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "ON", "AS", "THEN", "ELSE", "WHEN", "LIKE", "IN", "IS", "SET", "BY", "VALUES", "CASE", "END", "HAVING", "JOIN", "RETURN", "BETWEEN", "EXISTS", "TOP", "DISTINCT", "NULL" };

        /// <summary>Marks the '+' that join strings: next to a string literal or a CASE of strings, or next to a '+' so marked.</summary>
        static HashSet<int> StringPlus(List<clsToken> t, int iFrom, int iTo)
        {
            HashSet<int> set = new HashSet<int>();
            List<int> pluses = new List<int>();
            for (int i = iFrom; i < iTo; i++) if (t[i].IsOp("+")) pluses.Add(i);
            bool bChanged = true;
            while (bChanged)
            {
                bChanged = false;
                foreach (int p in pluses)
                {
                    if (set.Contains(p)) continue;
                    int l = OperandStart(t, p - 1, iFrom), r = OperandEnd(t, p + 1, iTo);
                    bool bStr = (p - 1 >= iFrom && t[p - 1].m_eKind == eTok.Str) || (p + 1 < iTo && t[p + 1].m_eKind == eTok.Str)
                        || (l - 1 >= iFrom && set.Contains(l - 1)) || (r < iTo && set.Contains(r)) || StringCase(t, l, p) || StringCase(t, p + 1, r);
                    if (bStr) { set.Add(p); bChanged = true; }
                }
            }
            return set;
        }

        /// <summary>A CASE .. END from i that gives strings.</summary>
        static bool StringCase(List<clsToken> t, int i, int iEnd)
        {
            if (i < 0 || i >= iEnd || !t[i].Is("CASE")) return false;
            for (int k = i; k + 1 < iEnd; k++)
                if (t[k].Is("THEN") && t[k + 1].m_eKind == eTok.Str) return true;
            return false;
        }

        /// <summary>
        /// Each item of a SELECT's list: "nvarchar(max)" when it gives text (a string, strings joined by '+', a CASE of
        /// strings), which SQLite declares no type for and an empty result can't show by its values; IDENT_CURRENT's
        /// numeric(38, 0); null for the others.
        /// </summary>
        public static List<string> TextColumns(List<clsToken> t)
        {
            int i = 1;
            if (i < t.Count && t[i].Is("DISTINCT")) i++;
            if (i < t.Count && t[i].Is("TOP")) i = t[i + 1].IsOp("(") ? Close(t, i + 1) : i + 2;
            int iEnd = i, d = 0;
            for (; iEnd < t.Count && !(d == 0 && t[iEnd].Is("FROM")); iEnd++)
                d += t[iEnd].IsOp("(") ? 1 : t[iEnd].IsOp(")") ? -1 : 0;
            HashSet<int> plus = StringPlus(t, i, iEnd);
            List<string> list = new List<string>();
            for (int c = Comma(t, i, iEnd); i < iEnd; i = c + 1, c = Comma(t, i, iEnd))
            {
                int e = c - i > 2 && t[c - 2].Is("AS") ? c - 2 : c;
                bool bText = (e - i == 1 && t[i].m_eKind == eTok.Str) || plus.Any(p => p > i && p < e) || (StringCase(t, i, e) && t[e - 1].Is("END"));
                list.Add(bText ? "nvarchar(max)" : t[i].Is("IDENT_CURRENT") ? "numeric(38, 0)" : null);    // IDENT_CURRENT gives numeric(38,0)
            }
            return list;
        }

        static int OperandStart(List<clsToken> t, int i, int iFrom)
        {
            if (i < iFrom) return i;
            if (t[i].IsOp(")"))
            {
                int d = 0;
                for (; i >= iFrom; i--)
                {
                    if (t[i].IsOp(")")) d++;
                    else if (t[i].IsOp("(") && --d == 0) break;
                }
                if (i - 1 >= iFrom && t[i - 1].m_eKind == eTok.Word && !s_Operand.Contains(t[i - 1].m_strText)) i--;
                return i;
            }
            if (t[i].Is("END"))   // CASE .. END
            {
                int d = 0;
                for (; i >= iFrom; i--)
                {
                    if (t[i].Is("END")) d++;
                    else if (t[i].Is("CASE") && --d == 0) return i;
                }
                return iFrom;
            }
            while (i - 2 >= iFrom && t[i - 1].IsOp(".")) i -= 2;
            return i;
        }

        static int OperandEnd(List<clsToken> t, int i, int iTo)
        {
            if (i >= iTo) return i;
            if (t[i].Is("CASE"))
            {
                int d = 0;
                for (; i < iTo; i++)
                {
                    if (t[i].Is("CASE")) d++;
                    else if (t[i].Is("END") && --d == 0) return i + 1;
                }
                return iTo;
            }
            if (t[i].m_eKind == eTok.Word && i + 1 < iTo && t[i + 1].IsOp("(")) return Close(t, i + 1);
            if (t[i].IsOp("(")) return Close(t, i);
            i++;
            while (i + 1 < iTo && t[i].IsOp(".")) i += 2;
            return i;
        }

        public static string CastType(List<clsToken> t, int iFrom, int iTo)
        {
            string s = iFrom < iTo ? t[iFrom].m_strText.ToLowerInvariant() : "";
            // Lengths, precision and scale are dropped, so CAST(x AS varchar(3)) does not cut x to
            // three characters as SQL Server does, and dates are cast to TEXT.
            if (s.Contains("char") || s.Contains("text") || s == "uniqueidentifier" || s.Contains("date") || s == "sysname") return "TEXT";
            if (s.Contains("int") || s == "bit") return "INTEGER";
            if (s == "float" || s == "real") return "REAL";
            if (s.Contains("binary") || s == "image") return "BLOB";
            return "NUMERIC";
        }

        /// <summary>Writes tokens [iFrom, iTo) in SQLite's dialect.</summary>
        public static string Translate(List<clsToken> t, int iFrom, int iTo, INames names)
        {
            StringBuilder sb = new StringBuilder();
            HashSet<int> plus = StringPlus(t, iFrom, iTo);
            Stack<string> closers = new Stack<string>();     // text written at each ')' that closes a '('
            Dictionary<int, string> limits = new Dictionary<int, string>();   // depth -> LIMIT of a SELECT TOP
            for (int i = iFrom; i < iTo;)
            {
                clsToken k = t[i];
                string u = k.Upper;
                if (k.m_eKind == eTok.Str)
                {
                    string strLit = k.m_strText;
                    bool bLikeEscape = i > iFrom && t[i - 1].Is("LIKE") && (strLit.Contains("[_]") || strLit.Contains("[%]"));
                    // Only [_], [%] and [[] are rewritten, so other bracket patterns such as [a-c]
                    // stay literal, because SQLite's LIKE has no character classes, unlike SQL
                    // Server's.
                    if (bLikeEscape) strLit = strLit.Replace("\\", "\\\\").Replace("[_]", "\\_").Replace("[%]", "\\%").Replace("[[]", "[");
                    sb.Append(Lit(strLit)).Append(bLikeEscape ? " ESCAPE '\\' " : " ");
                    i++;
                    continue;
                }
                if (k.m_eKind == eTok.Op)
                {
                    if (k.m_strText == "(")
                    {
                        closers.Push(")");
                        sb.Append("(");
                    }
                    else if (k.m_strText == ")")
                    {
                        if (limits.ContainsKey(closers.Count)) { sb.Append(" LIMIT " + limits[closers.Count] + " "); limits.Remove(closers.Count); }
                        sb.Append(closers.Count > 0 ? closers.Pop() : ")").Append(' ');
                    }
                    else if (k.m_strText == "+" && plus.Contains(i)) sb.Append("|| ");
                    else if (k.m_strText == ";") { }
                    else sb.Append(k.m_strText).Append(' ');
                    i++;
                    continue;
                }
                if (k.m_eKind == eTok.Var)
                {
                    // last_insert_rowid() reverts once a trigger ends, so a trigger's insert does
                    // not show through @@IDENTITY as in SQL Server, and changes() counts rows
                    // changed by the last INSERT, UPDATE or DELETE, not the rows a SELECT
                    // returned, as @@ROWCOUNT does.
                    if (u == "@@IDENTITY") sb.Append("last_insert_rowid() ");
                    else if (u == "@@ROWCOUNT") sb.Append("changes() ");
                    else if (u == "@@VERSION") sb.Append("'Microsoft SQL Server (stand-in on SQLite)' ");
                    else sb.Append(k.m_strText).Append(' ');
                    i++;
                    continue;
                }
                if (k.m_eKind == eTok.Num) { sb.Append(k.m_strText).Append(' '); i++; continue; }
                bool bCall = i + 1 < iTo && t[i + 1].IsOp("(");
                if (k.m_eKind == eTok.Word && bCall)
                {
                    int iEnd = Close(t, i + 1);
                    switch (u)
                    {
                        case "GETDATE": case "SYSDATETIME": case "CURRENT_TIMESTAMP": sb.Append(GETDATE).Append(' '); i = iEnd; continue;
                        case "NEWID": sb.Append(NEWID).Append(' '); i = iEnd; continue;
                        // Gives 0, not NULL, when the connection has inserted nothing.
                        case "SCOPE_IDENTITY": sb.Append("last_insert_rowid() "); i = iEnd; continue;
                        // SCHEMA_NAME gives 'dbo' whatever its argument.
                        case "SCHEMA_NAME": sb.Append("'dbo' "); i = iEnd; continue;
                        case "DB_NAME": sb.Append(Lit(names.Database)).Append(' '); i = iEnd; continue;
                        case "IDENT_CURRENT":
                            // For a table with no row inserted yet, sqlite_sequence has no entry
                            // and this gives NULL, where SQL Server's IDENT_CURRENT gives the
                            // seed.
                            sb.Append("(SELECT seq FROM sqlite_sequence WHERE name = " + Translate(t, i + 2, iEnd - 1, names) + " COLLATE NOCASE) ");
                            i = iEnd; continue;
                        case "ISNULL": sb.Append("ifnull"); i++; continue;
                        // The format is fixed at '%10.0f', SQL Server's default, and a length or
                        // decimals argument does not change it.
                        case "STR": sb.Append("printf('%10.0f', "); closers.Push(")"); i += 2; continue;
                        case "LEN": sb.Append("length(rtrim"); closers.Push("))"); sb.Append("("); i += 2; continue;
                        case "CHARINDEX":
                            {
                                int c = Comma(t, i + 2, iEnd - 1);
                                sb.Append("instr(" + Translate(t, c + 1, iEnd - 1, names) + ", " + Translate(t, i + 2, c, names) + ") ");
                                i = iEnd; continue;
                            }
                        case "LEFT": case "RIGHT":
                            {
                                int c = Comma(t, i + 2, iEnd - 1);
                                string strE = Translate(t, i + 2, c, names), strN = Translate(t, c + 1, iEnd - 1, names);
                                sb.Append(u == "LEFT" ? "substr(" + strE + ", 1, " + strN + ") " : "substr(" + strE + ", -(" + strN + ")) ");
                                i = iEnd; continue;
                            }
                        case "CAST":
                            {
                                int a = i + 2;
                                int d = 0;
                                for (; a < iEnd - 1; a++)
                                {
                                    if (t[a].IsOp("(")) d++; else if (t[a].IsOp(")")) d--;
                                    else if (d == 0 && t[a].Is("AS")) break;
                                }
                                sb.Append("CAST(" + Translate(t, i + 2, a, names) + " AS " + CastType(t, a + 1, iEnd - 1) + ") ");
                                i = iEnd; continue;
                            }
                        case "CONVERT":
                            {
                                int c = Comma(t, i + 2, iEnd - 1);
                                int c2 = Comma(t, c + 1, iEnd - 1);
                                // The style argument of CONVERT is dropped, so no date or number
                                // formatting by style is applied.
                                sb.Append("CAST(" + Translate(t, c + 1, c2, names) + " AS " + CastType(t, i + 2, c) + ") ");
                                i = iEnd; continue;
                            }
                        case "EXISTS":
                            if (i + 2 < iTo && t[i + 2].IsOp("("))
                            {
                                int iInner = Close(t, i + 2);
                                if (iInner == iEnd - 1) { sb.Append("EXISTS (" + Translate(t, i + 3, iInner - 1, names) + ") "); i = iEnd; continue; }
                            }
                            break;
                    }
                }
                if (k.m_eKind == eTok.Word)
                {
                    if (u == "TOP" && i > iFrom && (t[i - 1].Is("SELECT") || t[i - 1].Is("DISTINCT")))
                    {
                        int j = i + 1;
                        string strN;
                        if (t[j].IsOp("(")) { int e = Close(t, j); strN = Translate(t, j + 1, e - 1, names); j = e; }
                        else { strN = t[j].m_strText; j++; }
                        // TOP .. PERCENT sets no LIMIT, so every row is returned.
                        if (j < iTo && t[j].Is("PERCENT")) j++;
                        else limits[closers.Count] = strN;
                        i = j;
                        continue;
                    }
                    // Every collation becomes NOCASE, so a case-sensitive or binary collation
                    // named in the T-SQL still compares without case.
                    if (u == "COLLATE") { sb.Append("COLLATE NOCASE "); i += 2; continue; }
                    // NOLOCK and UPDLOCK hints are dropped and have no locking effect.
                    if (u == "WITH" && i + 2 < iTo && t[i + 1].IsOp("(") && (t[i + 2].Is("NOLOCK") || t[i + 2].Is("UPDLOCK"))) { i = Close(t, i + 1); continue; }
                    if (u == "GETDATE" || u == "CURRENT_TIMESTAMP") { sb.Append(GETDATE).Append(' '); i++; continue; }
                }
                if ((k.m_eKind == eTok.Word && !bCall) || k.m_eKind == eTok.Name)
                {
                    bool bDotted = i + 1 < iTo && t[i + 1].IsOp(".");
                    if (k.m_eKind == eTok.Name || bDotted)
                    {
                        List<string> parts = Dotted(t, ref i);
                        sb.Append(ObjectName(parts, names)).Append(' ');
                        continue;
                    }
                    if (u == "SYSDATABASES" || u == "SYSOBJECTS") { sb.Append(k.m_strText.ToLowerInvariant()).Append(' '); i++; continue; }
                }
                sb.Append(k.m_strText).Append(' ');
                i++;
            }
            if (limits.ContainsKey(0)) sb.Append(" LIMIT " + limits[0]);
            return sb.ToString().Trim();
        }

        static int Comma(List<clsToken> t, int i, int iTo)
        {
            int d = 0;
            for (; i < iTo; i++)
            {
                if (t[i].IsOp("(")) d++; else if (t[i].IsOp(")")) d--;
                else if (d == 0 && t[i].IsOp(",")) return i;
            }
            return iTo;
        }

        public static List<List<clsToken>> SplitCommas(List<clsToken> t, int iFrom, int iTo)
        {
            List<List<clsToken>> list = new List<List<clsToken>>();
            while (iFrom < iTo)
            {
                int c = Comma(t, iFrom, iTo);
                list.Add(t.GetRange(iFrom, c - iFrom));
                iFrom = c + 1;
            }
            return list;
        }

        // ---------------- CREATE TABLE / ALTER TABLE ----------------
        static bool IsText(string strType)
        {
            return strType.Contains("char") || strType.Contains("text") || strType == "uniqueidentifier" || strType == "sysname";
        }

        /// <summary>The declared type at i ("nvarchar(50)", "decimal(18,2)"), moving i past it.</summary>
        static string ReadType(List<clsToken> t, ref int i)
        {
            string s = t[i].m_strText.ToLowerInvariant();
            i++;
            if (i < t.Count && t[i].IsOp("("))
            {
                int e = Close(t, i);
                // SQLite ignores the length in a declared type, so a longer string is stored whole
                // where SQL Server would by default raise a truncation error.
                s += "(" + string.Join(",", t.GetRange(i + 1, e - i - 2).Where(x => !x.IsOp(",")).Select(x => x.Is("MAX") ? "-1" : x.m_strText.ToLowerInvariant())) + ")";   // SQLite takes numbers only: (max) is kept as (-1)
                i = e;
            }
            return s;
        }

        /// <summary>One column definition; bIdentity tells whether it is an IDENTITY column.</summary>
        public static string ColumnDef(List<clsToken> c, INames names, bool bInTable, out bool bIdentity, out string strName)
        {
            int i = 0;
            strName = c[i++].m_strText;
            string strType = ReadType(c, ref i);
            bIdentity = false;
            bool bNotNull = false, bPk = false;
            string strDefault = null, strRef = null;
            while (i < c.Count)
            {
                clsToken k = c[i];
                // The IDENTITY seed and increment are skipped: the column becomes AUTOINCREMENT,
                // starting at 1 and stepping by 1.
                if (k.Is("IDENTITY")) { bIdentity = true; i++; if (i < c.Count && c[i].IsOp("(")) i = Close(c, i); }
                else if (k.Is("NOT") && i + 1 < c.Count && c[i + 1].Is("NULL")) { bNotNull = true; i += 2; }
                else if (k.Is("NOT") && i + 1 < c.Count && c[i + 1].Is("FOR")) i += 3;   // NOT FOR REPLICATION
                else if (k.Is("CONSTRAINT")) i += 2;
                else if (k.Is("DEFAULT"))
                {
                    int b = ++i;
                    if (c[i].IsOp("(")) i = Close(c, i); else i++;
                    strDefault = Translate(c, b, i, names);
                    if (!c[b].IsOp("(")) strDefault = "(" + strDefault + ")";
                }
                else if (k.Is("PRIMARY")) { bPk = true; i += 2; }
                else if (k.Is("REFERENCES"))
                {
                    int b = i++;
                    Dotted(c, ref i);
                    if (i < c.Count && c[i].IsOp("(")) i = Close(c, i);
                    while (i + 1 < c.Count && c[i].Is("ON")) i += c[i + 2].Is("NO") ? 4 : 3;
                    strRef = Translate(c, b, i, names);
                }
                else i++;      // NULL, CLUSTERED, ROWGUIDCOL, COLLATE x, UNIQUE is kept below
            }
            StringBuilder sb = new StringBuilder(Quote(strName) + " ");
            if (bIdentity) sb.Append(bInTable ? "INTEGER PRIMARY KEY AUTOINCREMENT" : "INTEGER");
            else
            {
                sb.Append(strType);
                // SQLite's NOCASE folds only ASCII letters, so text with other letters compares
                // with case, unlike a case-insensitive SQL Server collation.
                if (IsText(strType)) sb.Append(" COLLATE NOCASE");
                if (bNotNull && (bInTable || strDefault != null)) sb.Append(" NOT NULL");
                if (bPk && bInTable) sb.Append(" PRIMARY KEY");
            }
            if (strDefault != null) sb.Append(" DEFAULT " + strDefault);
            if (strRef != null) sb.Append(" " + strRef);
            if (c.Any(x => x.Is("UNIQUE"))) sb.Append(" UNIQUE");
            return sb.ToString();
        }

        static List<string> Columns(List<clsToken> c, int iParen)
        {
            int e = Close(c, iParen);
            return c.GetRange(iParen + 1, e - iParen - 2).Where(x => x.m_eKind == eTok.Name || (x.m_eKind == eTok.Word && !x.Is("ASC") && !x.Is("DESC")))
                .Select(x => Quote(x.m_strText)).ToList();
        }

        public static string CreateTable(List<clsToken> t, INames names, out string strTable)
        {
            int i = 2;
            strTable = ObjectName(Dotted(t, ref i), names);
            int iOpen = i, iEnd = Close(t, i);
            List<string> defs = new List<string>();
            string strIdentity = null;
            List<List<clsToken>> elems = SplitCommas(t, iOpen + 1, iEnd - 1);
            foreach (List<clsToken> c in elems)
            {
                // Table-level INDEX entries are skipped here and have no branch in the next loop,
                // so inline indexes are not created.
                if (c.Count == 0 || c[0].Is("CONSTRAINT") || c[0].Is("PRIMARY") || c[0].Is("FOREIGN") || c[0].Is("UNIQUE") || c[0].Is("CHECK") || c[0].Is("INDEX")) continue;
                bool bIdentity; string strName;
                defs.Add(ColumnDef(c, names, true, out bIdentity, out strName));
                if (bIdentity) strIdentity = Quote(strName);
            }
            foreach (List<clsToken> c in elems)
            {
                int j = 0;
                string strConstraint = "";
                if (c.Count > 1 && c[0].Is("CONSTRAINT")) { strConstraint = "CONSTRAINT " + Quote(c[1].m_strText) + " "; j = 2; }
                if (j >= c.Count) continue;
                if (c[j].Is("PRIMARY") || c[j].Is("UNIQUE"))
                {
                    int p = j; while (p < c.Count && !c[p].IsOp("(")) p++;
                    List<string> cols = Columns(c, p);
                    if (c[j].Is("PRIMARY") && strIdentity != null && cols.Count == 1 && string.Equals(cols[0], strIdentity, StringComparison.OrdinalIgnoreCase)) continue;
                    // When an IDENTITY column already holds the primary key, another PRIMARY KEY
                    // becomes UNIQUE, which, unlike a SQL Server primary key, lets its columns
                    // hold NULL unless they are declared NOT NULL.
                    defs.Add(strConstraint + (c[j].Is("PRIMARY") && strIdentity == null ? "PRIMARY KEY" : "UNIQUE") + " (" + string.Join(", ", cols) + ")");
                }
                else if (c[j].Is("FOREIGN"))
                    defs.Add(ForeignKey(c, j, strConstraint, names));
                else if (c[j].Is("CHECK"))
                    defs.Add(strConstraint + "CHECK " + Translate(c, j + 1, c.Count, names));
            }
            return "CREATE TABLE " + strTable + " (" + string.Join(", ", defs) + ")";
        }

        /// <summary>A table's FOREIGN KEY (..) REFERENCES t (..) [ON ..] constraint starting at c[j] (CREATE TABLE, ALTER TABLE ADD CONSTRAINT).</summary>
        public static string ForeignKey(List<clsToken> c, int j, string strConstraint, INames names)
        {
            int p = j; while (p < c.Count && !c[p].IsOp("(")) p++;
            List<string> cols = Columns(c, p);
            int r = p; while (r < c.Count && !c[r].Is("REFERENCES")) r++;
            int e = r + 1;
            string strRefTable = ObjectName(Dotted(c, ref e), names);
            List<string> refCols = e < c.Count && c[e].IsOp("(") ? Columns(c, e) : new List<string>();
            if (e < c.Count && c[e].IsOp("(")) e = Close(c, e);
            StringBuilder sb = new StringBuilder(strConstraint + "FOREIGN KEY (" + string.Join(", ", cols) + ") REFERENCES " + strRefTable);
            if (refCols.Count > 0) sb.Append(" (" + string.Join(", ", refCols) + ")");
            for (; e + 2 < c.Count + 1 && e < c.Count; e++)
                if (c[e].Is("ON") && e + 2 < c.Count && (c[e + 1].Is("DELETE") || c[e + 1].Is("UPDATE")))
                    sb.Append(" ON " + c[e + 1].Upper + " " + (c[e + 2].Is("NO") ? "NO ACTION" : c[e + 2].Is("SET") ? "SET " + c[e + 3].Upper : c[e + 2].Upper));
            return sb.ToString();
        }
    }
}
