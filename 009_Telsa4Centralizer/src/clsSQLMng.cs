/*
 * Reads recorder and channel data for the centralizer through
 * MSISQL.clsGeneralTools.FillDataTable, using the connection string given to the constructor.
 * GetTblRecorderServers brings the shared recorder list in line with the recorder servers marked
 * active and calls SetActivationState on each. clsMain's loop calls it every round, so it also
 * drives each recorder's connection. GetChanneName turns a card and channel number into a channel
 * name for the packet headers.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Telsa4Centralizer
{
  public  class clsSQLMng
    {
        private string m_strConnectionString;
        /// <summary>
        /// سازنده کلاس
        /// </summary>
        /// <param name="strConnectionString">رشته اتصال</param>
        public clsSQLMng(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }
        /// <summary>
        /// دریافت لیست رکوردسرورهای فعال از پایگاه داده
        /// </summary>
        /// <param name="listRecorderServer">لیست رکوردسرور خروجی</param>
        /// <returns>اجرای صحیح عملیات</returns>
        public bool GetTblRecorderServers(ref List<clsRecorderServer> listRecorderServer)
        {
            try
            {
                DataTable dt = new DataTable();
								// Selects each TF_Id of iType 1 with at least one active path; the
								// group by returns each server once even when it has several such
								// paths.
								string strQuery = @" SELECT rs.TF_Id  FROM [dbo].[OfflineRecordServers] as rs "+
										" inner join [dbo].[OfflineRecordServerPath] as rsPath "+
										"	on rs.TF_Id=rsPath.RecorderServerPointer "+
										$"	where rs.iType=1 and rsPath.IsActive={1} "+
										" group by rs.TF_Id ";
				string strErrorDescription = "";
                MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strQuery, ref dt, ref strErrorDescription);
                try
                {
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        // Matched by TF_Id in any letter case, so a known server keeps its object.
                        // A server missing from this result stays in the list but gets no
                        // SetActivationState call this round.
                        clsRecorderServer server = listRecorderServer.FirstOrDefault(d => d.m_strTF_Id.ToLower() == dt.Rows[i][0].ToString().ToLower());
                        if (server == null)
                        {
                            server = new clsRecorderServer();

                            DataTable dt2 = new DataTable();
                            // Single quotes in the id are doubled so the value stays inside the
                            // string literal.
                            string strQuery2 = "select ServerID, TF_Id, ServerName, ServerIP  from [dbo].[OfflineRecordServers] where TF_Id ='"
                            + dt.Rows[i][0].ToString().Replace("'", "''")
                            + "'";
                            MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strQuery2, ref dt2, ref strErrorDescription);
                            // Only an exact single match is filled in, stripped of CR and LF,
                            // marked active and added. Otherwise the object is dropped, and the
                            // next round builds a new one and queries again.
                            if (dt2.Rows.Count == 1)
                            {
                                server.m_iServerID = Convert.ToInt32(dt2.Rows[0]["ServerID"].ToString().Replace("\r", "").Replace("\n", ""));
                                server.m_strTF_Id = dt2.Rows[0]["TF_Id"].ToString().Replace("\r", "").Replace("\n", "");
                                server.m_strServerName = dt2.Rows[0]["ServerName"].ToString().Replace("\r", "").Replace("\n", "");
                                server.m_strServerIP = dt2.Rows[0]["ServerIP"].ToString().Replace("\r", "").Replace("\n", "");
                                server.m_iIsActive = clsRecorderServer.enumActivation.Existed_HasRecord;
                                listRecorderServer.Add(server);
                            }

                            // Logged for each new server, including one not found, whose name is
                            // then null.
                            clsMain.m_LogMng_Recorders.AddReportLog(string.Format("Active RecorderServer in DB: {0}- {1}", i, server.m_strServerName ), 1);
                        }
                        // Also called for the unmatched object that wasn't added; it stays
                        // Existed, so the call leaves it inactive.
                        server.SetActivationState();
                    }
                    clsMain.m_LogMng_General.AddSuccessfullyLog("Get tblRecorderServer", 2);
                }
                catch (Exception ex)
                {
                    clsMain.m_LogMng_2022.AddExceptionLog(ex.Message, 1);
                }
                return true;
            }
            catch (Exception ex)
            {
                clsMain.m_LogMng_2022.AddExceptionLog(ex.Message, 2);
                return false;
            }
        }
        /// <summary>
        /// دریافت اطلاعات کانال
        /// </summary>
        /// <param name="iServerId">ایدی سرور</param>
        /// <param name="strCardNum">شماره کارت</param>
        /// <param name="strChannelNum">شماره کانال</param>
        /// <returns>اطلاعات کانال</returns>
        public string GetChanneName(int iServerId, string strCardNum, string strChannelNum)
        {
            long lCardNum;
            long lChannelNum;
            // Both numbers must parse as long, otherwise "" is returned without any query; the
            // parsed values then go into the SQL text.
            if (!long.TryParse(strCardNum, out lCardNum) || !long.TryParse(strChannelNum, out lChannelNum))
            {
                return "";
            }
            DataTable dt = new DataTable();
            string strErrorDescription = "";
            // Two steps: the card number gives a CardID for this server, then that CardID and the
            // channel number give the channel Name. Only the first row of each result is used.
            string strquery = "select CardID from OfflineCard where RecordServerID=" + iServerId.ToString() + " and CardNum=" + lCardNum.ToString();
            if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strquery, ref dt, ref strErrorDescription))
            {
                try
                {                  
                    if (dt.Rows.Count != 0)
                    {
                        string strCardId = dt.Rows[0]["CardID"].ToString();

                        DataTable dtC = new DataTable();
                        strquery = "select Name from OfflineChannel where RecordServerID=" + iServerId.ToString() + " and CardID=" + strCardId + " and ChannelNum=" + lChannelNum.ToString();
                        if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strquery, ref dtC, ref strErrorDescription) )
                        {
                            if (dtC.Rows.Count != 0)
                            {
                                return dtC.Rows[0]["Name"].ToString();
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    clsMain.m_LogMng_2022.AddExceptionLog(ex.Message, 1);
                }              
            }
            // Reached whenever the card or channel isn't found, a query fails or an exception is
            // logged.
            return "";
        }
    }
}
