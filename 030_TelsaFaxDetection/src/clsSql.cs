/*
 * Builds and runs the SQL behind fax detection: reading calls whose IsFax is still null, checking
 * a channel's FaxDetection flag, and writing back a status, sometimes with an OfflineFax row. Each
 * query goes through clsGeneralTools with the stored connection string. Errors come back as text
 * in a ref strLog parameter beside a bool or table result. Text values placed into SQL are quoted
 * through EscapeSql. The class also converts between DateTime values and Persian-calendar field
 * values.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Linq;
using MSISQL;

namespace TelsaFaxDetection
{
    class clsSql
    {
        private string m_strConnectionString = "";

        public clsSql(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        /// <summary>
        /// Opens a connection only to test it; on failure it returns false with the exception
        /// message in strLog.
        /// </summary>
        public bool CheckConnectionString(ref string strLog)
        {
            SqlConnection Conn = new SqlConnection(m_strConnectionString);
            try
            {

                Conn.Open();
                return true;
            }
            catch (System.Exception ex)
            {
                strLog = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Expects year/month/day separated by slashes. Any other number of parts falls back to the
        /// current moment in Persian fields, and non-numeric parts throw.
        /// </summary>
        private DateTime ConvertStringToPersianDate(string strDt)
        {
            string[] strParts = strDt.Split('/');
            if (strParts.Length == 3)
                return new DateTime(Convert.ToInt32(strParts[0]), Convert.ToInt32(strParts[1]), Convert.ToInt32(strParts[2]));
            return ConvertGorgianDateToPersianDate(DateTime.Now);
        }

        /// <summary>
        /// Returns a DateTime whose year, month and day fields hold Persian-calendar numbers rather
        /// than the Gregorian date, so it only makes sense to code that reads those fields back as
        /// Persian.
        /// </summary>
        private DateTime ConvertGorgianDateToPersianDate(DateTime gDt)
        {
            PersianCalendar pc = new PersianCalendar();
            return new DateTime(pc.GetYear(gDt), pc.GetMonth(gDt), pc.GetDayOfMonth(gDt), pc.GetHour(gDt), pc.GetMinute(gDt), pc.GetSecond(gDt), (int)pc.GetMilliseconds(gDt));
        }

        /// <summary>
        /// Inverse of the above: reads the fields as a Persian year, month and day and returns the
        /// matching real date.
        /// </summary>
        private DateTime ConvertPersianDateToGorgianDate(DateTime pDt)
        {
            PersianCalendar pc = new PersianCalendar();
            return pc.ToDateTime(pDt.Year, pDt.Month, pDt.Day, pDt.Hour, pDt.Minute, pDt.Second, pDt.Millisecond);
        }

        /// <summary>
        /// Doubles single quotes so a value stays inside its SQL string literal, e.g. a'b becomes
        /// a''b; null becomes an empty string.
        /// </summary>
        private string EscapeSql(string strValue)
        {
            return strValue == null ? "" : strValue.Replace("'", "''");
        }

        #region For Fax

        /// <summary>
        /// The inner joins drop calls whose location, channel or record server row is missing. The
        /// caller treats a non-empty strLog as failure.
        /// </summary>
        public DataTable GetCallInfo(ref string strLog)
        {
            // Path joins the folder, the file name and an extension chosen by SaveType: 0 gives
            // .BIN, 1 or 2 give .WAV, 5 gives .tls, 6 gives .MP3, and anything else gives .OUT.
            string strSql = " select p.Path + " +
                "          i.[FileName] +  CASE i.SaveType WHEN 0 THEN '.BIN' " +
                "         WHEN 1 THEN '.WAV' WHEN 2 THEN '.WAV' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3' ELSE '.OUT' END as Path , " +
                "        i.[TF_Id], i.[ChannelID], i.SaveType  from  [dbo].[OfflineCallInfo] i   inner join OfflinePath p  " +
                " on  i.[LocationID] = p.[TF_Id]    " +
                " inner join OfflineChannel c on c.ChannelId = i.ChannelId  " +
                " inner join OfflineRecordServers rs on   rs.[ServerId] = i.[RecordServerID] " +
                " where IsFax is null";

            DataTable tbl = new DataTable();
            clsGeneralTools.FillDataTable(m_strConnectionString, strSql, ref tbl, ref strLog, "");
            return tbl;
        }

        /// <summary>
        /// Returns false when the query fails, the channel is missing or FaxDetection is false or
        /// null; only the first case fills strLog.
        /// </summary>
        public bool GetFaxDetectionSetting(int iChannelId, ref string strLog)
        {
            DataTable tbl = new DataTable();

            // The channel id is an int, so it is concatenated without quoting.
            if (clsGeneralTools.FillDataTable(m_strConnectionString, "select * from [dbo].[OfflineChannel] where ChannelID=" + iChannelId.ToString(), ref tbl, ref strLog, ""))
            {
                if (tbl.Rows.Count == 0)
                    return false;
                else
                    return tbl.Rows[0]["FaxDetection"] != DBNull.Value && Convert.ToBoolean(tbl.Rows[0]["FaxDetection"].ToString());
            }
            else
                return false;
        }


        /// <summary>
        /// An empty strFaxId updates only the call row. A non-empty one inserts an OfflineFax row
        /// first and updates the call only after that insert succeeds.
        /// </summary>
        public bool SetIsFax(string strCallInfoId, int iFaxStatus, string strFaxId, int iPageNumber, string strProtocol, ref string strLog)
        {
            bool ret = true;
            if (strFaxId.Length == 0)
            {
                ret &= UpdateCallInfo(strCallInfoId, strFaxId, iFaxStatus, strProtocol, ref strLog);
            }
            else
            {
                if (InsertIntoOfflineFax(strFaxId, iPageNumber, strProtocol, ref strLog))
                {
                    ret &= UpdateCallInfo(strCallInfoId, strFaxId, iFaxStatus, strProtocol, ref strLog);
                }
            }
            return ret;
        }

        private bool InsertIntoOfflineFax(string strFaxId, int iPageNumber, string strDescription, ref string strLog)
        {
            // Result is always written as 2.
            string strSql = "insert into [dbo].[OfflineFax] (FaxID, Result, PageNo) values " +
                            "('" + EscapeSql(strFaxId) + "', 2, " + iPageNumber.ToString() + ")";

            return clsGeneralTools.ExecuteCommand(m_strConnectionString, strSql, ref strLog, "");
        }

        private bool UpdateCallInfo(string strCallInfoId, string strFaxId, int iFaxStatus, string strComment, ref string strLog)
        {
            // Optional parts are added only when non-empty, e.g. status 1, fax id g and comment
            // V.17 give set IsFax=1, FaxID='g', Comment='Fax : V.17' where TF_Id='...'.
            string strSql = "update [dbo].[OfflineCallInfo] set IsFax=" + iFaxStatus.ToString() + (strFaxId.Length == 0 ? "" : ", FaxID='" + EscapeSql(strFaxId) + "'") + (strComment.Length == 0 ? "" : ", Comment='Fax : " + EscapeSql(strComment) + "'") +
                " where TF_Id='" + EscapeSql(strCallInfoId) + "'";

            return clsGeneralTools.ExecuteCommand(m_strConnectionString, strSql, ref strLog, "");
        }

        #endregion
    }
}
