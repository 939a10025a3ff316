using MSITelsaCoDBMng;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace TFLicenceGeneralTools
{
    /// <summary>
    /// Helpers of the licence check: the database server of a connection string, and the licence modules
    /// (the ids clsCheck checks) with their Persian names and the framework project each one licenses.
    /// </summary>
    public static class clsTFTools
    {
        /// <summary>
        /// Name (as clsCheck.GetModuleIdByName knows it) and Persian name of each licence module.
        /// </summary>
        static readonly string[,] m_arrModules =
        {
            { "Trial", "نسخه آزمایشی" },
            { "Ver8", "نسخه ۸" },
            { "Ver7", "نسخه ۷" },
            { "IMS1", "سیستم اطلاعات مدیریت ۱" },
            { "IMS2", "سیستم اطلاعات مدیریت ۲" },
            { "IMS3", "سیستم اطلاعات مدیریت ۳" },
            { "FrameWork", "چارچوب نرم‌افزار" },
            { "CallCenter", "مرکز تماس" },
            { "SMS", "پیامک" },
            { "EMail", "پست الکترونیک" },
            { "Telegram", "تلگرام" },
            { "Fax", "تشخیص فکس" },
            { "Mdc", "تشخیص MDC" },
            { "Asterisk", "استریسک" },
            { "SIP", "SIP" },
            { "Encryption", "رمزنگاری" },
            { "Recording", "ضبط مکالمات" },
            { "IVR", "پاسخگوی خودکار" },
            { "Support", "پشتیبانی" },
            { "AI", "هوش مصنوعی" }
        };

        /// <summary>
        /// The framework column that points a row at its project (the one 037 reads for a sub-service).
        /// </summary>
        const string m_cProjectColumnId = "9991d7d0-80f5-4433-890a-30bcaa1fc5f9";

        /// <summary>
        /// The server of the connection string, without protocol, instance and port ("tcp:srv\SQL,1433" gives
        /// "srv"); "" when it names none.
        /// </summary>
        public static string GetServerName(string strConnectionString)
        {
            try
            {
                string strServer = new SqlConnectionStringBuilder(strConnectionString).DataSource.Trim();
                if (strServer.StartsWith("tcp:", StringComparison.OrdinalIgnoreCase))
                    strServer = strServer.Substring(4);
                return strServer.Split(',', '\\')[0].Trim();
            }
            catch (Exception)
            {
                return "";
            }
        }

        public static List<clsSharedColumnTelsaFrameWork_CacheRow> GetAllModule(string strConnectionString)
        {
            List<clsSharedColumnTelsaFrameWork_CacheRow> list = new List<clsSharedColumnTelsaFrameWork_CacheRow>();
            for (int i = 0; i < m_arrModules.GetLength(0); i++)
                list.Add(new clsSharedColumnTelsaFrameWork_CacheRow { m_strId = clsCheck.GetModuleIdByName(m_arrModules[i, 0]), m_strData = m_arrModules[i, 0] });
            return list;
        }

        /// <summary>
        /// The Persian name of the module, or its id when it is not a licence module.
        /// </summary>
        public static string GetFarsiModule(string strConnectionString, string strModuleId)
        {
            for (int i = 0; i < m_arrModules.GetLength(0); i++)
                if (clsCheck.GetModuleIdByName(m_arrModules[i, 0]) == (strModuleId ?? "").ToLower())
                    return m_arrModules[i, 1];
            return strModuleId;
        }

        /// <summary>
        /// The project (framework row) that the module's row points at, "" when none does.
        /// </summary>
        public static string GetProjectIdWithLicenceRelation(string strConnectionString, string strModuleId)
        {
            try
            {
                using (SqlConnection con = new SqlConnection(strConnectionString))
                using (SqlCommand cmd = new SqlCommand("select ValuePointer from [dbo].[SharedColumnTelsaFrameWork] where RowPointer = @RowPointer and ColumnPointer = @ColumnPointer", con))
                {
                    cmd.Parameters.AddWithValue("@RowPointer", strModuleId);
                    cmd.Parameters.AddWithValue("@ColumnPointer", m_cProjectColumnId);
                    con.Open();
                    object oValue = cmd.ExecuteScalar();
                    if (oValue != null && oValue != DBNull.Value)
                        return oValue.ToString();
                }
            }
            catch (Exception)
            {
            }
            return "";
        }
    }
}
