/*
 * Checks a user ID and password pair against the [user] table with a parameterized query.
 */
using System.Data.SqlClient;

namespace GarveRen
{
    class clsValidateUserPass
    {
        public static bool validateuserPassword(string connName , int User, string Pass)
        {
            bool isvalidateuser = false;
            try
            {
            using (SqlConnection connection = new SqlConnection(connName))
            {
          
    SqlCommand cmd2 = new SqlCommand();
    
    cmd2.CommandType = System.Data.CommandType.Text;
    cmd2.CommandText = "select Id,Password from [user] where [Id]=@Id and [Password]=@Password";
    cmd2.Parameters.AddWithValue("@Id", User);
    // A null password is sent as an empty string.
    cmd2.Parameters.AddWithValue("@Password", Pass ?? "");
    connection.Open();
    cmd2.Connection = connection;
    using (SqlDataReader rdr2 = cmd2.ExecuteReader())
    
   if (rdr2.HasRows)
             {  
                      // Any matching row means success, and the using blocks dispose the reader
                      // and connection on this early return. Errors from opening or querying are
                      // not caught and reach the caller.
                      return (isvalidateuser= true);
             }
            }
            }
    finally
            {

            }
            return isvalidateuser;
        }
    }
}
