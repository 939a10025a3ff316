/*
 * Runs the INSERT or UPDATE that Evrirel.GenerateSQL builds from a DataRow, each on a new
 * connection opened from the connection string and closed when the command finishes or throws. No
 * transaction spans calls, and any SQL or connection error reaches the caller.
 */
using System.Data;
using System.Data.SqlClient;

namespace Kaviani
{
    /// <summary>Writes one DataRow to its table (the row's table name) on the given connection.</summary>
    public static class GenerateSQL
    {
        public static void InsertDataRow(DataRow row, string strConnectionString)
        {
            Execute(Evrirel.GenerateSQL.CreateInsertCommand(row), strConnectionString);
        }

        public static void UpdateDataRow(DataRow row, string strConnectionString)
        {
            Execute(Evrirel.GenerateSQL.CreateUpdateCommand(row), strConnectionString);
        }

        static void Execute(SqlCommand cmd, string strConnectionString)
        {
            using (SqlConnection cn = new SqlConnection(strConnectionString))
            {
                cn.Open();
                cmd.Connection = cn;
                cmd.ExecuteNonQuery();
            }
        }
    }
}
