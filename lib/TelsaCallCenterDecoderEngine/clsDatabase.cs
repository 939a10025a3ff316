// TelsaCallCenterDecoderEngine (missing from the first commit), written from its caller 002 JalvoVex: the decoded
// lines' table CallCenterMessage, and the recorder channels that 002's Co matcher fills.
using System.Data;
using System.Data.SqlClient;

namespace TelsaCallCenterDecoderEngine
{
    public class clsDatabase
    {
        protected string m_strConnectionString = "";

        public clsDatabase(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        /// <summary>
        /// One row of [dbo].[OfflineChannel]: a recorder channel and the PBX trunk (Co) it records.
        /// </summary>
        public class clsChannel
        {
            public string m_strTf_Id = "";
            public string m_strCallCenterCo = "";
            public int m_iRecordServerId;
            public int m_iCardId;
            public int m_iChannelId;
        }

        /// <summary>
        /// Stores one line with what the decoder read from it; ServerName takes the link (physical layer) it came
        /// on. iPersianDate is the day the line was read, which the table has no column for. False when the row
        /// could not be written.
        /// </summary>
        public bool InsertDecodedMsg(int iPersianDate, string strPhysicalLayerId, string strRawMessage, int iStatus, int iStartDate, int iStartTime,
                                     string strExt, string strCo, int iDirection, string strCallNumber, string strCallerID, int iRing,
                                     int iDuration, bool bIsInternal, bool bIsTransfer, bool bIsNotAnswer)
        {
            using (SqlConnection con = new SqlConnection(m_strConnectionString))
            using (SqlCommand cmd = new SqlCommand("INSERT INTO [dbo].[CallCenterMessage] ([RawMessage], [Status], [ServerName], [StartDate], [StartTime], [Ext], [Co], [Direction], " +
                                                   "[CallNumber], [CallerID], [Ring], [Duration], [IsInternal], [IsTransfer], [IsNotAnswer], [IsDeleted]) VALUES (@RawMessage, @Status, " +
                                                   "@ServerName, @StartDate, @StartTime, @Ext, @Co, @Direction, @CallNumber, @CallerID, @Ring, @Duration, @IsInternal, @IsTransfer, @IsNotAnswer, 0)", con))
            {
                cmd.Parameters.AddWithValue("@RawMessage", strRawMessage ?? "");
                cmd.Parameters.AddWithValue("@Status", iStatus);
                cmd.Parameters.AddWithValue("@ServerName", strPhysicalLayerId ?? "");
                cmd.Parameters.AddWithValue("@StartDate", iStartDate);
                cmd.Parameters.AddWithValue("@StartTime", iStartTime);
                cmd.Parameters.AddWithValue("@Ext", strExt ?? "");
                cmd.Parameters.AddWithValue("@Co", strCo ?? "");
                cmd.Parameters.AddWithValue("@Direction", iDirection);
                cmd.Parameters.AddWithValue("@CallNumber", strCallNumber ?? "");
                cmd.Parameters.AddWithValue("@CallerID", strCallerID ?? "");
                cmd.Parameters.AddWithValue("@Ring", iRing);
                cmd.Parameters.AddWithValue("@Duration", iDuration);
                cmd.Parameters.AddWithValue("@IsInternal", bIsInternal);
                cmd.Parameters.AddWithValue("@IsTransfer", bIsTransfer);
                cmd.Parameters.AddWithValue("@IsNotAnswer", bIsNotAnswer);
                try
                {
                    con.Open();
                    return cmd.ExecuteNonQuery() == 1;
                }
                catch (SqlException)
                {
                    return false;
                }
            }
        }

        internal static DataTable Fill(string strConnectionString, string strSql, string strName = null, object oValue = null)
        {
            using (SqlConnection con = new SqlConnection(strConnectionString))
            using (SqlCommand cmd = new SqlCommand(strSql, con))
            using (SqlDataAdapter da = new SqlDataAdapter(cmd))
            {
                if (strName != null) cmd.Parameters.AddWithValue(strName, oValue);
                DataTable dt = new DataTable();
                da.Fill(dt);
                return dt;
            }
        }
    }
}
