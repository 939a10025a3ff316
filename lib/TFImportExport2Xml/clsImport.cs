/*
 * Imports XML table files into SQL Server one file at a time, each file through its own connection
 * with no surrounding transaction. ImportListOfTable turns table names into file paths and a
 * connection string for the named database, ImportListOfFile runs the files and decides whether to
 * go on after a failure, and ImportFile does one file. For each row ImportFile asks, by key,
 * whether the row exists and then inserts it or optionally updates it, so each row costs two round
 * trips.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace TFImportExport2Xml
{
    /// <summary>
    /// Loads tables saved as XML (a DataTable written with its schema, the table's name as its name) into the
    /// table of that name. A row whose key (the saved primary key, else the first column) is already there is
    /// updated when bUpdateExisting is set and kept otherwise; the other rows are inserted.
    /// </summary>
    public class clsImport
    {
        /// <summary>
        /// When set, each failed file is reported in a message box as well as in the return value.
        /// </summary>
        bool m_bShowMessage;

        public clsImport(bool bShowMessage)
        {
            m_bShowMessage = bShowMessage;
        }

        /// <summary>Imports &lt;program folder&gt;/Xml/Table2XML/&lt;database&gt;/&lt;table&gt;.xml for each table, into that database.</summary>
        public bool ImportListOfTable(string strConnectionString, string strDatabaseName, List<string> lstTable, bool bDeleteBefore, bool bStopOnError, bool bUpdateExisting)
        {
            // E.g. database Shop and table Item give <assembly
            // folder>/Xml/Table2XML/Shop/Item.xml.
            string strFolder = Path.Combine(Path.GetDirectoryName(typeof(clsImport).Assembly.Location), "Xml", "Table2XML", strDatabaseName);
            // InitialCatalog is overridden, so rows go into strDatabaseName whatever catalog the
            // given string names.
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(strConnectionString) { InitialCatalog = strDatabaseName };
            return ImportListOfFile(builder.ConnectionString, lstTable.Select(t => Path.Combine(strFolder, t + ".xml")).ToArray(), bDeleteBefore, bStopOnError, bUpdateExisting);
        }

        public bool ImportListOfFile(string strConnectionString, string[] arrFiles, bool bDeleteBefore, bool bStopOnError, bool bUpdateExisting)
        {
            // Turns false on the first failure and stays false, while rows already written stay in
            // the database.
            bool bAll = true;
            foreach (string strFile in arrFiles)
            {
                try
                {
                    ImportFile(strConnectionString, strFile, bDeleteBefore, bUpdateExisting);
                }
                catch (Exception ex)
                {
                    bAll = false;
                    if (m_bShowMessage)
                        MessageBox.Show("Import " + strFile + ": " + ex.Message);
                    if (bStopOnError)
                        break;
                }
            }
            return bAll;
        }

        void ImportFile(string strConnectionString, string strFile, bool bDeleteBefore, bool bUpdateExisting)
        {
            DataTable dt = new DataTable();
            dt.ReadXml(strFile);
            // The name is bracket-quoted with ] doubled, so a table named a]b becomes
            // [dbo].[a]b]].
            string strTable = "[dbo].[" + dt.TableName.Replace("]", "]]") + "]";
            // Without a saved primary key the first column alone identifies a row.
            DataColumn[] arrKey = dt.PrimaryKey.Length > 0 ? dt.PrimaryKey : new[] { dt.Columns[0] };
            List<DataColumn> lstColumns = dt.Columns.Cast<DataColumn>().ToList();
            // Parameters are named by column ordinal, e.g. keys at ordinals 0 and 2 give "[Id] =
            // @p0 AND [Code] = @p2".
            string strWhere = string.Join(" AND ", arrKey.Select(c => Col(c) + " = @p" + c.Ordinal));

            using (SqlConnection con = new SqlConnection(strConnectionString))
            {
                con.Open();
                // After this delete every existence check counts 0, so every row is inserted.
                if (bDeleteBefore)
                    new SqlCommand("DELETE FROM " + strTable, con).ExecuteNonQuery();
                foreach (DataRow row in dt.Rows)
                {
                    int iCount = Convert.ToInt32(Command(con, "SELECT COUNT(*) FROM " + strTable + " WHERE " + strWhere, row).ExecuteScalar());
                    if (iCount == 0)
                        Command(con, "INSERT INTO " + strTable + " (" + string.Join(", ", lstColumns.Select(Col)) + ") VALUES ("
                            + string.Join(", ", lstColumns.Select(c => "@p" + c.Ordinal)) + ")", row).ExecuteNonQuery();
                    else if (bUpdateExisting)
                        Command(con, "UPDATE " + strTable + " SET " + string.Join(", ", lstColumns.Select(c => Col(c) + " = @p" + c.Ordinal))
                            + " WHERE " + strWhere, row).ExecuteNonQuery();
                }
            }
        }

        static string Col(DataColumn c) { return "[" + c.ColumnName.Replace("]", "]]") + "]"; }

        static SqlCommand Command(SqlConnection con, string strSql, DataRow row)
        {
            SqlCommand cmd = new SqlCommand(strSql, con);
            foreach (DataColumn c in row.Table.Columns)
                cmd.Parameters.AddWithValue("@p" + c.Ordinal, row[c]);
            return cmd;
        }
    }
}
