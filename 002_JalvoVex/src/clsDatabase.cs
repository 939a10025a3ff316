/*
 * Extends the engine's database class with the queries this service needs. It reads serial and TCP
 * connection settings for a physical-layer row from a general-settings store, registers a new
 * serial-port layer with default settings and decoder formats, and reads and updates the
 * OfflineChannel table and the monthly call-info tables used by the Co-assignment worker. SQL text
 * is built by concatenation, and string values go through SqlText to double single quotes. Every
 * query runs through MSISQL.clsGeneralTools, which returns a success flag and fills an error
 * string. The nested clsCallCenterPhysicalLayer handles the CallCenterPhysicalLayer table and its
 * CallCenterFormat rows.
 */
using MSITelsaCoDBMng;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using static TelsaCallCenterDecoderEngine.clsDatabase;

namespace JalvoVex
{
    /// <summary>
    /// m_strConnectionString, used by the queries below, is inherited from the base class that
    /// receives the same connection string.
    /// </summary>
    public class clsDatabase : TelsaCallCenterDecoderEngine.clsDatabase
    {
        /// <summary>
        /// Created with the same connection string as this object. CheckAndAddPhysicalLayer and
        /// GetSerialPortSettig use it for physical-layer rows.
        /// </summary>
        public clsDatabase.clsCallCenterPhysicalLayer m_CallCenterPhysicalLayerMng;

        /// <summary>
        /// Reads and writes setting values by setting key and owner id; here the owner id is a
        /// physical-layer TF_Id.
        /// </summary>
        clsGeneralSetting m_GeneralSettingMng;
        public clsDatabase(string strConnectionString) : base(strConnectionString)
        {
            m_CallCenterPhysicalLayerMng = new clsCallCenterPhysicalLayer(strConnectionString);
            m_GeneralSettingMng = new clsGeneralSetting(strConnectionString);
        }

        /// <summary>
        /// Example: it's becomes it''s, so the value stays inside its quoted SQL literal. Null
        /// becomes an empty string.
        /// </summary>
        private static string SqlText(string strValue)
        {
            return strValue == null ? "" : strValue.Replace("'", "''");
        }

        /// <summary>
        /// Each value is read with a fixed setting key and the row's id. The port name comes from
        /// the physical-layer table, not from the settings. iLastSequence is passed by reference to
        /// every call, but its value is not used afterwards. The method always returns true without
        /// checking the values read.
        /// </summary>
        public bool GetSerialPortSettig(clsCallCenterPhysicalLayer.clsRow rSerialPort, ref int iIsActive, ref string strPortName, ref int iBaudRate, ref int iDataBit,
                                                    ref int iHandShake, ref int iParity, ref int iStopBit, ref int iDtr, ref int iRts)
        {
            int iLastSequence = 0;
            strPortName = m_CallCenterPhysicalLayerMng.GetPortName(rSerialPort.m_strId); 
            iIsActive = m_GeneralSettingMng.GetIntValue("f3ee8ae4-c905-4cce-89b7-a13f806b5d43", rSerialPort.m_strId, ref iLastSequence);
            iBaudRate = m_GeneralSettingMng.GetIntValue("572be68c-e540-4f19-9555-ab310297a0b3", rSerialPort.m_strId, ref iLastSequence);
            iDataBit = m_GeneralSettingMng.GetIntValue("7b84c7cb-c804-45c9-8eb5-87aa2f4c7d72", rSerialPort.m_strId, ref iLastSequence);
            iHandShake = m_GeneralSettingMng.GetIntValue("67589098-c9a5-449d-a22f-c956f387dd2c", rSerialPort.m_strId, ref iLastSequence);            
            iParity = m_GeneralSettingMng.GetIntValue("950939d4-da2b-41c0-9f68-56d6837cca45", rSerialPort.m_strId, ref iLastSequence);
            iStopBit = m_GeneralSettingMng.GetIntValue("77e505f8-b8c3-4306-89be-f0dfff67d649", rSerialPort.m_strId, ref iLastSequence);
            iDtr = m_GeneralSettingMng.GetIntValue("99f02f49-500d-4d2b-9a03-88d272b7e8f4", rSerialPort.m_strId, ref iLastSequence);
            iRts = m_GeneralSettingMng.GetIntValue("464e5f23-b5ae-41f4-aa55-f6df71e8f149C", rSerialPort.m_strId, ref iLastSequence);

            svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog("Get Setting from Database", 1, 3);
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  PortName : " + strPortName, 1, 3);
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  BaudRate : " + iBaudRate.ToString(), 1, 3);
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  DataBit : " + iDataBit.ToString(), 1, 3);
            // Only codes 0 to 3 (0 to 4 for parity) produce a log line. Any other value is
            // returned unchanged and not logged.
            switch (iHandShake)
            {
                case 0:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  HandShake  : None", 1, 3);
                    break;

                case 1:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  HandShake  : RequestToSend", 1, 3);
                    break;

                case 2:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  HandShake  : RequestToSendXOnXOff", 1, 3);
                    break;

                case 3:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  HandShake  : XOnXOff", 1, 3);
                    break;
            }
            switch (iParity)
            {
                case 0:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  Parity  : Even", 1, 3);
                    break;

                case 1:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  Parity  : Mark", 1, 3);
                    break;

                case 2:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  Parity  : None", 1, 3);
                    break;

                case 3:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  Parity  : Odd", 1, 3);
                    break;

                case 4:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  Parity  : Space", 1, 3);
                    break;
            }
            switch (iStopBit)
            {
                case 0:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  StopBits  : None", 1, 3);
                    break;

                case 1:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  StopBits  : 1", 1, 3);
                    break;

                case 2:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  StopBits  : 1.5", 1, 3);
                    break;

                case 3:
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  StopBits  : 2", 1, 3);
                    break;
            }
            return true;
        }

        /// <summary>
        /// The IP address comes from the row's Port column. The active flag, port number and
        /// password come from the settings store. The password is logged only as **** or as empty.
        /// </summary>
        public bool GetTcpIpSetting(clsCallCenterPhysicalLayer.clsRow rTcp, ref int iIsActive, ref string strIp, ref int iPortNumber, ref string strPassword)
        {
            int iLastSequence = 0;
            strIp = rTcp.m_strPort;
            iIsActive = m_GeneralSettingMng.GetIntValue("f878b3b0-d4c4-4ec4-9d56-3c521e2ee6d5", rTcp.m_strId, ref iLastSequence);
            iPortNumber = m_GeneralSettingMng.GetIntValue("8550bf24-628a-424e-b763-570ff662b617", rTcp.m_strId, ref iLastSequence);
            strPassword = m_GeneralSettingMng.GetStrValue_WithoutEncription("164956ae-7302-496b-90b1-093defa2c551", rTcp.m_strId, ref iLastSequence);            

            svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog("Get Setting from Database", 1, 3);
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  IP : " + strIp, 1, 3);
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  Port : " + iPortNumber.ToString(), 1, 3);
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("  Password : " + (string.IsNullOrEmpty(strPassword) ? "" : "****"), 1, 3);

            return true;
        }


        /// <summary>
        /// Returns the folder of the running assembly, with a trailing backslash added when the
        /// folder is not empty.
        /// </summary>
        private string GetTarget()
        {
            Assembly CurAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            string target = Path.GetDirectoryName(CurAssembly.Location);
            if (target.Length > 0)
            {
                if (!target.EndsWith("\\"))
                {
                    target += "\\";
                }
            }
            return target;
        }

        /// <summary>
        /// Example: an assembly in C:\Svc\Bin gives C:\Svc, so the result is C:\Svc\TelsaDB\
        /// followed by strYear and a backslash. The folder is created if it does not exist.
        /// </summary>
        private string GetDatabaseDirectory(string strYear)
        {
            string ServiceFolder = GetTarget();
            if (ServiceFolder.EndsWith("\\"))
                ServiceFolder = ServiceFolder.Substring(0, ServiceFolder.Length - 1);
            string DBDir = ServiceFolder.Substring(0, ServiceFolder.LastIndexOf("\\")) + "\\TelsaDB\\" + strYear + "\\";
            if (!Directory.Exists(DBDir))
            {
                Directory.CreateDirectory(DBDir);
            }
            return DBDir;
        }

        /// <summary>
        /// The id is looked up only among serial-port rows of this computer. If it is not found, a
        /// layer row with an empty port is inserted along with its decoder formats, then one
        /// setting per key. A return of true means no exception was thrown.
        /// </summary>
        public bool CheckAndAddPhysicalLayer(string strId)
        {
            try
            {
                List<clsCallCenterPhysicalLayer.clsRow> li = m_CallCenterPhysicalLayerMng.GetSerialPort();
                clsCallCenterPhysicalLayer.clsRow row = li.FirstOrDefault(d => d.m_strId == strId);
                if (row == null)
                {
                    // All new settings get the same sequence number, one higher than the last one
                    // stored for this key. Example: a last sequence of 4 gives 5 to every row
                    // written below.
                    int iLastSequence = m_GeneralSettingMng.GetLastSequence("572be68c-e540-4f19-9555-ab310297a0b3");
                    m_CallCenterPhysicalLayerMng.Insert(strId,"SerialPort","");

                    // The keys are written in the same order in which GetSerialPortSettig reads
                    // them. So the second key's default of 19200 is what that method later returns
                    // as iBaudRate, and the first key's 0 is returned as iIsActive.
                    m_GeneralSettingMng.NewIntSetting("f3ee8ae4-c905-4cce-89b7-a13f806b5d43", 0, strId, iLastSequence + 1);
                    m_GeneralSettingMng.NewIntSetting("572be68c-e540-4f19-9555-ab310297a0b3", 19200, strId, iLastSequence + 1);
                    m_GeneralSettingMng.NewIntSetting("7b84c7cb-c804-45c9-8eb5-87aa2f4c7d72", 8, strId, iLastSequence + 1);
                    m_GeneralSettingMng.NewIntSetting("67589098-c9a5-449d-a22f-c956f387dd2c", 2, strId, iLastSequence + 1);                    
                    m_GeneralSettingMng.NewIntSetting("950939d4-da2b-41c0-9f68-56d6837cca45", 2, strId, iLastSequence + 1);
                    m_GeneralSettingMng.NewIntSetting("77e505f8-b8c3-4306-89be-f0dfff67d649", 1, strId, iLastSequence + 1);
                    m_GeneralSettingMng.NewIntSetting("99f02f49-500d-4d2b-9a03-88d272b7e8f4", 1, strId, iLastSequence + 1);
                    m_GeneralSettingMng.NewIntSetting("464e5f23-b5ae-41f4-aa55-f6df71e8f149C", 1, strId, iLastSequence + 1);

                }
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Returns the TF_Id of the first row whose Port equals strName. If the query fails, the
        /// error is logged and "" is returned.
        /// </summary>
        public string GetPhysicalLayerId(string strName)
        {
            DataTable dt = new DataTable();
            string strQry = "select TF_Id from CallCenterPhysicalLayer where Port='" + SqlText(strName) + "'";
            string strErr = "";
            if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strQry, ref dt, ref strErr))
            {
                return dt.Rows[0]["TF_Id"].ToString();
            }
            else
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(strErr, 1, 3);
                return "";
            }
        }


        /// <summary>
        /// The query has no filter or ORDER BY, so which row counts as first is up to the database.
        /// With rows present, the result is the query's own success flag.
        /// </summary>
        public bool GetFirstPhysicalLayer(ref string strId, ref string strPortType, ref string strPort)
        {
            string sqlQry = "select * from [dbo].[CallCenterPhysicalLayer]";
            string Err = "";
            DataTable dt = new DataTable();
            bool bOK = MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, sqlQry, ref dt, ref Err);
            try
            {
                if (dt.Rows.Count > 0)
                {
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Get First PhysicalLayer, Row > 0",
                                          1,
                                          3);
                    strId = dt.Rows[0]["TF_Id"].ToString();
                    strPortType = dt.Rows[0]["PortType"].ToString();
                    strPort = dt.Rows[0]["Port"].ToString();

                    return bOK;
                }
                else
                {
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Get First PhysicalLayer, Row = 0",
                                         1,
                                         3);
                    return false;
                }

            }
            catch (Exception ee)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(ee.Message,
                                          1,
                                          3);
            }
            return false;
        }

        /// <summary>
        /// A NULL CallCenterCo becomes "", which the worker treats as unassigned. A failed query
        /// returns an empty list with no log, so the worker's retry loop treats it like an empty
        /// table.
        /// </summary>
        public List<clsDatabase.clsChannel> GetChannels()
        {
            List<clsDatabase.clsChannel> liRet = new List<clsDatabase.clsChannel>();
            string strSql = "select * from [dbo].[OfflineChannel]";
            string strErr = "";
            DataTable dt = new DataTable();
            if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strSql, ref dt, ref strErr))
            {
                liRet = dt.AsEnumerable().Select(rw => new clsChannel
                {
                    m_strTf_Id = rw["TF_Id"].ToString(),
                    m_strCallCenterCo = rw["CallCenterCo"] == System.DBNull.Value ? "" : rw["CallCenterCo"].ToString(),
                    m_iRecordServerId = Convert.ToInt32(rw["RecordServerID"]),
                    m_iCardId = Convert.ToInt32(rw["CardID"]),
                    m_iChannelId = Convert.ToInt32(rw["ChannelID"])
                }).ToList();
            }
            return liRet;
        }

        /// <summary>
        /// Writes only the CallCenterCo column of the row with this channel's TF_Id and returns the
        /// command's success flag.
        /// </summary>
        public bool UpdateChannel(clsChannel ch)
        {
            string strSql = "update [dbo].[OfflineChannel] set CallCenterCo = '" + SqlText(ch.m_strCallCenterCo) + "' where TF_Id='" + SqlText(ch.m_strTf_Id) + "'";
            string strErr = "";
            return MSISQL.clsGeneralTools.ExecuteCommand(m_strConnectionString, strSql, ref strErr);
        }

        /// <summary>
        /// The table name uses the Persian-calendar year (four digits) and month (two digits) of
        /// the given time, for example OfflineCallInfo_ followed by six digits.
        /// </summary>
        private string GetCurrentCallInfoTableName(DateTime dt)
        {
            PersianCalendar pc = new PersianCalendar();
            string strYear = pc.GetYear(dt).ToString("0000");
            string strMonth = pc.GetMonth(dt).ToString("00");
            return "OfflineCallInfo_" + strYear + strMonth;
        }

        /// <summary>
        /// The window is built from the record's date (yyyyMMdd) and time, ±30 minutes. Example:
        /// 093000 gives 09:00:00 to 10:00:00, encoded as yyyyMMddHHmmss numbers.
        /// The ids are set only when exactly one row matches. true means the query ran, not that a
        /// match was found.
        /// </summary>
        public bool SearchInCallInfo(ref int iRecordServer, ref int iCardId, ref int iChannelId, string strCall, bool bIncomming, string strDate, string strTime)
        {
            try
            {
                // Input of any other length returns false without running a query.
                if (strDate.Length == 8 && strTime.Length == 6)
                {
                    int iH = Convert.ToInt32(strTime.Substring(0, 2));
                    int iM = Convert.ToInt32(strTime.Substring(2, 2));
                    int iS = Convert.ToInt32(strTime.Substring(4, 2));
                    DateTime dt = new DateTime(Convert.ToInt32(strDate.Substring(0, 4)), Convert.ToInt32(strDate.Substring(4, 2)), Convert.ToInt32(strDate.Substring(6, 2)), iH, iM, iS);
                    DateTime dtBegin = dt - new TimeSpan(0, 30, 0);
                    DateTime dtEnd = dt + new TimeSpan(0, 30, 0);

                    // Encodes the time as yyyyMMddHHmmss in a 64-bit number. The first constant is
                    // a long, so Year*10^10 cannot overflow. Example: month 3, day 5, 09:00:00
                    // adds 305090000 to Year*10^10.
                    Int64 iBeginDate = dtBegin.Year * 10000000000 + (dtBegin.Month * 100000000) + (dtBegin.Day  * 1000000) + (dtBegin.Hour * 10000) + (dtBegin.Minute * 100) + dtBegin.Second;
                    Int64 iEndDate = dtEnd.Year * 10000000000 + (dtEnd.Month * 100000000) + (dtEnd.Day * 1000000) + (dtEnd.Hour * 10000) + (dtEnd.Minute * 100) + dtEnd.Second;
                    
                    // The bounds are strict, so a row stamped exactly at either edge of the window
                    // is excluded.
                    string strSql = $"select [RecordServerID], [CardID], [ChannelID] from [dbo].[{GetCurrentCallInfoTableName(dt)}] where GregorianStartSaveDateTime < {iEndDate} " +
                                                                                                                                          $"and GregorianStartSaveDateTime > {iBeginDate} and ";
                    
                    string strCallText = SqlText(strCall);
                    // Matching is by substring, so a number can also match longer numbers that
                    // contain it. An empty number makes every pattern '%%', which matches any
                    // non-null value in those columns.
                    if (bIncomming)
                        strSql += " CallType ='Incoming_Call' and  (CallerID like '%" + strCallText +
                                              "%' or PRICallerID like '%" + strCallText +
                                              "%' or OfflineCid like '%" + strCallText + "%')";
                    else
                        strSql += " CallType ='Outgoing_Call' and (PalsNumber like '%" + strCallText +
                                              "%' or CallNumbers like '%" + strCallText  +
                                              "%' or PRINumber like '%" + strCallText +
                                              "%' or OfflineTone like '%" + strCallText + "%')";

                    string strErr = "";
                    DataTable dtResult = new DataTable();
                    if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strSql, ref dtResult, ref strErr))
                    {
                        // With zero or several rows the ids are left untouched, so callers that
                        // start them at 0 see no match.
                        if (dtResult.Rows.Count == 1)
                        {
                            iRecordServer = Convert.ToInt32(dtResult.Rows[0]["RecordServerID"]);
                            iCardId = Convert.ToInt32(dtResult.Rows[0]["CardID"]);
                            iChannelId = Convert.ToInt32(dtResult.Rows[0]["ChannelID"]);
                        }
                            return true;
                    }
                    return false;
                }
            }
            catch { }
            return false;
        }
        /// <summary>
        /// Keeps its own copy of the connection string and runs its queries independently of the
        /// outer class.
        /// </summary>
        public class clsCallCenterPhysicalLayer
        {
            string m_strConnectionString = "";
            public clsCallCenterPhysicalLayer(string strConnectionString)
            {
                m_strConnectionString = strConnectionString;                
            }


            /// <summary>
            /// Uses the machine name as a LIKE pattern without wildcards, so it only matches rows
            /// for this computer. On failure the error is logged and an empty list is returned.
            /// </summary>
            public List<clsRow> GetSerialPort()
            {
                List<clsRow> liSP = new List<clsRow>();
                DataTable dtSP = new DataTable();
                string strSpQry = "select * from CallCenterPhysicalLayer where ComputerName like '" +
                                        SqlText(System.Environment.MachineName) + "' and PortType='SerialPort'";
                string strErr = "";
                if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strSpQry, ref dtSP, ref strErr))
                {
                    liSP = dtSP.Rows.OfType<DataRow>().Select(d => new clsRow(d)).ToList();
                }
                else
                {
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(strErr, 1, 3);
                }

                return liSP;
            }

            /// <summary>
            /// Works like GetSerialPort but selects rows whose PortType is TcpIp.
            /// </summary>
            public List<clsRow> GetTcp()
            {
                List<clsRow> liSP = new List<clsRow>();
                DataTable dtSP = new DataTable();
                string strSpQry = "select * from CallCenterPhysicalLayer where ComputerName like '" +
                                        SqlText(Environment.MachineName) + "' and PortType='TcpIp'";
                string strErr = "";
                if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strSpQry, ref dtSP, ref strErr))
                {
                    liSP = dtSP.Rows.OfType<DataRow>().Select(d => new clsRow(d)).ToList();
                }
                else
                {
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(strErr, 1, 3);
                }

                return liSP;
            }


            /// <summary>
            /// The result is the AND of the row insert and NewDecoder. NewDecoder still runs when
            /// the first insert failed.
            /// </summary>
            public bool Insert(string strId, string strType, string strPort)
            {
                bool bRet = true;
                string strErr = "";
                string strQry = "insert into CallCenterPhysicalLayer (TF_Id, PortType, Port) values ('" +
                                    SqlText(strId) + "', '" + SqlText(strType) + "', '" + SqlText(strPort) + "')";
                bRet &= MSISQL.clsGeneralTools.ExecuteCommand(m_strConnectionString, strQry, ref strErr);
                bRet &= NewDecoder(strId);
                return bRet;
            }

            /// <summary>
            /// Inserts four CallCenterFormat rows, each with a new GUID and linked through
            /// PhysicalLayerId: a row pattern to skip, internal calls (direction 1), incoming calls
            /// (direction 0, the value the Co worker treats as incoming) and outgoing calls
            /// (direction 1). Every insert is attempted. The result is false if any one fails, and
            /// strErr holds only the last error.
            /// </summary>
            private bool NewDecoder(string strPhysicalLayerId)
            {
                bool bRet = true;
                string strErr = "";
                string strLayerId = SqlText(strPhysicalLayerId);
                string strQry = "insert into CallCenterFormat  (TF_Id,   chPatternName,   chPatternKey,   chRowSpliter,   PhysicalLayerId) values  ('" +
                                    MSISQL.clsGeneralTools.CreateGuid() + "',   'No Important Row',   'ALM,---,Date',   ' ',   '" +
                                    strLayerId + "')";
                bRet &= MSISQL.clsGeneralTools.ExecuteCommand(m_strConnectionString, strQry, ref strErr);

                strQry = "insert into CallCenterFormat " +
                            " (TF_Id,   chPatternName,   chPatternKey,   chPatternFormat,             chFilter, chTransfer, chInternal, chIsNotAnswer,chRowSpliter,  iDirection, PhysicalLayerId) values " +
                            " ('" + MSISQL.clsGeneralTools.CreateGuid() + "',   'IsInternal',        'EXT',   ':DATE_ymd:,:TIME_S:,:EXT:,:CALLNUM:',   'EXT',    'TR',      'EXT',     'NA',        ' ',            1,   '" + strLayerId + "')";
                bRet &= MSISQL.clsGeneralTools.ExecuteCommand(m_strConnectionString, strQry, ref strErr);

                strQry = "insert into CallCenterFormat " +
                            " (TF_Id,   chPatternName,      chPatternKey,chPatternFormat,chFilter,chTransfer,chInternal,chIsNotAnswer,chRowSpliter,iDirection,PhysicalLayerId) " +
                            " values " +
                            " ('" + MSISQL.clsGeneralTools.CreateGuid() + "',   'IncamingCall',   '<I>',      ':DATE_ymd:,:TIME_S:,:EXT:,:CO:,:CALLERID:,:RING:,:DURATION:,:NI:',   '<I>,<D>',   'TR',   'EXT',     'NA',   ' ',   0,   '" + strLayerId + "')";
                bRet &= MSISQL.clsGeneralTools.ExecuteCommand(m_strConnectionString, strQry, ref strErr);

                strQry = "insert into CallCenterFormat " +
                            " (TF_Id,   chPatternName,   chPatternFormat,                                                                    chTransfer,   chInternal,   chIsNotAnswer,   chRowSpliter,   iDirection,   PhysicalLayerId) values " +
                            " ('" + MSISQL.clsGeneralTools.CreateGuid() + "',   'OutgoingCall',   ':DATE_ymd:,:TIME_S:,:EXT:,:CO:,:CALLNUM:,:DURATION:,:NI:',   'TR',         'EXT',        'NA',            ' ',             1,              '" + strLayerId + "')";
                bRet &= MSISQL.clsGeneralTools.ExecuteCommand(m_strConnectionString, strQry, ref strErr);


                return bRet;
            }



            /// <summary>
            /// Returns the Port of the row with this TF_Id. If the query fails, the error is logged
            /// and "" is returned.
            /// </summary>
            public string GetPortName(string strId)
            {
                DataTable dt = new DataTable();
                string strQry = "select Port from CallCenterPhysicalLayer where TF_Id='" + SqlText(strId) + "'";
                string strErr = "";
                if (MSISQL.clsGeneralTools.FillDataTable(m_strConnectionString, strQry, ref dt, ref strErr))
                {
                    return dt.Rows[0]["Port"].ToString();
                }
                else
                {
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(strErr, 1, 3);
                    return "";
                }
            }

            /// <summary>
            /// Copies the TF_Id, PortType and Port columns of one CallCenterPhysicalLayer row. The
            /// two constants are the PortType values that GetSerialPort, GetTcp and
            /// CheckAndAddPhysicalLayer write or filter on.
            /// </summary>
            public class clsRow
            {
                public const string m_cType_SerialPort = "SerialPort";
                public const string m_cType_TcpIp = "TcpIp";
                public string m_strId;
                public string m_strType;
                public string m_strPort;
                public clsRow(DataRow r)
                {
                    m_strId = r["TF_Id"].ToString();
                    m_strType = r["PortType"].ToString();
                    m_strPort = r["Port"].ToString();
                }
            }
        }
    }
}
