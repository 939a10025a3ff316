/*
 * Wraps ADO.NET for the library. NewCommand builds a command with a timeout and with parameters
 * taken from alternating name/value arguments. Fill and Execute each build their connection, pass
 * it to NewCommand and dispose the adapter, command and connection before they return.
 */
using System.Data;
using System.Data.SqlClient;

namespace MSITelsaCoDBMng
{
    /// <summary>
    /// Runs the library's parameterized SQL on one connection string. Each call opens and closes its own
    /// connection.
    /// </summary>
    internal static class clsDataBase
    {
        public static SqlCommand NewCommand(SqlConnection con, string strSql, int iCommandTimeOut, params object[] arrNameValue)
        {
            SqlCommand cmd = new SqlCommand(strSql, con);
            cmd.CommandTimeout = iCommandTimeOut;
            // Arguments are read in pairs, name then value. For example, ("@A", 1, "@B", null)
            // adds @A = 1 and @B = DBNull. A trailing name with no value is skipped, because i + 1
            // must fall inside the array, and a name that is not a string throws
            // InvalidCastException.
            for (int i = 0; i + 1 < arrNameValue.Length; i += 2)
                cmd.Parameters.AddWithValue((string)arrNameValue[i], arrNameValue[i + 1] ?? System.DBNull.Value);
            return cmd;
        }

        public static DataTable Fill(string strConnectionString, string strSql, int iCommandTimeOut, params object[] arrNameValue)
        {
            using (SqlConnection con = new SqlConnection(strConnectionString))
            using (SqlCommand cmd = NewCommand(con, strSql, iCommandTimeOut, arrNameValue))
            using (SqlDataAdapter da = new SqlDataAdapter(cmd))
            {
                DataTable dt = new DataTable();
                // No Open call is needed: the adapter opens the closed connection for the fill and
                // closes it again afterwards.
                da.Fill(dt);
                return dt;
            }
        }

        public static int Execute(string strConnectionString, string strSql, int iCommandTimeOut, params object[] arrNameValue)
        {
            using (SqlConnection con = new SqlConnection(strConnectionString))
            using (SqlCommand cmd = NewCommand(con, strSql, iCommandTimeOut, arrNameValue))
            {
                con.Open();
                // Returns the rows-affected count, which callers compare with 0 to tell whether a
                // row was written.
                return cmd.ExecuteNonQuery();
            }
        }
    }
}
