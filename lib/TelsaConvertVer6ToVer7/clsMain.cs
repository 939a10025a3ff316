using System;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace TelsaConvertVer6ToVer7
{
    /// <summary>
    /// The steps that make a version 6 database take the version 7 script: the old users go (version 7 imports
    /// its own), and the old phone book table [CompanyPerson] is freed of its constraints and kept aside as
    /// [CompanyPerson_Ver6], from where the user may carry it over later (037's alarm asks for that).
    /// Each step returns false with the reason in strError.
    /// </summary>
    public class clsMain
    {
        public const string m_cOldTable = "CompanyPerson";
        public const string m_cKeptTable = "CompanyPerson_Ver6";
        string m_strConnectionString;

        public clsMain(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        public bool DeleteAllUsersFromUserTbl(ref string strError)
        {
            return Execute(ref strError, "DELETE FROM [dbo].[User]");
        }

        public bool DeleteAllConstraintFromCompanyPersonTbl(ref string strError)
        {
            List<string> lstCommands = new List<string>();
            try
            {
                using (SqlConnection con = new SqlConnection(m_strConnectionString))
                using (SqlCommand cmd = new SqlCommand("SELECT CONSTRAINT_NAME FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS WHERE TABLE_NAME = @Table", con))
                {
                    cmd.Parameters.AddWithValue("@Table", m_cOldTable);
                    con.Open();
                    using (SqlDataReader reader = cmd.ExecuteReader())
                        while (reader.Read())
                            lstCommands.Add("ALTER TABLE [dbo].[" + m_cOldTable + "] DROP CONSTRAINT [" + reader.GetString(0).Replace("]", "]]") + "]");
                }
            }
            catch (Exception ex)
            {
                strError = ex.Message;
                return false;
            }
            return Execute(ref strError, lstCommands.ToArray());
        }

        public bool RenameCompanyPersonTbl(ref string strError)
        {
            return Execute(ref strError, "EXEC sp_rename N'" + m_cOldTable + "', N'" + m_cKeptTable + "'");
        }

        bool Execute(ref string strError, params string[] arrCommands)
        {
            try
            {
                using (SqlConnection con = new SqlConnection(m_strConnectionString))
                {
                    con.Open();
                    foreach (string strCommand in arrCommands)
                        new SqlCommand(strCommand, con).ExecuteNonQuery();
                }
                return true;
            }
            catch (Exception ex)
            {
                strError = ex.Message;
                return false;
            }
        }
    }
}
