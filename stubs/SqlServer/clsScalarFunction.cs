// Stand-in for Microsoft SQL Server (stubs/SqlServer): the T-SQL scalar functions of CREATE FUNCTION
// (name (@p type, ...) RETURNS type AS BEGIN .. END). A session registers each one with SQLite, which calls it back
// here: the body's DECLARE, SET, IF and RETURN run one by one, each expression as a SELECT on the calling
// connection with the variables as its parameters.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServer
{
    public class clsScalarFunction
    {
        public string m_strName;
        public List<string> m_listParams = new List<string>();
        List<string> m_listTypes = new List<string>();
        string m_strReturns;
        List<clsStatement> m_listBody;

        /// <summary>The function of a CREATE FUNCTION statement.</summary>
        public clsScalarFunction(List<clsToken> t)
        {
            int i = 2;
            m_strName = clsTSqlTranslator.Dotted(t, ref i).Last();
            int iEnd = clsTSqlTranslator.Close(t, i);
            foreach (List<clsToken> p in clsTSqlTranslator.SplitCommas(t, i + 1, iEnd - 1))
            {
                m_listParams.Add(p[0].m_strText);
                m_listTypes.Add(p.Last(x => x.m_eKind == eTok.Word).m_strText);
            }
            i = iEnd;
            while (!t[i].Is("RETURNS")) i++;
            m_strReturns = t[i + 1].m_strText;
            while (!t[i].Is("AS")) i++;
            m_listBody = clsTSqlTranslator.Parse(t, i + 1);
        }

        public object Call(clsSqlite db, clsTSqlTranslator.INames names, object[] args)
        {
            Dictionary<string, object> vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            Dictionary<string, string> types = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < m_listParams.Count; i++)
            {
                types[m_listParams[i]] = m_listTypes[i];
                vars[m_listParams[i]] = Coerce(args[i], m_listTypes[i]);
            }
            object result;
            Run(m_listBody, db, names, vars, types, out result);
            return result;
        }

        /// <summary>True once a RETURN has run; its value is in result.</summary>
        bool Run(List<clsStatement> list, clsSqlite db, clsTSqlTranslator.INames names, Dictionary<string, object> vars, Dictionary<string, string> types, out object result)
        {
            result = null;
            foreach (clsStatement st in list)
            {
                List<clsToken> t = st.m_listTokens;
                if (st.m_bIf)
                {
                    bool bThen = Convert.ToInt64(Eval("CASE WHEN " + clsTSqlTranslator.Translate(t, 0, t.Count, names) + " THEN 1 ELSE 0 END", db, vars)) == 1;
                    clsStatement branch = bThen ? st.m_Then : st.m_Else;
                    if (branch != null && Run(new List<clsStatement> { branch }, db, names, vars, types, out result)) return true;
                }
                else if (st.m_bBlock) { if (Run(st.m_listBlock, db, names, vars, types, out result)) return true; }
                else if (st.First == "DECLARE")
                {
                    foreach (List<clsToken> d in clsTSqlTranslator.SplitCommas(t, 1, t.Count))
                    {
                        int iEq = d.FindIndex(x => x.IsOp("="));
                        types[d[0].m_strText] = d.Last(x => x.m_eKind == eTok.Word && !x.Is("AS") && (iEq < 0 || d.IndexOf(x) < iEq)).m_strText;
                        vars[d[0].m_strText] = iEq < 0 ? null : Coerce(Eval(clsTSqlTranslator.Translate(d, iEq + 1, d.Count, names), db, vars), types[d[0].m_strText]);
                    }
                }
                else if (st.First == "SET")
                    vars[t[1].m_strText] = Coerce(Eval(clsTSqlTranslator.Translate(t, 3, t.Count, names), db, vars), types[t[1].m_strText]);
                else if (st.First == "RETURN")
                {
                    result = Coerce(Eval(clsTSqlTranslator.Translate(t, 1, t.Count, names), db, vars), m_strReturns);
                    return true;
                }
                else throw new clsSqlError(50000, st.First + " is not supported in a function by the SQL Server stand-in.");
            }
            return false;
        }

        static object Eval(string strExpression, clsSqlite db, Dictionary<string, object> vars)
        {
            return db.Scalar("SELECT " + strExpression, vars);
        }

        /// <summary>A value as a variable of the declared type keeps it: an integer type drops the fraction.</summary>
        static object Coerce(object o, string strType)
        {
            if (o == null || !strType.ToLowerInvariant().Contains("int")) return o;
            return Convert.ToInt64(o is double ? Math.Truncate((double)o) : o);
        }
    }
}
