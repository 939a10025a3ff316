using System.Data.SqlClient;
using System.Linq;

namespace CommonClasses
{
    class CommonCommands
    {
        /// <summary>
        /// Runs cmd (built without a connection) as the command of the open transaction: its text and parameters move to
        /// transactionCmd, which keeps its connection and transaction.
        /// </summary>
        public static void ExecuteTCommand(SqlCommand transactionCmd, SqlCommand cmd)
        {
            transactionCmd.CommandText = cmd.CommandText;
            transactionCmd.Parameters.Clear();
            foreach (SqlParameter p in cmd.Parameters.Cast<SqlParameter>().ToList())
            {
                cmd.Parameters.Remove(p);
                transactionCmd.Parameters.Add(p);
            }
            transactionCmd.ExecuteNonQuery();
        }
    }
}
