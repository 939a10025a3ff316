// Stand-in for Microsoft SQL Server (stubs/SqlServer): one client connection's state (current catalog, NOCOUNT,
// transaction) and the execution of its batches: statements run on the catalog's SQLite file, results written as TDS.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace SqlServer
{
    public class clsSession : clsTSqlTranslator.INames
    {
        clsCatalogManager m_Catalogs;
        clsSqlite m_db;
        string m_strDatabase = "master";
        public string m_strLoginDatabase = "master";
        bool m_bNoCount;
        HashSet<string> m_setAttached = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        IDictionary<string, object> m_dicParams;
        clsTdsWriter m_w;
        byte m_bDoneToken;
        public const string SERVER = "SQLSTANDIN";

        public clsSession(clsCatalogManager catalogs) { m_Catalogs = catalogs; catalogs.Enter(this); }

        /// <summary>The client has gone: its open transaction, if any, is rolled back with its connection.</summary>
        public void Close()
        {
            m_Catalogs.Leave(this);
            if (m_db != null) lock (m_db) m_db.Dispose();
        }

        public string Database { get { return m_strDatabase; } }
        public string CatalogFile { get { return m_db?.m_strFile; } }
        public bool InTransaction { get { return m_db != null && m_db.InTransaction; } }

        public string Attach(string strCatalog)
        {
            if (!m_setAttached.Contains(strCatalog))
            {
                string strPath = m_Catalogs.PathOf(strCatalog);
                if (strPath == null) throw new clsSqlError(911, "Database '" + strCatalog + "' does not exist. Make sure that the name is entered correctly.");
                Sql("ATTACH DATABASE " + clsTSqlTranslator.Lit(strPath) + " AS " + clsTSqlTranslator.Quote(strCatalog));
                m_setAttached.Add(strCatalog);
            }
            return strCatalog;
        }

        /// <summary>Makes the catalog current (login database, USE).</summary>
        public void Open(string strName, bool bLogin)
        {
            string strPath = m_Catalogs.PathOf(strName);
            if (strPath == null)
            {
                if (bLogin) throw new clsSqlError(4060, "Cannot open database \"" + strName + "\" requested by the login. The login failed.") { m_bClass = 11 };
                throw new clsSqlError(911, "Database '" + strName + "' does not exist. Make sure that the name is entered correctly.");
            }
            clsSqlite db = new clsSqlite(strPath), old = m_db;
            m_db = db;
            m_strDatabase = Path.GetFileNameWithoutExtension(strPath);
            m_setAttached.Clear();
            old?.Dispose();
            string strCat = clsTSqlTranslator.Lit(m_strDatabase);
            Sql("PRAGMA foreign_keys = ON");
            Sql("CREATE TEMP VIEW sys_tables AS SELECT name COLLATE NOCASE AS name, rowid AS object_id, 1 AS schema_id, 'U' AS type, 'USER_TABLE' AS type_desc FROM main.sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'");
            Sql("CREATE TEMP VIEW sysobjects AS SELECT name COLLATE NOCASE AS name, rowid AS id, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'K' END AS xtype, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'K' END AS type FROM main.sqlite_master WHERE name NOT LIKE 'sqlite%'");
            Sql("CREATE TEMP VIEW INFORMATION_SCHEMA_TABLES AS SELECT " + strCat + " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE FROM main.sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%'");
            string strBase = "lower(trim(CASE WHEN instr(p.type, '(') > 0 THEN substr(p.type, 1, instr(p.type, '(') - 1) ELSE p.type END))";
            Sql("CREATE TEMP VIEW INFORMATION_SCHEMA_COLUMNS AS SELECT " + strCat + " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, CASE WHEN p.\"notnull\" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, "
                + "CASE " + strBase + " WHEN 'integer' THEN 'int' ELSE " + strBase + " END AS DATA_TYPE, CASE WHEN (" + strBase + " LIKE '%char' OR " + strBase + " LIKE '%binary') AND instr(p.type, '(') > 0 THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) END AS CHARACTER_MAXIMUM_LENGTH, "
                + "CASE WHEN " + strBase + " IN ('decimal', 'numeric') THEN CASE WHEN instr(p.type, '(') > 0 THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) ELSE 18 END END AS NUMERIC_PRECISION, "
                + "CASE WHEN " + strBase + " IN ('decimal', 'numeric') THEN CASE WHEN instr(p.type, ',') > 0 THEN CAST(substr(p.type, instr(p.type, ',') + 1) AS INTEGER) ELSE 0 END END AS NUMERIC_SCALE"
                + " FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%'");
            // Keys: PK_<table>; a foreign key under the name its table's CREATE TABLE text gives it, else FK_<table>_<referenced table>.
            m_db.CreateFunction("foreign_key_name_", 2, a => ForeignKeyName((string)a[0], (string)a[1]));
            string strTables = " FROM main.sqlite_master m JOIN ";
            string strWhere = " WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%'";
            // A primary key declared in CREATE TABLE is always reported as PK_<table>, whatever
            // name its CONSTRAINT clause gave it, where SQL Server reports the given or generated
            // name.
            Sql("CREATE TEMP VIEW key_columns_ AS SELECT 'PK_' || m.name COLLATE NOCASE AS CONSTRAINT_NAME, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.pk AS ORDINAL_POSITION, 'PRIMARY KEY' AS CONSTRAINT_TYPE, NULL AS REFERENCED_TABLE, NULL AS UPDATE_RULE, NULL AS DELETE_RULE"
                + strTables + "pragma_table_info(m.name) p" + strWhere + " AND p.pk > 0 UNION ALL "
                // A primary key added by ALTER TABLE stands as the unique index of its constraint name (AlterTable).
                + "SELECT i.name, m.name, c.name, c.seqno + 1, 'PRIMARY KEY', NULL, NULL, NULL" + strTables + "pragma_index_list(m.name) i JOIN pragma_index_info(i.name) c" + strWhere + " AND i.origin = 'c' AND i.name LIKE 'PK%' UNION ALL "
                + "SELECT coalesce(foreign_key_name_(m.sql, f.\"from\"), 'FK_' || m.name || '_' || f.\"table\"), m.name, f.\"from\", f.seq + 1, 'FOREIGN KEY', f.\"table\", f.on_update, f.on_delete" + strTables + "pragma_foreign_key_list(m.name) f" + strWhere);
            string strCatalog = strCat + " AS CONSTRAINT_CATALOG, 'dbo' AS CONSTRAINT_SCHEMA, CONSTRAINT_NAME, " + strCat + " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, TABLE_NAME";
            Sql("CREATE TEMP VIEW INFORMATION_SCHEMA_KEY_COLUMN_USAGE AS SELECT " + strCatalog + ", COLUMN_NAME, ORDINAL_POSITION FROM key_columns_");
            Sql("CREATE TEMP VIEW INFORMATION_SCHEMA_TABLE_CONSTRAINTS AS SELECT DISTINCT " + strCatalog + ", CONSTRAINT_TYPE FROM key_columns_");
            // UNIQUE_CONSTRAINT_NAME is always built as PK_<referenced table>, so a key added
            // under another name by ALTER TABLE is not the one named, unlike SQL Server, which
            // names the actual referenced key.
            Sql("CREATE TEMP VIEW INFORMATION_SCHEMA_REFERENTIAL_CONSTRAINTS AS SELECT DISTINCT " + strCat + " AS CONSTRAINT_CATALOG, 'dbo' AS CONSTRAINT_SCHEMA, CONSTRAINT_NAME, " + strCat + " AS UNIQUE_CONSTRAINT_CATALOG, 'dbo' AS UNIQUE_CONSTRAINT_SCHEMA, 'PK_' || REFERENCED_TABLE AS UNIQUE_CONSTRAINT_NAME, UPDATE_RULE, DELETE_RULE FROM key_columns_ WHERE CONSTRAINT_TYPE = 'FOREIGN KEY'");
            Sql("CREATE TEMP VIEW sys_identity_columns AS SELECT m.rowid AS object_id, p.name COLLATE NOCASE AS name" + strTables + "pragma_table_info(m.name) p" + strWhere + " AND p.pk = 1 AND upper(p.type) = 'INTEGER' AND m.sql LIKE '%AUTOINCREMENT%'");
            Sql("CREATE TEMP TABLE sysdatabases (name nvarchar(128) COLLATE NOCASE, dbid smallint, filename nvarchar(260), crdate datetime, cmptlevel tinyint)");
            if (m_db.Scalar("SELECT name FROM main.sqlite_master WHERE name = 'sqlitefunctions'") != null)
                foreach (object[] row in Execute("SELECT definition FROM main.sqlitefunctions").m_listRows)
                    Register(new clsScalarFunction(clsTSqlTranslator.Tokenize((string)row[0])));
        }

        /// <summary>The name of the CONSTRAINT [name] FOREIGN KEY (..) in strSql that holds column strColumn; null when none names it.</summary>
        static object ForeignKeyName(string strSql, string strColumn)
        {
            List<clsToken> t = clsTSqlTranslator.Tokenize(strSql);
            for (int i = 0; i + 4 < t.Count; i++)
                if (t[i].Is("CONSTRAINT") && t[i + 2].Is("FOREIGN") && t.GetRange(i + 5, clsTSqlTranslator.Close(t, i + 4) - i - 6).Any(x => string.Equals(x.m_strText, strColumn, StringComparison.OrdinalIgnoreCase)))
                    return t[i + 1].m_strText;
            return null;
        }

        // ---------------- scalar functions ----------------
        // A catalog keeps its functions' definitions in the table sqlitefunctions: a name starting "sqlite" that the
        // catalog views above leave out.
        void Register(clsScalarFunction f)
        {
            clsSqlite db = m_db;
            db.CreateFunction(f.m_strName, f.m_listParams.Count, args => f.Call(db, this, args));
        }

        void CreateFunction(List<clsToken> t)
        {
            clsScalarFunction f = new clsScalarFunction(t);
            Sql("CREATE TABLE IF NOT EXISTS main.sqlitefunctions (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT)");
            Dictionary<string, object> dic = new Dictionary<string, object> { { "@n", f.m_strName } };
            if (m_db.Scalar("SELECT name FROM main.sqlitefunctions WHERE name = @n", dic) != null)
                throw new clsSqlError(2714, "There is already an object named '" + f.m_strName + "' in the database.");
            dic["@d"] = string.Join(" ", t.Select(x => x.m_eKind == eTok.Str ? clsTSqlTranslator.Lit(x.m_strText) : x.m_eKind == eTok.Name ? "[" + x.m_strText.Replace("]", "]]") + "]" : x.m_strText));
            m_db.Execute("INSERT INTO main.sqlitefunctions (name, definition) VALUES (@n, @d)", dic);
            Register(f);
            Done(0, 0, false);
        }

        /// <summary>A pooled connection handed on again: back to the login catalog, no transaction.</summary>
        public void Reset()
        {
            if (InTransaction) Sql("ROLLBACK");
            m_bNoCount = false;
            Open(m_strLoginDatabase, true);
        }

        void Sql(string strSql) { m_db.Execute(strSql, null); }

        // ---------------- transactions (TDS transaction manager requests) ----------------
        public void Transaction(string strCommand)
        {
            try
            {
                if (strCommand == "BEGIN" || InTransaction) Sql(strCommand);
            }
            catch (clsSqliteException ex) { throw clsSqlError.From(ex.Message); }
        }

        // ---------------- batches ----------------
        /// <summary>Runs a batch (or the statement of sp_executesql when bRpc) and writes its reply.</summary>
        public void Run(string strSql, IDictionary<string, object> dicParams, clsTdsWriter w, bool bRpc)
        {
            m_dicParams = dicParams;
            m_w = w;
            m_bDoneToken = bRpc ? (byte)0xFF : (byte)0xFD;
            bool bError = false;
            try
            {
                foreach (clsStatement st in clsTSqlTranslator.Parse(strSql)) Exec(st);
            }
            catch (clsSqlError ex)
            {
                w.Message(true, ex.m_iNumber, ex.m_bClass, ex.Message, SERVER);
                w.Done(m_bDoneToken, clsTdsWriter.DONE_ERROR | clsTdsWriter.DONE_MORE, 0, 0);
                bError = true;
            }
            catch (Exception ex)
            {
                w.Message(true, 50000, 16, ex.Message, SERVER);
                w.Done(m_bDoneToken, clsTdsWriter.DONE_ERROR | clsTdsWriter.DONE_MORE, 0, 0);
                bError = true;
            }
            if (bRpc)
            {
                w.Byte(0x79); w.Int(bError ? -6 : 0);
                w.Done(0xFE, bError ? clsTdsWriter.DONE_ERROR : (ushort)0, 0xE0, 0);
            }
            else if (!w.HasDone) w.Done(0xFD, 0, 0, 0);
            w.EndDone();
        }

        void Exec(clsStatement st)
        {
            if (st.m_bIf)
            {
                object o = Execute("SELECT CASE WHEN " + clsTSqlTranslator.Translate(st.m_listTokens, 0, st.m_listTokens.Count, this) + " THEN 1 ELSE 0 END").m_listRows[0][0];
                if (Convert.ToInt64(o) == 1) Exec(st.m_Then);
                else if (st.m_Else != null) Exec(st.m_Else);
            }
            else if (st.m_bBlock) foreach (clsStatement s in st.m_listBlock) Exec(s);
            else if (st.m_listTokens.Count > 0) ExecPlain(st.m_listTokens);
        }

        static string Word(List<clsToken> t, int i) { return i < t.Count ? t[i].Upper : ""; }

        void Done(ushort curCmd, long lRows, bool bCount)
        {
            m_w.Done(m_bDoneToken, (ushort)(clsTdsWriter.DONE_MORE | (bCount && !m_bNoCount ? clsTdsWriter.DONE_COUNT : 0)), curCmd, lRows);
        }

        void Info(int iNumber, string strText) { m_w.Message(false, iNumber, 0, strText, SERVER); }

        void ExecPlain(List<clsToken> t)
        {
            string strFirst = Word(t, 0), strSecond = Word(t, 1);
            switch (strFirst)
            {
                case "USE":
                    {
                        string strOld = m_strDatabase;
                        Open(t[1].m_strText, false);
                        m_w.EnvChange(1, m_strDatabase, strOld);
                        Info(5701, "Changed database context to '" + m_strDatabase + "'.");
                        Done(0, 0, false);
                        return;
                    }
                case "SET":
                    if (strSecond == "NOCOUNT") m_bNoCount = Word(t, 2) == "ON";
                    Done(0, 0, false);      // ANSI_NULLS, QUOTED_IDENTIFIER, IDENTITY_INSERT, ... have nothing to set here
                    return;
                case "PRINT":
                    // The expression is translated and sent as text with its outer quotes trimmed,
                    // not evaluated, so PRINT 'a' + 'b' or PRINT @v do not print what SQL Server
                    // would print.
                    Info(0, clsTSqlTranslator.Translate(t, 1, t.Count, this).Trim('\''));
                    return;
                // BEGIN goes to SQLite as is, so a second BEGIN TRAN inside an open transaction
                // fails here, where SQL Server nests it and raises @@TRANCOUNT.
                case "BEGIN": Run1("BEGIN", 0); return;
                case "COMMIT":
                    if (!InTransaction) throw new clsSqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
                    Run1("COMMIT", 0); return;
                case "ROLLBACK":
                    if (!InTransaction) throw new clsSqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
                    Run1("ROLLBACK", 0); return;
                case "CREATE":
                    if (strSecond == "DATABASE") { m_Catalogs.Create(t[2].m_strText); Done(0, 0, false); return; }
                    if (strSecond == "TABLE") { string strTable; Run1(clsTSqlTranslator.CreateTable(t, this, out strTable), 0); return; }
                    if (strSecond == "FUNCTION") { CreateFunction(t); return; }
                    if (strSecond == "PROCEDURE" || strSecond == "PROC" || strSecond == "TRIGGER")
                        throw new clsSqlError(50000, "CREATE " + strSecond + " is not supported by the SQL Server stand-in.");
                    break;
                case "DROP":
                    if (strSecond == "DATABASE")
                    {
                        string strName = t[2].m_strText;
                        if (string.Equals(strName, m_strDatabase, StringComparison.OrdinalIgnoreCase))
                            throw new clsSqlError(3702, "Cannot drop database \"" + strName + "\" because it is currently in use.");
                        m_Catalogs.Drop(strName);
                        Done(0, 0, false);
                        return;
                    }
                    break;
                case "ALTER":
                    // Every ALTER DATABASE is accepted with no effect, including MODIFY NAME,
                    // which renames the database in SQL Server.
                    if (strSecond == "DATABASE") { Done(0, 0, false); return; }   // SET SINGLE_USER / MULTI_USER: one file, nothing to switch
                    if (strSecond == "TABLE") { AlterTable(t); return; }
                    break;
                case "EXEC": case "EXECUTE":
                    if (strSecond == "SP_RENAMEDB" || strSecond == "DBO.SP_RENAMEDB")
                    {
                        List<clsToken> args = t.Where(x => x.m_eKind == eTok.Str).ToList();
                        m_Catalogs.Rename(args[0].m_strText, args[1].m_strText);
                        Info(15621, "The database name '" + args[1].m_strText + "' has been set.");
                        Done(0, 0, false);
                        return;
                    }
                    // Any other procedure, system procedures such as sp_help included, gives error
                    // 2812 here, where SQL Server would run them.
                    throw new clsSqlError(2812, "Could not find stored procedure '" + (t.Count > 1 ? t[1].m_strText : "") + "'.");
                case "BACKUP":
                    {
                        clsToken file = t.FirstOrDefault(x => x.m_eKind == eTok.Str || x.m_eKind == eTok.Var);
                        if (strSecond != "DATABASE" || file == null) throw new clsSqlError(102, "Incorrect syntax near 'BACKUP'.");
                        object value = null;
                        if (file.m_eKind == eTok.Var && (m_dicParams == null || !m_dicParams.TryGetValue(file.m_strText, out value)))
                            throw new clsSqlError(137, "Must declare the scalar variable \"" + file.m_strText + "\".");
                        m_Catalogs.Backup(t[2].m_strText, file.m_eKind == eTok.Var ? Convert.ToString(value) : file.m_strText);
                        Info(3014, "BACKUP DATABASE successfully processed.");
                        Done(0, 0, false);
                        return;
                    }
                case "TRUNCATE":
                    {
                        int i = 2;
                        // SQL Server's TRUNCATE resets an identity column to its seed, while this
                        // SQLite DELETE leaves the AUTOINCREMENT counter where it was, so new rows
                        // go on numbering after the old ones.
                        Run1("DELETE FROM " + clsTSqlTranslator.ObjectName(clsTSqlTranslator.Dotted(t, ref i), this), 0);
                        return;
                    }
                case "DECLARE": case "WHILE": case "RETURN":
                    throw new clsSqlError(50000, strFirst + " is not supported by the SQL Server stand-in.");
                case "DELETE":
                    if (strSecond != "FROM") { t = new List<clsToken>(t); t.Insert(1, new clsToken(eTok.Word, "FROM")); }
                    break;
            }
            ushort curCmd = (ushort)(strFirst == "SELECT" ? 0xC1 : strFirst == "INSERT" ? 0xC3 : strFirst == "DELETE" ? 0xC4 : strFirst == "UPDATE" ? 0xC5 : 0);
            Run1(clsTSqlTranslator.Translate(t, 0, t.Count, this), curCmd, strFirst == "SELECT" ? clsTSqlTranslator.TextColumns(t) : null);
        }

        clsResult Execute(string strSql)
        {
            try
            {
                if (strSql.IndexOf("sysdatabases", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    Sql("DELETE FROM temp.sysdatabases");
                    int iId = 1;
                    foreach (string strName in m_Catalogs.Names())
                        m_db.Execute("INSERT INTO temp.sysdatabases VALUES (@n, @i, @f, @d, 150)", new Dictionary<string, object> {
                            { "@n", strName }, { "@i", iId++ }, { "@f", m_Catalogs.PathOf(strName) }, { "@d", File.GetCreationTime(m_Catalogs.PathOf(strName)) } });
                }
                // SQL Server locks rows, SQLite the whole file: while another session's transaction is open on this
                // catalog, a statement outside a transaction runs inside it (it sees its rows, its identities, and
                // writes to other tables go on instead of waiting for its end).
                clsSqlite db = m_db;
                clsSession owner = InTransaction || strSql.StartsWith("BEGIN", StringComparison.OrdinalIgnoreCase) ? null : m_Catalogs.TransactionOn(m_db.m_strFile, this);
                if (owner != null) db = owner.m_db;
                lock (db) return db.Execute(strSql, m_dicParams);
            }
            catch (clsSqliteException ex) { throw clsSqlError.From(ex.Message); }
        }

        /// <summary>Runs one statement; lstText gives the type of the result columns that SQLite declares no type for (text, IDENT_CURRENT's numeric).</summary>
        void Run1(string strSql, ushort curCmd, List<string> lstText = null)
        {
            clsResult r = Execute(strSql);
            if (lstText != null && lstText.Count == r.m_listDeclTypes.Count)
                for (int i = 0; i < lstText.Count; i++)
                    if (lstText[i] != null && r.m_listDeclTypes[i] == null) r.m_listDeclTypes[i] = lstText[i];
            if (r.m_listNames.Count > 0)
            {
                m_w.Result(r);
                Done(0xC1, r.m_listRows.Count, true);
            }
            else Done(curCmd, r.m_iChanges, curCmd != 0);
        }

        void AlterTable(List<clsToken> t)
        {
            int i = 2;
            string strTable = clsTSqlTranslator.ObjectName(clsTSqlTranslator.Dotted(t, ref i), this);
            if (Word(t, i) == "WITH") i += 2;                  // WITH CHECK / WITH NOCHECK ADD CONSTRAINT
            string strVerb = Word(t, i);
            if (strVerb == "NOCHECK" || strVerb == "CHECK")
            {
                Run1("PRAGMA foreign_keys = " + (strVerb == "CHECK" ? "ON" : "OFF"), 0);
                return;
            }
            if (strVerb == "ADD" && Word(t, i + 1) == "CONSTRAINT")
            {
                string strKind = Word(t, i + 3);
                if (strKind == "PRIMARY" || strKind == "UNIQUE")
                {
                    if (strKind == "PRIMARY" && Convert.ToInt64(m_db.Scalar("SELECT count(*) FROM key_columns_ WHERE TABLE_NAME = @t AND CONSTRAINT_TYPE = 'PRIMARY KEY'", new Dictionary<string, object> { { "@t", strTable.Trim('"') } })) > 0)
                        throw new clsSqlError(1779, "Table '" + strTable.Trim('"') + "' already has a primary key defined on it.");
                    int p = i; while (p < t.Count && !t[p].IsOp("(")) p++;
                    int e = clsTSqlTranslator.Close(t, p);
                    string strCols = string.Join(", ", t.GetRange(p + 1, e - p - 2).Where(x => x.m_eKind == eTok.Name || (x.m_eKind == eTok.Word && !x.Is("ASC") && !x.Is("DESC"))).Select(x => clsTSqlTranslator.Quote(x.m_strText)));
                    // SQLite's unique index lets several NULLs in, while SQL Server's UNIQUE
                    // allows one NULL and a PRIMARY KEY none.
                    Run1("CREATE UNIQUE INDEX " + clsTSqlTranslator.Quote(t[i + 2].m_strText) + " ON " + strTable + " (" + strCols + ")", 0);
                    return;
                }
                if (strKind == "FOREIGN" && Convert.ToInt64(m_db.Scalar("SELECT count(*) FROM key_columns_ WHERE CONSTRAINT_NAME = @n", new Dictionary<string, object> { { "@n", t[i + 2].m_strText } })) > 0)
                    throw new clsSqlError(2714, "There is already an object named '" + t[i + 2].m_strText + "' in the database.");
                if (strKind == "FOREIGN")
                {
                    // SQLite takes a foreign key only in CREATE TABLE: it goes into the table's CREATE TABLE text; WITH CHECK (the
                    // default) then refuses it while a row names no parent (a SELECT: the PRAGMA statement would not see the new key yet).
                    string strOld = TableSql(strTable);
                    SetTableSql(strTable, strOld.Substring(0, strOld.LastIndexOf(')')) + ", " + clsTSqlTranslator.ForeignKey(t, i + 3, "CONSTRAINT " + clsTSqlTranslator.Quote(t[i + 2].m_strText) + " ", this) + ")");
                    if (Word(t, i - 1) != "NOCHECK" && Execute("SELECT * FROM pragma_foreign_key_check(" + clsTSqlTranslator.Lit(strTable.Trim('"')) + ")").m_listRows.Count > 0)
                    {
                        SetTableSql(strTable, strOld);
                        throw new clsSqlError(547, "The ALTER TABLE statement conflicted with the FOREIGN KEY constraint \"" + t[i + 2].m_strText + "\".");
                    }
                }
                // ADD CONSTRAINT .. CHECK also ends here and is accepted without being enforced,
                // unlike SQL Server.
                Done(0, 0, false);    // DEFAULT .. FOR: SQLite takes a default only in CREATE TABLE
                return;
            }
            if (strVerb == "ADD")
            {
                foreach (List<clsToken> c in clsTSqlTranslator.SplitCommas(t, i + 1, t.Count))
                {
                    bool bIdentity; string strName;
                    Run1("ALTER TABLE " + strTable + " ADD COLUMN " + clsTSqlTranslator.ColumnDef(c, this, false, out bIdentity, out strName), 0);
                }
                return;
            }
            if (strVerb == "DROP" && Word(t, i + 1) == "COLUMN")
            {
                Run1("ALTER TABLE " + strTable + " DROP COLUMN " + clsTSqlTranslator.Quote(t[i + 2].m_strText), 0);
                return;
            }
            if (strVerb == "DROP" && Word(t, i + 1) == "CONSTRAINT")
            {
                // Only an index of that name is dropped: a foreign key written into the table's
                // text and a primary key from CREATE TABLE stay, where SQL Server drops any named
                // constraint.
                Run1("DROP INDEX IF EXISTS " + clsTSqlTranslator.Quote(t[i + 2].m_strText), 0);
                return;
            }
            if (strVerb == "ALTER" && Word(t, i + 1) == "COLUMN")
            {
                AlterColumn(strTable, t.GetRange(i + 2, t.Count - i - 2));
                return;
            }
            throw new clsSqlError(102, "Incorrect syntax near '" + strVerb + "'.");
        }

        /// <summary>ALTER COLUMN: SQLite keeps any value in any column, so the declared type is changed in the schema text.</summary>
        void AlterColumn(string strTable, List<clsToken> c)
        {
            bool bIdentity; string strName;
            string strDef = clsTSqlTranslator.ColumnDef(c, this, true, out bIdentity, out strName);
            string strSql = TableSql(strTable);
            List<clsToken> tk = clsTSqlTranslator.Tokenize(strSql);
            int iOpen = tk.FindIndex(x => x.IsOp("("));
            List<string> defs = new List<string>();
            bool bFound = false;
            foreach (List<clsToken> d in clsTSqlTranslator.SplitCommas(tk, iOpen + 1, clsTSqlTranslator.Close(tk, iOpen) - 1))
            {
                if (d.Count > 0 && (d[0].m_eKind == eTok.Name || d[0].m_eKind == eTok.Word) && string.Equals(d[0].m_strText, strName, StringComparison.OrdinalIgnoreCase))
                {
                    bFound = true;
                    string strKeep = string.Join(" ", d.Skip(1).SkipWhile(x => !(x.Is("PRIMARY") || x.Is("REFERENCES") || x.Is("UNIQUE") || x.Is("DEFAULT")))
                        .Select(x => x.m_eKind == eTok.Name ? clsTSqlTranslator.Quote(x.m_strText) : x.m_eKind == eTok.Str ? clsTSqlTranslator.Lit(x.m_strText) : x.m_strText));
                    defs.Add(strDef + (strKeep.Length > 0 && !strDef.Contains(" DEFAULT ") ? " " + strKeep : ""));
                }
                else defs.Add(string.Join(" ", d.Select(x => x.m_eKind == eTok.Name ? clsTSqlTranslator.Quote(x.m_strText) : x.m_eKind == eTok.Str ? clsTSqlTranslator.Lit(x.m_strText) : x.m_strText)));
            }
            if (!bFound) throw new clsSqlError(4924, "ALTER TABLE ALTER COLUMN failed because column '" + strName + "' does not exist in table '" + strTable.Trim('"') + "'.");
            SetTableSql(strTable, strSql.Substring(0, strSql.IndexOf('(')) + "(" + string.Join(", ", defs) + ")");
            Done(0, 0, false);
        }

        string TableSql(string strTable)
        {
            string strSql = Execute("SELECT sql FROM main.sqlite_master WHERE type = 'table' AND name = " + clsTSqlTranslator.Lit(strTable.Trim('"')) + " COLLATE NOCASE").m_listRows.Select(r => r[0] as string).FirstOrDefault();
            if (strSql == null) throw new clsSqlError(4902, "Cannot find the object " + strTable + " because it does not exist or you do not have permissions.");
            return strSql;
        }

        /// <summary>Puts strNew in place of the table's CREATE TABLE text; its rows stay as they are.</summary>
        void SetTableSql(string strTable, string strNew)
        {
            long lVersion = Convert.ToInt64(Execute("PRAGMA schema_version").m_listRows[0][0]);
            Sql("PRAGMA writable_schema = ON");
            try
            {
                m_db.Execute("UPDATE main.sqlite_master SET sql = @s WHERE type = 'table' AND name = @n COLLATE NOCASE", new Dictionary<string, object> { { "@s", strNew }, { "@n", strTable.Trim('"') } });
                Sql("PRAGMA schema_version = " + (lVersion + 1));
            }
            finally { Sql("PRAGMA writable_schema = OFF"); }
        }
    }
}
