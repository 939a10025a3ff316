// Stand-in for SQL Server Management Objects (SMO, Microsoft.SqlServer.Management.Smo / .Common), which can't
// run here: only the types and members that 029 DallaNor and MSISQL.clsGenerateScript's _FromSMO generators use.
// A database's tables, columns, primary and foreign keys are read over System.Data.SqlClient from the server's
// catalog views (INFORMATION_SCHEMA, sys.tables, sys.identity_columns), as the SQL Server stand-in serves them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace Microsoft.SqlServer.Management.Common
{
    public class ServerConnection
    {
        public ServerConnection(SqlConnection sqlConnection) { SqlConnectionObject = sqlConnection; }

        public SqlConnection SqlConnectionObject { get; private set; }
    }
}

namespace Microsoft.SqlServer.Management.Smo
{
    using Microsoft.SqlServer.Management.Common;

    public class SmoCollection<T> : IEnumerable<T>
    {
        protected readonly List<T> m_list = new List<T>();
        public int Count { get { return m_list.Count; } }
        public T this[int index] { get { return m_list[index]; } }
        internal void Add(T item) { m_list.Add(item); }
        public IEnumerator<T> GetEnumerator() { return m_list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return m_list.GetEnumerator(); }
    }

    public class TableCollection : SmoCollection<Table> { }
    public class ColumnCollection : SmoCollection<Column> { }
    public class IndexCollection : SmoCollection<Index> { }
    public class IndexedColumnCollection : SmoCollection<IndexedColumn> { }
    public class ForeignKeyCollection : SmoCollection<ForeignKey> { }
    public class ForeignKeyColumnCollection : SmoCollection<ForeignKeyColumn> { }

    public class Server
    {
        readonly ServerConnection m_Connection;

        public Server(ServerConnection serverConnection) { m_Connection = serverConnection; }

        /// <summary>
        /// Each access builds a new collection, and each lookup by name queries the server and
        /// returns a new Database with empty caches. SMO instead keeps the same collection and
        /// Database objects on the Server.
        /// </summary>
        public DatabaseCollection Databases { get { return new DatabaseCollection(m_Connection.SqlConnectionObject.ConnectionString); } }
    }

    public class DatabaseCollection
    {
        readonly string m_strConnectionString;

        internal DatabaseCollection(string strConnectionString) { m_strConnectionString = strConnectionString; }

        /// <summary>The database of that name, or null when the server has none.</summary>
        public Database this[string name]
        {
            get
            {
                DataTable dt = Database.Query(m_strConnectionString, "SELECT name FROM sysdatabases WHERE name = @p0", name);
                if (dt.Rows.Count == 0) return null;
                SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(m_strConnectionString) { InitialCatalog = (string)dt.Rows[0][0] };
                return new Database(builder.ConnectionString, (string)dt.Rows[0][0]);
            }
        }
    }

    public class Database
    {
        readonly string m_strConnectionString;
        TableCollection m_Tables;

        internal Database(string strConnectionString, string strName) { m_strConnectionString = strConnectionString; Name = strName; }

        public string Name { get; private set; }

        public TableCollection Tables
        {
            get
            {
                if (m_Tables == null)
                {
                    m_Tables = new TableCollection();
                    foreach (DataRow row in Query("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE' ORDER BY TABLE_NAME").Rows)
                        m_Tables.Add(new Table(this, (string)row[0]));
                }
                return m_Tables;
            }
        }

        internal DataTable Query(string strSql, params object[] arrValues) { return Query(m_strConnectionString, strSql, arrValues); }

        internal static DataTable Query(string strConnectionString, string strSql, params object[] arrValues)
        {
            DataTable dt = new DataTable();
            using (SqlDataAdapter adapter = new SqlDataAdapter(strSql, strConnectionString))
            {
                for (int i = 0; i < arrValues.Length; i++)
                    adapter.SelectCommand.Parameters.AddWithValue("@p" + i, arrValues[i]);
                adapter.Fill(dt);
            }
            return dt;
        }
    }

    public class Table
    {
        readonly Database m_Database;
        ColumnCollection m_Columns;
        IndexCollection m_Indexes;
        ForeignKeyCollection m_ForeignKeys;

        internal Table(Database database, string strName) { m_Database = database; Name = strName; }

        public string Name { get; private set; }
        /// <summary>
        /// Always dbo, whatever schema the table is in. SMO gives the table's own schema.
        /// </summary>
        public string Schema { get { return "dbo"; } }
        /// <summary>
        /// Always false here. SMO flags system tables as system objects.
        /// </summary>
        public bool IsSystemObject { get { return false; } }

        public ColumnCollection Columns
        {
            get
            {
                if (m_Columns == null)
                {
                    m_Columns = new ColumnCollection();
                    HashSet<string> setIdentity = new HashSet<string>(m_Database.Query("SELECT c.name FROM sys.identity_columns c JOIN sys.tables t ON t.object_id = c.object_id WHERE t.name = @p0", Name)
                        .Rows.Cast<DataRow>().Select(r => (string)r[0]), StringComparer.OrdinalIgnoreCase);
                    foreach (DataRow row in m_Database.Query("SELECT COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, IS_NULLABLE, NUMERIC_PRECISION, NUMERIC_SCALE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @p0 ORDER BY ORDINAL_POSITION", Name).Rows)
                        m_Columns.Add(new Column
                        {
                            Name = (string)row[0],
                            DataType = new DataType((string)row[1], row[2] is DBNull ? 0 : Convert.ToInt32(row[2]), row[4] is DBNull ? 0 : Convert.ToInt32(row[4]), row[5] is DBNull ? 0 : Convert.ToInt32(row[5])),
                            Nullable = (string)row[3] == "YES",
                            Identity = setIdentity.Contains((string)row[0])
                        });
                }
                return m_Columns;
            }
        }

        /// <summary>The primary key (the only index kind read here).</summary>
        public IndexCollection Indexes
        {
            get
            {
                if (m_Indexes == null)
                {
                    m_Indexes = new IndexCollection();
                    // Only primary keys become indexes here. SMO's Indexes also holds unique
                    // constraints and the table's other indexes.
                    foreach (var key in KeyColumns("PRIMARY KEY"))
                    {
                        Index index = new Index { Name = key.Key, IndexKeyType = IndexKeyType.DriPrimaryKey };
                        foreach (DataRow row in key) index.IndexedColumns.Add(new IndexedColumn { Name = (string)row["COLUMN_NAME"] });
                        m_Indexes.Add(index);
                    }
                }
                return m_Indexes;
            }
        }

        public ForeignKeyCollection ForeignKeys
        {
            get
            {
                if (m_ForeignKeys == null)
                {
                    m_ForeignKeys = new ForeignKeyCollection();
                    foreach (var key in KeyColumns("FOREIGN KEY"))
                    {
                        // The referenced columns are those of the unique key the foreign key points at, position by position.
                        DataTable dtRef = m_Database.Query("SELECT k.TABLE_NAME, k.COLUMN_NAME FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS r JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE k ON k.CONSTRAINT_NAME = r.UNIQUE_CONSTRAINT_NAME WHERE r.CONSTRAINT_NAME = @p0 ORDER BY k.ORDINAL_POSITION", key.Key);
                        ForeignKey fk = new ForeignKey { Name = key.Key, ReferencedTable = dtRef.Rows.Count > 0 ? (string)dtRef.Rows[0][0] : "" };
                        int i = 0;
                        foreach (DataRow row in key)
                            fk.Columns.Add(new ForeignKeyColumn { Name = (string)row["COLUMN_NAME"], ReferencedColumn = i < dtRef.Rows.Count ? (string)dtRef.Rows[i++][1] : "" });
                        m_ForeignKeys.Add(fk);
                    }
                }
                return m_ForeignKeys;
            }
        }

        IEnumerable<IGrouping<string, DataRow>> KeyColumns(string strConstraintType)
        {
            return m_Database.Query("SELECT k.CONSTRAINT_NAME, k.COLUMN_NAME FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS c JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE k ON k.CONSTRAINT_NAME = c.CONSTRAINT_NAME WHERE c.TABLE_NAME = @p0 AND c.CONSTRAINT_TYPE = @p1 ORDER BY k.CONSTRAINT_NAME, k.ORDINAL_POSITION", Name, strConstraintType)
                .Rows.Cast<DataRow>().GroupBy(r => (string)r["CONSTRAINT_NAME"]);
        }
    }

    public class Column
    {
        public string Name { get; internal set; }
        public DataType DataType { get; internal set; }
        public bool Nullable { get; internal set; }
        public bool Identity { get; internal set; }
    }

    public class DataType
    {
        internal DataType(string strName, int iMaximumLength, int iNumericPrecision, int iNumericScale)
        {
            Name = strName; MaximumLength = iMaximumLength; NumericPrecision = iNumericPrecision; NumericScale = iNumericScale;
        }

        public string Name { get; private set; }
        /// <summary>The declared length of a (n)char/(n)varchar/(var)binary type; -1 for (max), 0 for the other types.</summary>
        public int MaximumLength { get; private set; }
        public int NumericPrecision { get; private set; }
        public int NumericScale { get; private set; }
    }

    public enum IndexKeyType { None, DriPrimaryKey, DriUniqueKey }

    public class Index
    {
        public string Name { get; internal set; }
        public IndexKeyType IndexKeyType { get; internal set; }
        public IndexedColumnCollection IndexedColumns { get; } = new IndexedColumnCollection();
    }

    public class IndexedColumn
    {
        public string Name { get; internal set; }
    }

    public class ForeignKey
    {
        public string Name { get; internal set; }
        public string ReferencedTable { get; internal set; }
        public ForeignKeyColumnCollection Columns { get; } = new ForeignKeyColumnCollection();
    }

    public class ForeignKeyColumn
    {
        public string Name { get; internal set; }
        public string ReferencedColumn { get; internal set; }
    }
}
