// Stand-in for Microsoft SQL Server (stubs/SqlServer): the storage engine under it, SQLite through the
// libsqlite3 that mono-complete brings (Mono.Data.Sqlite's own native library). Raw calls are used, not a
// provider, so that values come back as stored and declared column types are read as written.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace SqlServer
{
    public class clsSqliteException : Exception
    {
        public clsSqliteException(string strMessage) : base(strMessage) { }
    }

    /// <summary>One result of a statement: its columns (name, declared type) and rows, or the rows it changed.</summary>
    public class clsResult
    {
        public List<string> m_listNames = new List<string>();
        public List<string> m_listDeclTypes = new List<string>();
        public List<object[]> m_listRows = new List<object[]>();
        public int m_iChanges;
    }

    public class clsSqlite : IDisposable
    {
        const string LIB = "libsqlite3.so.0";
        const int SQLITE_ROW = 100, SQLITE_DONE = 101;
        [DllImport(LIB, CharSet = CharSet.Unicode)] static extern int sqlite3_open16(string strFile, out IntPtr db);
        [DllImport(LIB)] static extern int sqlite3_close_v2(IntPtr db);
        [DllImport(LIB, CharSet = CharSet.Unicode)] static extern int sqlite3_prepare16_v2(IntPtr db, string strSql, int iBytes, out IntPtr stmt, IntPtr tail);
        [DllImport(LIB)] static extern int sqlite3_step(IntPtr stmt);
        [DllImport(LIB)] static extern int sqlite3_finalize(IntPtr stmt);
        [DllImport(LIB)] static extern int sqlite3_column_count(IntPtr stmt);
        [DllImport(LIB)] static extern IntPtr sqlite3_column_name16(IntPtr stmt, int i);
        [DllImport(LIB)] static extern IntPtr sqlite3_column_decltype16(IntPtr stmt, int i);
        [DllImport(LIB)] static extern IntPtr sqlite3_column_origin_name16(IntPtr stmt, int i);
        [DllImport(LIB)] static extern int sqlite3_column_type(IntPtr stmt, int i);
        [DllImport(LIB)] static extern long sqlite3_column_int64(IntPtr stmt, int i);
        [DllImport(LIB)] static extern double sqlite3_column_double(IntPtr stmt, int i);
        [DllImport(LIB)] static extern IntPtr sqlite3_column_text16(IntPtr stmt, int i);
        [DllImport(LIB)] static extern int sqlite3_column_bytes16(IntPtr stmt, int i);
        [DllImport(LIB)] static extern IntPtr sqlite3_column_blob(IntPtr stmt, int i);
        [DllImport(LIB)] static extern int sqlite3_column_bytes(IntPtr stmt, int i);
        [DllImport(LIB)] static extern int sqlite3_bind_parameter_count(IntPtr stmt);
        [DllImport(LIB)] static extern IntPtr sqlite3_bind_parameter_name(IntPtr stmt, int i);
        [DllImport(LIB)] static extern int sqlite3_bind_null(IntPtr stmt, int i);
        [DllImport(LIB)] static extern int sqlite3_bind_int64(IntPtr stmt, int i, long v);
        [DllImport(LIB)] static extern int sqlite3_bind_double(IntPtr stmt, int i, double v);
        [DllImport(LIB, CharSet = CharSet.Unicode)] static extern int sqlite3_bind_text16(IntPtr stmt, int i, string v, int n, IntPtr destructor);
        [DllImport(LIB)] static extern int sqlite3_bind_blob(IntPtr stmt, int i, byte[] v, int n, IntPtr destructor);
        [DllImport(LIB)] static extern int sqlite3_changes(IntPtr db);
        [DllImport(LIB)] static extern IntPtr sqlite3_errmsg16(IntPtr db);
        [DllImport(LIB)] static extern int sqlite3_busy_timeout(IntPtr db, int ms);
        [DllImport(LIB)] static extern int sqlite3_get_autocommit(IntPtr db);
        [DllImport(LIB, CharSet = CharSet.Unicode)] static extern int sqlite3_create_function16(IntPtr db, string strName, int nArg, int eTextRep, IntPtr pApp, SqliteFunction xFunc, IntPtr xStep, IntPtr xFinal);
        [DllImport(LIB)] static extern int sqlite3_value_type(IntPtr v);
        [DllImport(LIB)] static extern long sqlite3_value_int64(IntPtr v);
        [DllImport(LIB)] static extern double sqlite3_value_double(IntPtr v);
        [DllImport(LIB)] static extern IntPtr sqlite3_value_text16(IntPtr v);
        [DllImport(LIB)] static extern int sqlite3_value_bytes16(IntPtr v);
        [DllImport(LIB)] static extern void sqlite3_result_null(IntPtr ctx);
        [DllImport(LIB)] static extern void sqlite3_result_int64(IntPtr ctx, long v);
        [DllImport(LIB)] static extern void sqlite3_result_double(IntPtr ctx, double v);
        [DllImport(LIB, CharSet = CharSet.Unicode)] static extern void sqlite3_result_text16(IntPtr ctx, string v, int n, IntPtr destructor);
        [DllImport(LIB, CharSet = CharSet.Unicode)] static extern void sqlite3_result_error16(IntPtr ctx, string v, int n);
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)] delegate void SqliteFunction(IntPtr ctx, int argc, IntPtr argv);

        static readonly IntPtr SQLITE_TRANSIENT = new IntPtr(-1);
        IntPtr m_db;
        public string m_strFile;
        List<SqliteFunction> m_listFunctions = new List<SqliteFunction>();     // kept alive while SQLite may call them

        public clsSqlite(string strFile)
        {
            m_strFile = strFile;
            if (sqlite3_open16(strFile, out m_db) != 0)
                throw new clsSqliteException("Cannot open " + strFile);
            sqlite3_busy_timeout(m_db, 15000);
        }

        public bool InTransaction { get { return sqlite3_get_autocommit(m_db) == 0; } }

        /// <summary>Runs one statement; @names are bound from the parameters (names compared without case).</summary>
        public clsResult Execute(string strSql, IDictionary<string, object> dicParams)
        {
            IntPtr stmt;
            // Only the first statement of strSql is compiled and run, and any text after it is
            // dropped without an error, unlike SQL Server, which runs every statement of a batch.
            if (sqlite3_prepare16_v2(m_db, strSql, -1, out stmt, IntPtr.Zero) != 0)
                throw new clsSqliteException(Error());
            clsResult result = new clsResult();
            try
            {
                int n = sqlite3_bind_parameter_count(stmt);
                for (int i = 1; i <= n; i++)
                {
                    string strName = Marshal.PtrToStringAnsi(sqlite3_bind_parameter_name(stmt, i));
                    object o = null;
                    if (strName == null || dicParams == null || !dicParams.TryGetValue(strName, out o))
                        throw new clsSqliteException("Must declare the scalar variable \"" + strName + "\".");
                    Bind(stmt, i, o);
                }
                int iCols = sqlite3_column_count(stmt);
                for (int i = 0; i < iCols; i++)
                {
                    string strName = Marshal.PtrToStringUni(sqlite3_column_name16(stmt, i)) ?? "";
                    // An unaliased expression column gets an empty name, as SQL Server gives it,
                    // only when its text has one of these characters, so a bare number or word
                    // such as SELECT 1 keeps its text as the column name.
                    if (sqlite3_column_origin_name16(stmt, i) == IntPtr.Zero && strName.IndexOfAny("()'|+*/".ToCharArray()) >= 0)
                        strName = "";
                    result.m_listNames.Add(strName);
                    result.m_listDeclTypes.Add(Marshal.PtrToStringUni(sqlite3_column_decltype16(stmt, i)));
                }
                int rc;
                while ((rc = sqlite3_step(stmt)) == SQLITE_ROW)
                {
                    object[] row = new object[iCols];
                    for (int i = 0; i < iCols; i++)
                        row[i] = Column(stmt, i);
                    result.m_listRows.Add(row);
                }
                if (rc != SQLITE_DONE)
                    throw new clsSqliteException(Error());
                result.m_iChanges = sqlite3_changes(m_db);
            }
            finally
            {
                sqlite3_finalize(stmt);
            }
            return result;
        }

        public object Scalar(string strSql, IDictionary<string, object> dicParams = null)
        {
            clsResult r = Execute(strSql, dicParams);
            return r.m_listRows.Count > 0 && r.m_listRows[0].Length > 0 ? r.m_listRows[0][0] : null;
        }

        /// <summary>Makes f a scalar function of this connection's SQL, called with iArgs values.</summary>
        public void CreateFunction(string strName, int iArgs, Func<object[], object> f)
        {
            SqliteFunction x = (ctx, argc, argv) =>
            {
                try
                {
                    object[] args = new object[argc];
                    for (int i = 0; i < argc; i++)
                    {
                        IntPtr v = Marshal.ReadIntPtr(argv, i * IntPtr.Size);
                        int iType = sqlite3_value_type(v);
                        args[i] = iType == 1 ? sqlite3_value_int64(v) : iType == 2 ? sqlite3_value_double(v)
                            : iType == 3 ? Marshal.PtrToStringUni(sqlite3_value_text16(v), sqlite3_value_bytes16(v) / 2) : (object)null;
                    }
                    object o = f(args);
                    if (o == null) sqlite3_result_null(ctx);
                    else if (o is long || o is int || o is bool) sqlite3_result_int64(ctx, Convert.ToInt64(o));
                    else if (o is double) sqlite3_result_double(ctx, (double)o);
                    else sqlite3_result_text16(ctx, o.ToString(), -1, SQLITE_TRANSIENT);
                }
                catch (Exception ex) { sqlite3_result_error16(ctx, ex.Message, -1); }
            };
            m_listFunctions.Add(x);
            if (sqlite3_create_function16(m_db, strName, iArgs, 1, IntPtr.Zero, x, IntPtr.Zero, IntPtr.Zero) != 0)
                throw new clsSqliteException(Error());
        }

        string Error()
        {
            return Marshal.PtrToStringUni(sqlite3_errmsg16(m_db));
        }

        static object Column(IntPtr stmt, int i)
        {
            // Values come back only as long, double, string, byte[] or null, by the stored value's
            // class and whatever the declared type, where a SQL Server reader gives values of the
            // column's type, such as int, decimal, DateTime or Guid.
            switch (sqlite3_column_type(stmt, i))
            {
                case 1: return sqlite3_column_int64(stmt, i);
                case 2: return sqlite3_column_double(stmt, i);
                case 3: return Marshal.PtrToStringUni(sqlite3_column_text16(stmt, i), sqlite3_column_bytes16(stmt, i) / 2);
                case 4:
                    byte[] b = new byte[sqlite3_column_bytes(stmt, i)];
                    if (b.Length > 0) Marshal.Copy(sqlite3_column_blob(stmt, i), b, 0, b.Length);
                    return b;
                default: return null;
            }
        }

        static void Bind(IntPtr stmt, int i, object o)
        {
            // DateTime and Guid values are stored as text (a date to the millisecond, a GUID in
            // upper case) and bool as 0 or 1, not as SQL Server's datetime, uniqueidentifier and
            // bit types, and a decimal loses precision as a double.
            if (o == null || o is DBNull) sqlite3_bind_null(stmt, i);
            else if (o is bool) sqlite3_bind_int64(stmt, i, (bool)o ? 1 : 0);
            else if (o is long || o is int || o is short || o is byte) sqlite3_bind_int64(stmt, i, Convert.ToInt64(o));
            else if (o is double || o is float || o is decimal) sqlite3_bind_double(stmt, i, Convert.ToDouble(o));
            else if (o is DateTime) sqlite3_bind_text16(stmt, i, ((DateTime)o).ToString("yyyy-MM-dd HH:mm:ss.fff"), -1, SQLITE_TRANSIENT);
            else if (o is Guid) sqlite3_bind_text16(stmt, i, ((Guid)o).ToString().ToUpperInvariant(), -1, SQLITE_TRANSIENT);
            else if (o is byte[]) sqlite3_bind_blob(stmt, i, (byte[])o, ((byte[])o).Length, SQLITE_TRANSIENT);
            else sqlite3_bind_text16(stmt, i, o.ToString(), -1, SQLITE_TRANSIENT);
        }

        public void Dispose()
        {
            if (m_db != IntPtr.Zero) sqlite3_close_v2(m_db);
            m_db = IntPtr.Zero;
        }
    }
}
