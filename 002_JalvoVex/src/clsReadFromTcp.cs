/*
 * Receives call records from a network peer through clsTcpClient, and decodes, stores and forwards
 * each non-empty message as the serial reader does, stamped with today's Persian-calendar date.
 * SetSetting stores the address, port and password and starts a file reader of type "TcpIp". Start
 * then builds the client, wires its receive and log events, and sends SMDR. A message containing
 * "password" is answered with the stored password instead of being decoded. A ten-minute timer,
 * restarted by each handled message, tears the connection down and rebuilds it when it elapses.
 */
using System;
using System.Timers;
using System.Threading;
using BRIREVEL;
using TelsaCallCenterDecoderEngine;
using BriraTix;

namespace JalvoVex
{
    class clsReadFromTcp
    {
        /// <summary>
        /// Replaced by SetSetting and by each timer elapse; Stop closes the current one.
        /// </summary>
        private clsReadFromFile m_ReadFromFile;        
        private string m_strPhysicalLayerId;
        private string m_strIP = "";
        private int m_iPort;
        private string m_strPassword = "";
        private System.Timers.Timer m_timerLastReceived = new System.Timers.Timer();  // in every 10 min, it will be check last time that received a message
        private clsMain m_CallCenterDecoderEngine;
        /// <summary>
        /// Null until Start and again after Stop, so IsOpen and the timer handler depend on Start
        /// having run.
        /// </summary>
        private clsTcpClient m_TcpClient;

        /// <summary>
        /// Valid only while m_TcpClient is set, that is, between Start and Stop.
        /// </summary>
        public bool IsOpen()
        {
            return m_TcpClient.IsConnected;
        }
        public clsReadFromTcp()
        {
            m_CallCenterDecoderEngine = new clsMain(svrTelsaCallCenterPhsicalLayer.m_Log, svrTelsaCallCenterPhsicalLayer.m_strConnectionString);

            // The timer is not started here. It first runs after the first handled message, so a
            // peer that never sends data is never restarted by it.
            m_timerLastReceived.Interval = 600000;  // in every 10 min
            m_timerLastReceived.Elapsed += M_timerLastReceived_Elapsed;
        }

        /// <summary>
        /// Every elapse rebuilds the connection, even when it still reports connected. Stop also
        /// closes the file reader, so that reader is created again here.
        /// </summary>
        private void M_timerLastReceived_Elapsed(object sender, ElapsedEventArgs e)
        {
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("No recevied more than 10 minutes --> restart tcp", (int)clsLog.level.normal, (int)clsLog.type.file);
            if (m_TcpClient.IsConnected)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog(m_strIP + " : is connected", (int)clsLog.level.normal, (int)clsLog.type.file);
            }
            else
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog(m_strIP + " : is disconnected, try to reconnect", (int)clsLog.level.normal, (int)clsLog.type.file);
            }
            // Stop(false) leaves the timer running. With AutoReset at its default of true, it
            // elapses again ten minutes later unless a message restarts it, so a silent peer is
            // rebuilt every ten minutes.
            Stop(false);
            m_TcpClient = null;            
            Start();
            m_ReadFromFile = new clsReadFromFile("TcpIp", m_strPhysicalLayerId, m_strIP);
        }

        /// <summary>
        /// Must run before Start, which connects with these values. Each call starts another file
        /// reader, named TcpIp_&lt;IP&gt;.
        /// </summary>
        public void SetSetting(string strPhysicalLayerId, string strIp, int iPort, string strPassword)
        {
            try
            {
                m_strPhysicalLayerId = strPhysicalLayerId;
                m_strIP = strIp;
                m_iPort = iPort;
                m_strPassword = strPassword;
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("IP : " + strIp + ", Port : " + iPort.ToString(), (int)clsLog.level.normal, (int)clsLog.type.file);
                m_ReadFromFile = new clsReadFromFile ("TcpIp", strPhysicalLayerId, strIp);
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
            }
        }

        public string GetIpAsSetting()
        {
            return m_strIP;
        }
        public string GetPortNumAsSetting()
        {            
            return m_iPort.ToString(); 
        }
        public string GetPasswordAsSetting()
        {
            return m_strPassword;
        }

        /// <summary>
        /// Builds a new client on every call. The SMDR request ends in CR LF, while the password
        /// reply in m_TcpClient_Rec is sent exactly as stored. A failure is logged and not
        /// rethrown.
        /// </summary>
        public void Start()
        {
            try
            {                
                m_TcpClient = new clsTcpClient(m_strIP, m_iPort, false, false);            
                m_TcpClient.m_eventReceived += new clsTcpClient.RecHandler(m_TcpClient_Rec);
                m_TcpClient.m_eventLog += M_TcpClient_m_eventLog;
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Start Tcp...", (int)clsLog.level.normal, (int)clsLog.type.file);

                m_TcpClient.SendMsg("SMDR\r\n");
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Tcp on port " + m_iPort.ToString() + " > Send: SMDR", (int)clsLog.level.normal, (int)clsLog.type.file);
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
            }
        }

        private void M_TcpClient_m_eventLog(string strMsg)
        {
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog(strMsg, (int)clsLog.level.normal, (int)clsLog.type.file);
        }

        /// <summary>
        /// Only Stop(true), used at program exit, stops the timer; the timer's own restart path
        /// calls Stop(false). In both cases the file reader is told to close.
        /// </summary>
        public void Stop(bool bExitProgram)
        {
            try
            {
                if (bExitProgram)
                {
                    m_timerLastReceived.Stop();
                }
                if (m_ReadFromFile != null)
                {
                    m_ReadFromFile.Close();
                }
                if (m_TcpClient != null)
                {
                    m_TcpClient.Disconnect();
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Stop Tcp...", (int)clsLog.level.normal, (int)clsLog.type.file);
                }                
                m_TcpClient = null;                
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
            }
        }
        
        /// <summary>
        /// Uses the same Persian-calendar year*10000+month*100+day encoding as the serial reader,
        /// from local time.
        /// </summary>
        private int GetTodayDate()
        {
            DateTime today = DateTime.Now;
            System.Globalization.PersianCalendar persianCalendar = new System.Globalization.PersianCalendar();
            return persianCalendar.GetYear(today) * 10000 + persianCalendar.GetMonth(today) * 100 + persianCalendar.GetDayOfMonth(today);
        }

        /// <summary>
        /// Runs for every message the client reports. The "password" match ignores case, so
        /// "Password:" triggers the reply. Otherwise every CR and LF is removed, not just those at
        /// the ends: "A\r\nB\r\n" becomes "AB" and is handled as one record.
        /// </summary>
        private void m_TcpClient_Rec(string strMsg)
        {
            try
            {                
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Tcp on port " + m_iPort.ToString() + " > Rec: " + strMsg, (int)clsLog.level.normal, (int)clsLog.type.file);
                if (strMsg.ToLower().Contains("password"))
                {
                    m_TcpClient.SendMsg(m_strPassword);
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Tcp on port " + m_iPort.ToString() + " > Send: ****", (int)clsLog.level.normal, (int)clsLog.type.file);
                }                
                else
                {
                    string strMsg1 = strMsg.Replace("\r", "").Replace("\n", "");
                    // A message made only of line breaks is ignored and does not restart the
                    // timer.
                    if (strMsg1.Length > 0)
                    {
                        strMsg1 = strMsg1.Trim();
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog("Read data from Tcp : " + m_strIP + " : " + strMsg1, (int)clsLog.level.normal, (int)clsLog.type.file);

                        // Apostrophes become colons for decoding and storage, while both TCP
                        // outputs get the text unchanged.
                        clsDecodedMessage objDecodedMessage = m_CallCenterDecoderEngine.Decode(strMsg1.Replace("'", ":"), m_strPhysicalLayerId);
                        svrTelsaCallCenterPhsicalLayer.m_Database.InsertDecodedMsg(GetTodayDate(), m_strPhysicalLayerId, strMsg1.Replace("'", ":"), objDecodedMessage.m_iStatus, objDecodedMessage.m_iStartDate, objDecodedMessage.m_iStartTime,
                            objDecodedMessage.m_strExt, objDecodedMessage.m_strCo, objDecodedMessage.m_iDirection, objDecodedMessage.m_strCallNumber, objDecodedMessage.m_strCallerID, objDecodedMessage.m_iRing,
                            objDecodedMessage.m_iDuration, objDecodedMessage.m_bIsInternal, objDecodedMessage.m_bIsTransfer, objDecodedMessage.m_bIsNotAnswer);                        
                        svrTelsaCallCenterPhsicalLayer.SendDecodedMessage(m_strPhysicalLayerId, m_strIP, objDecodedMessage);
                        svrTelsaCallCenterPhsicalLayer.m_TcpRawMessageReporter.SendMsgToAllAuthenticationClient(m_strPhysicalLayerId + "||" + strMsg1);
                        svrTelsaCallCenterPhsicalLayer.m_WriteToTcp.SendData(strMsg1);
                        
                        // start timer to know, there is any problem in receiving data or not in order to restart tcp
                        m_timerLastReceived.Stop();
                        // Stopping and then starting resets the countdown to a full ten minutes.
                        m_timerLastReceived.Start();
                    }
                }
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
                // The one second pause blocks the thread that raised the receive event.
                System.Threading.Thread.Sleep(1000);
            }
        }
    }
}
