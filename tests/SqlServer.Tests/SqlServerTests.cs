// Tests of the SQL Server stand-in (stubs/SqlServer) and of MSISQL, through Mono's System.Data.SqlClient.
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using Xunit;

namespace SqlServer.Tests
{
    /// <summary>
    /// One server per test class, on port 0, with its data in a temporary folder. It creates
    /// TelsaCo with User (an identity id, plus newid and getdate defaults) and UserTel (a foreign
    /// key to User with cascading delete).
    /// </summary>
    public class clsServerFixture : IDisposable
    {
        public clsTdsServer m_Server;
        public string m_strFolder = Path.Combine(Path.GetTempPath(), "sqlstandin_" + Guid.NewGuid().ToString("N"));

        public clsServerFixture()
        {
            m_Server = new clsTdsServer(0, m_strFolder);
            m_Server.Start();
            using (SqlConnection c = Open("master"))
            {
                // USE switches this connection, so the following CREATE TABLE statements land in
                // TelsaCo rather than master.
                Exec(c, "CREATE DATABASE [TelsaCo]");
                Exec(c, "USE [TelsaCo]");
                Exec(c, @"IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'User')
CREATE TABLE [dbo].[User] (
  [Id] [int] IDENTITY(1,1) NOT NULL,
  [TF_Id] [uniqueidentifier] NOT NULL DEFAULT (newid()),
  [NickName] [nvarchar](50) NULL,
  [Amount] [decimal](18, 2) NULL DEFAULT ((0)),
  [Created] [datetime] NULL DEFAULT (getdate()),
  [Photo] [varbinary](max) NULL,
  CONSTRAINT [PK_User] PRIMARY KEY CLUSTERED ([Id]))");
                // The foreign key is what the 547 error test violates. The cascade is what the
                // dialect test relies on when it deletes a user.
                Exec(c, @"CREATE TABLE [dbo].[UserTel] ([TF_Id] uniqueidentifier NOT NULL, [UserId] int NOT NULL, [chTel] nvarchar(max) NULL,
  CONSTRAINT [PK_UserTel] PRIMARY KEY ([TF_Id]),
  CONSTRAINT [FK_UserTel_User] FOREIGN KEY ([UserId]) REFERENCES [dbo].[User] ([Id]) ON DELETE CASCADE)");
            }
        }

        public string ConnectionString(string strCatalog)
        {
            // The port is read from the server object, since port 0 was requested. A 3 s connect
            // timeout makes an unreachable server fail fast.
            return "Data Source=127.0.0.1," + m_Server.m_iPort + ";Initial Catalog=" + strCatalog + ";User Id=sa;Password=x;Connect Timeout=3;";
        }

        public SqlConnection Open(string strCatalog)
        {
            SqlConnection c = new SqlConnection(ConnectionString(strCatalog));
            c.Open();
            return c;
        }

        /// <summary>
        /// In ADO.NET, a command on a connection with an open local transaction must carry that
        /// transaction, hence the optional tr.
        /// </summary>
        public static int Exec(SqlConnection c, string strSql, SqlTransaction tr = null)
        {
            using (SqlCommand cmd = new SqlCommand(strSql, c, tr)) return cmd.ExecuteNonQuery();
        }

        public static object Scalar(SqlConnection c, string strSql, SqlTransaction tr = null)
        {
            using (SqlCommand cmd = new SqlCommand(strSql, c, tr)) return cmd.ExecuteScalar();
        }

        public void Dispose()
        {
            // Pooled connections are closed before the server stops.
            SqlConnection.ClearAllPools();
            m_Server.Stop();
            // Any failure deleting the folder is ignored.
            try { Directory.Delete(m_strFolder, true); } catch (Exception) { }
        }
    }

    /// <summary>
    /// All tests share one database, so each marks its rows with its own name prefix (da_, tr_,
    /// msi, fk) or id to find them.
    /// </summary>
    public class SqlServerTests : IClassFixture<clsServerFixture>
    {
        clsServerFixture m_f;
        public SqlServerTests(clsServerFixture f) { m_f = f; }

        [Fact]
        public void ParameterizedInsertUpdateSelectDelete()
        {
            using (SqlConnection c = m_f.Open("TelsaCo"))
            {
                // Size -1 declares varbinary(max). SCOPE_IDENTITY returns the new Id in the same
                // batch.
                SqlCommand ins = new SqlCommand("INSERT INTO [dbo].[User] ([NickName], [Amount], [Photo]) VALUES (@NickName, @Amount, @Photo); SELECT SCOPE_IDENTITY()", c);
                ins.Parameters.AddWithValue("@NickName", "Sara");
                ins.Parameters.AddWithValue("@Amount", 12.5m);
                ins.Parameters.Add("@Photo", SqlDbType.VarBinary, -1).Value = new byte[] { 1, 2, 3 };
                int iId = Convert.ToInt32(ins.ExecuteScalar());

                SqlCommand upd = new SqlCommand("UPDATE [User] SET [NickName] = @NickName WHERE Id = @Id", c);
                upd.Parameters.AddWithValue("@NickName", "Sara B");
                upd.Parameters.AddWithValue("@Id", iId);
                Assert.Equal(1, upd.ExecuteNonQuery());

                SqlCommand sel = new SqlCommand("SELECT * FROM [dbo].[User] WHERE nickname = @n", c);
                // 'SARA b' matches the stored 'Sara B', and the lowercase column name nickname
                // resolves too, so both comparisons are case-insensitive.
                sel.Parameters.AddWithValue("@n", "SARA b");
                using (SqlDataReader r = sel.ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal(iId, r.GetInt32(r.GetOrdinal("Id")));
                    Assert.Equal(12.5m, r.GetDecimal(r.GetOrdinal("Amount")));
                    // TF_Id and Created were not inserted; their defaults filled them.
                    Assert.IsType<Guid>(r["TF_Id"]);
                    Assert.IsType<DateTime>(r["Created"]);
                    Assert.Equal(new byte[] { 1, 2, 3 }, (byte[])r["Photo"]);
                    Assert.False(r.Read());
                }

                SqlCommand del = new SqlCommand("DELETE FROM [User] WHERE Id = @Id", c);
                del.Parameters.AddWithValue("@Id", iId);
                Assert.Equal(1, del.ExecuteNonQuery());
            }
        }

        [Fact]
        public void DataAdapterFillAndUpdate()
        {
            using (SqlConnection c = m_f.Open("TelsaCo"))
            {
                // [_] makes the underscore literal. So 'da_1' matches but 'daX2' does not, which
                // is why the refill below finds a single row.
                SqlDataAdapter da = new SqlDataAdapter("SELECT Id, NickName FROM [User] WHERE NickName LIKE 'da[_]%'", c);
                da.InsertCommand = new SqlCommand("INSERT INTO [User] (NickName) VALUES (@NickName)", c);
                da.InsertCommand.Parameters.Add("@NickName", SqlDbType.NVarChar, 50, "NickName");
                da.UpdateCommand = new SqlCommand("UPDATE [User] SET NickName = @NickName WHERE Id = @Id", c);
                da.UpdateCommand.Parameters.Add("@NickName", SqlDbType.NVarChar, 50, "NickName");
                da.UpdateCommand.Parameters.Add("@Id", SqlDbType.Int, 4, "Id");
                DataTable dt = new DataTable();
                da.Fill(dt);
                // Id stays DBNull; the identity column assigns it on insert.
                dt.Rows.Add(DBNull.Value, "da_1");
                dt.Rows.Add(DBNull.Value, "daX2");
                // Both added rows go through InsertCommand, so Update reports 2.
                Assert.Equal(2, da.Update(dt));

                dt = new DataTable();
                da.Fill(dt);
                Assert.Single(dt.Rows);
                dt.Rows[0]["NickName"] = "da_changed";
                Assert.Equal(1, da.Update(dt));
                // Checked through a second connection, which Using disposes after the read.
                Assert.Equal("da_changed", m_f.Open("TelsaCo").Using(x => clsServerFixture.Scalar(x, "SELECT NickName FROM [User] WHERE Id = " + dt.Rows[0]["Id"])));
            }
        }

        [Fact]
        public void TransactionsCommitAndRollBack()
        {
            using (SqlConnection c = m_f.Open("TelsaCo"))
            {
                SqlTransaction tr = c.BeginTransaction();
                clsServerFixture.Exec(c, "INSERT INTO [User] (NickName) VALUES ('tr_kept')", tr);
                tr.Commit();
                tr = c.BeginTransaction();
                clsServerFixture.Exec(c, "INSERT INTO [User] (NickName) VALUES ('tr_gone')", tr);
                // Passing tr matters: inside the transaction, its own uncommitted row is visible.
                Assert.Equal(1, Convert.ToInt32(clsServerFixture.Scalar(c, "SELECT count(*) FROM [User] WHERE NickName = 'tr_gone'", tr)));
                tr.Rollback();
                // After the rollback, only tr_kept matches the tr_ prefix.
                Assert.Equal(1, Convert.ToInt32(clsServerFixture.Scalar(c, "SELECT count(*) FROM [User] WHERE NickName LIKE 'tr[_]%'")));
            }
        }

        [Fact]
        public void ErrorsReachTheCallerAsSqlException()
        {
            using (SqlConnection c = m_f.Open("TelsaCo"))
            {
                // A missing table gives 208, and a UserId naming no user gives 547. The same
                // connection then still runs queries.
                SqlException ex = Assert.Throws<SqlException>(() => clsServerFixture.Exec(c, "SELECT * FROM [dbo].[NoSuchTable]"));
                Assert.Equal(208, ex.Number);
                ex = Assert.Throws<SqlException>(() => clsServerFixture.Exec(c, "INSERT INTO [UserTel] (TF_Id, UserId) VALUES (NEWID(), 999999)"));
                Assert.Equal(547, ex.Number);
                Assert.Equal(1, Convert.ToInt32(clsServerFixture.Scalar(c, "SELECT 1")));   // the connection goes on
            }
            // An unknown catalog fails at login itself, with 4060.
            SqlException login = Assert.Throws<SqlException>(() => m_f.Open("NoSuchCatalog"));
            Assert.Equal(4060, login.Number);
        }

        [Fact]
        public void DialectTopConcatGetDateIsNullThreePartNameAndCascade()
        {
            using (SqlConnection c = m_f.Open("master"))
            {
                // Three-part names reach TelsaCo from a master connection. The INSERT and SELECT
                // @@IDENTITY run as one batch with no separator.
                int iId = Convert.ToInt32(clsServerFixture.Scalar(c, "INSERT INTO [TelsaCo].[dbo].[User] (NickName) VALUES (N'Ali') SELECT @@IDENTITY"));
                clsServerFixture.Exec(c, "INSERT INTO [TelsaCo].[dbo].[UserTel] (TF_Id, UserId) VALUES (NEWID(), " + iId + ")");
                DataTable dt = new DataTable();
                // The NULL chTel goes through ISNULL to 'none'; a NULL in the + concatenation
                // would otherwise blank the whole name.
                new SqlDataAdapter("SELECT TOP 1 u.NickName + ': ' + ISNULL(t.chTel, 'none') AS Name, GETDATE() AS Now FROM [TelsaCo].[dbo].[User] u " +
                    "INNER JOIN [TelsaCo].[dbo].[UserTel] t ON t.UserId = u.Id WHERE u.Id = " + iId, c).Fill(dt);
                Assert.Single(dt.Rows);
                Assert.Equal("Ali: none", dt.Rows[0]["Name"]);
                Assert.StartsWith(DateTime.Now.ToString("yyyy-MM-dd"), dt.Rows[0]["Now"].ToString());
                clsServerFixture.Exec(c, "DELETE FROM [TelsaCo].[dbo].[User] WHERE Id = " + iId);
                // Deleting the user cascaded to its UserTel row.
                Assert.Equal(0, Convert.ToInt32(clsServerFixture.Scalar(c, "SELECT count(*) FROM [TelsaCo].[dbo].[UserTel] WHERE UserId = " + iId)));
            }
        }

        [Fact]
        public void CreateDatabaseUseRenameBackupDrop()
        {
            using (SqlConnection c = m_f.Open("master"))
            {
                clsServerFixture.Exec(c, "IF NOT EXISTS(SELECT * FROM sysdatabases WHERE name='NorvivexCo') CREATE DATABASE [NorvivexCo]");
                clsServerFixture.Exec(c, "USE [NorvivexCo]");
                // The connection's Database property follows the USE statement.
                Assert.Equal("NorvivexCo", c.Database);
                clsServerFixture.Exec(c, "CREATE TABLE [dbo].[tblHW64Config] ([TF_Id] uniqueidentifier NOT NULL, [DataValue] nvarchar(255) NULL)");
                string strLen = "SELECT CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'tblHW64Config' AND COLUMN_NAME = 'DataValue'";
                Assert.Equal(255, Convert.ToInt32(clsServerFixture.Scalar(c, strLen)));
                clsServerFixture.Exec(c, "ALTER TABLE tblHW64Config ALTER COLUMN DataValue NVARCHAR(500)");
                Assert.Equal(500, Convert.ToInt32(clsServerFixture.Scalar(c, strLen)));
                string strBackup = Path.Combine(m_f.m_strFolder, "NorvivexCo.bak");
                // The backup goes into the fixture's folder, which Dispose removes.
                clsServerFixture.Exec(c, "BACKUP DATABASE [NorvivexCo] TO DISK = N'" + strBackup + "' WITH INIT");
                Assert.True(File.Exists(strBackup));
                clsServerFixture.Exec(c, "USE master");
                clsServerFixture.Exec(c, "EXEC sp_renamedb N'NorvivexCo', N'NorvivexCo_v0_';");
                DataTable dt = new DataTable();
                new SqlDataAdapter("select * from sysdatabases where name = 'NorvivexCo_v0_'", c).Fill(dt);
                // After the rename, sysdatabases' filename still names an existing file.
                Assert.True(File.Exists(dt.Rows[0]["filename"].ToString()));
                clsServerFixture.Exec(c, "Drop Database NorvivexCo_v0_");
                Assert.Equal(0, Convert.ToInt32(clsServerFixture.Scalar(c, "select count(*) from sysdatabases where name = 'NorvivexCo_v0_'")));
            }
        }

        [Fact]
        public void AlterTableAddsANamedForeignKeyKeepingTheRows()
        {
            using (SqlConnection c = m_f.Open("TelsaCo"))
            {
                int iId = Convert.ToInt32(clsServerFixture.Scalar(c, "INSERT INTO [User] (NickName) VALUES ('fk') SELECT @@IDENTITY"));
                clsServerFixture.Exec(c, "CREATE TABLE [dbo].[Note] ([iCd] int NOT NULL, [iUserCd] int NULL)");
                clsServerFixture.Exec(c, "INSERT INTO [Note] VALUES (1, 999999)");
                string strAdd = "ALTER TABLE [dbo].[Note] WITH CHECK ADD CONSTRAINT [FK_Note_Writer] FOREIGN KEY ([iUserCd]) REFERENCES [dbo].[User] ([Id])";
                // The existing row points at user 999999, so WITH CHECK refuses the constraint.
                Assert.Equal(547, Assert.Throws<SqlException>(() => clsServerFixture.Exec(c, strAdd)).Number);    // a row names no user
                clsServerFixture.Exec(c, "UPDATE [Note] SET iUserCd = " + iId);
                // Once the row names a real user, the constraint is added and the row keeps its
                // value.
                clsServerFixture.Exec(c, strAdd);
                Assert.Equal(iId, Convert.ToInt32(clsServerFixture.Scalar(c, "SELECT iUserCd FROM [Note] WHERE iCd = 1")));
                Assert.Equal(547, Assert.Throws<SqlException>(() => clsServerFixture.Exec(c, "INSERT INTO [Note] VALUES (2, 999999)")).Number);
                // Adding the constraint again under the same name fails with 2714.
                Assert.Equal(2714, Assert.Throws<SqlException>(() => clsServerFixture.Exec(c, strAdd)).Number);
                // SMO reads the table over this same connection. The generated script must equal
                // strAdd character for character.
                Microsoft.SqlServer.Management.Smo.Table tbl = new Microsoft.SqlServer.Management.Smo.Server(new Microsoft.SqlServer.Management.Common.ServerConnection(c))
                    .Databases["TelsaCo"].Tables.First(x => x.Name == "Note");
                Assert.Equal(strAdd, MSISQL.clsGenerateScript.GenerateAlterTableAddFKScript_FromSMO(tbl));    // the views name it as it was given
            }
        }

        [Fact]
        public void MsiSqlGeneralTools()
        {
            string strCs = m_f.ConnectionString("TelsaCo"), strError = "";
            // These helpers return false on failure and report the reason through strError instead
            // of throwing.
            Assert.True(MSISQL.clsGeneralTools.ExecuteCommand(strCs, "INSERT INTO [dbo].[User] (TF_Id, NickName) VALUES ('" + MSISQL.clsGeneralTools.CreateGuid() + "', 'msi')", ref strError, ""));
            DataTable dt = new DataTable();
            Assert.True(MSISQL.clsGeneralTools.FillDataTable(strCs, "select * from [dbo].[User] where NickName = 'msi'", ref dt, ref strError));
            Assert.Single(dt.Rows);
            DataSet ds = new DataSet();
            // The trailing string is a catalog name: 'Master' for this read, while an unknown one
            // makes the call fail with its name in strError.
            Assert.True(MSISQL.clsGeneralTools.FillDataSet(strCs, "select * from sysdatabases where name = 'TelsaCo'", ref ds, ref strError, "Master"));
            Assert.Single(ds.Tables[0].Rows);
            Assert.False(MSISQL.clsGeneralTools.ExecuteCommand(strCs, "Drop Database TelsaCo", ref strError));
            // Dropping the catalog fails with a message containing "in use".
            Assert.Contains("in use", strError);
            Assert.False(MSISQL.clsGeneralTools.FillDataTable(strCs, "select * from [dbo].[User]", ref dt, ref strError, "NoSuchCatalog"));
            Assert.Contains("NoSuchCatalog", strError);
        }
    }

    static class clsExtensions
    {
        /// <summary>
        /// The connection is disposed as soon as f returns its result.
        /// </summary>
        public static T Using<T>(this SqlConnection c, Func<SqlConnection, T> f) { using (c) return f(c); }
    }
}
