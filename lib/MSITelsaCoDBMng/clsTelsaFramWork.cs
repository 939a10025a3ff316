using System;
using System.Data;

namespace MSITelsaCoDBMng
{
    /// <summary>
    /// Rows of a framework table ([dbo].[TelsaFrameWork] in TelsaCo, [dbo].[NorvivexFrameWork] in NorvivexCo):
    /// each row has an id, its data (a name: table, column, program file...) and a NoActive flag.
    /// </summary>
    public class clsTelsaFramWork
    {
        /// <summary>
        /// The version of the shared framework tables; it is also the sequence of the suite-wide general settings.
        /// </summary>
        public enum eTableShared_Versioning
        {
            eTfrMw = 1
        }

        public class clsRow
        {
            public string m_strId = "";
            public string m_strData = "";
            public bool m_bNoActive = false;
        }

        protected string m_strConnectionString = "";

        public clsTelsaFramWork(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        /// <summary>
        /// The row with this id in the named framework table; an empty row, with the reason in strMessage, when
        /// there is none or the read fails.
        /// </summary>
        public clsRow GetRow(string strTableName, string strId, ref string strMessage)
        {
            clsRow row = new clsRow();
            try
            {
                DataTable dt = clsDataBase.Fill(m_strConnectionString,
                    "SELECT [TF_Id], [Data], [NoActive] FROM [dbo].[" + strTableName.Replace("]", "]]") + "] WHERE [TF_Id] = @TF_Id",
                    30, "@TF_Id", strId);
                if (dt.Rows.Count == 0)
                {
                    strMessage = "No row " + strId + " in " + strTableName;
                    return row;
                }
                row.m_strId = dt.Rows[0]["TF_Id"].ToString();
                row.m_strData = dt.Rows[0]["Data"].ToString();
                row.m_bNoActive = dt.Rows[0]["NoActive"] != DBNull.Value && Convert.ToBoolean(dt.Rows[0]["NoActive"]);
            }
            catch (Exception ex)
            {
                strMessage = ex.Message;
            }
            return row;
        }
    }

    /// <summary>
    /// The same framework access on the office side (NorvivexCo, table NorvivexFrameWork).
    /// </summary>
    public class clsNorvivexFramWork : clsTelsaFramWork
    {
        public clsNorvivexFramWork(string strConnectionString) : base(strConnectionString)
        {
        }
    }

    /// <summary>
    /// One result row of a framework lookup: the id of the row found and its data.
    /// </summary>
    public class clsSharedColumnTelsaFrameWork_CacheRow
    {
        public string m_strId = "";
        public string m_strData = "";
    }

    /// <summary>
    /// The framework's lookup cache, [dbo].[TF_TFCache].
    /// </summary>
    public class clsTFCache
    {
        string m_strConnectionString = "";

        public clsTFCache(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        public bool DeletAllInTF_TFCache(ref string strMessage)
        {
            try
            {
                clsDataBase.Execute(m_strConnectionString, "DELETE FROM [dbo].[TF_TFCache]", 30);
                return true;
            }
            catch (Exception ex)
            {
                strMessage = ex.Message;
                return false;
            }
        }
    }
}
