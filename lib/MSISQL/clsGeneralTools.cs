// MSISQL: the suite's own data-access helpers (missing from the first commit), written from their callers.
// Each call opens the connection string's server; a non-empty last argument names the database (catalog) to
// run in instead of the connection string's own (037 passes "Master", or the catalog a script switches to).
using System;
using System.Data;
using System.Data.SqlClient;

namespace MSISQL
{
    public static class clsGeneralTools
    {
        /// <summary>
        /// A null or empty strDatabase returns the string unchanged. Otherwise the builder reparses
        /// it and rewrites the catalog, so "Server=S;Database=A" with "Master" becomes "Data
        /// Source=S;Initial Catalog=Master". A malformed string throws here, inside the callers'
        /// try blocks, so it surfaces as false with the message.
        /// </summary>
        static string ConnectionString(string strConnectionString, string strDatabase)
        {
            if (string.IsNullOrEmpty(strDatabase)) return strConnectionString;
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(strConnectionString);
            builder.InitialCatalog = strDatabase;
            return builder.ConnectionString;
        }

        /// <summary>
        /// The result is filled into a local table and handed to dt only after Fill succeeds. On
        /// failure the caller's dt keeps its old value and strError gets the exception message; on
        /// success strError is cleared. The adapter opens and closes the connection itself.
        /// </summary>
        public static bool FillDataTable(string strConnectionString, string strQuery, ref DataTable dt, ref string strError, string strDatabase = "")
        {
            try
            {
                DataTable dtResult = new DataTable();
                using (SqlDataAdapter adapter = new SqlDataAdapter(strQuery, ConnectionString(strConnectionString, strDatabase)))
                    adapter.Fill(dtResult);
                dt = dtResult;
                strError = "";
                return true;
            }
            catch (Exception ex)
            {
                strError = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// This follows the same pattern as FillDataTable. Each result set of a multi-statement
        /// query becomes its own table in the DataSet, named Table, Table1 and so on.
        /// </summary>
        public static bool FillDataSet(string strConnectionString, string strQuery, ref DataSet ds, ref string strError, string strDatabase = "")
        {
            try
            {
                DataSet dsResult = new DataSet();
                using (SqlDataAdapter adapter = new SqlDataAdapter(strQuery, ConnectionString(strConnectionString, strDatabase)))
                    adapter.Fill(dsResult);
                ds = dsResult;
                strError = "";
                return true;
            }
            catch (Exception ex)
            {
                strError = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// The rows-affected count is discarded. True means only that the command ran without an
        /// exception, even if it changed no row.
        /// </summary>
        public static bool ExecuteCommand(string strConnectionString, string strCommand, ref string strError, string strDatabase = "")
        {
            try
            {
                using (SqlConnection conn = new SqlConnection(ConnectionString(strConnectionString, strDatabase)))
                using (SqlCommand cmd = new SqlCommand(strCommand, conn))
                {
                    // A command needs an open connection, unlike an adapter, which opens one
                    // itself.
                    conn.Open();
                    cmd.ExecuteNonQuery();
                }
                strError = "";
                return true;
            }
            catch (Exception ex)
            {
                strError = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Gives a new random GUID in the default format: 36 lowercase hex characters with hyphens.
        /// </summary>
        public static string CreateGuid()
        {
            return Guid.NewGuid().ToString();
        }
    }
}
