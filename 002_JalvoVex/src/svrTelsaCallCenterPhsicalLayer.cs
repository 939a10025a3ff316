/*
 * Runs as a Windows service that manages one reader per configured serial-port or TCP source and
 * handles the decoded messages those sources produce. OnStart hands the start-up work to a
 * background thread: it waits for a connection string, then builds the database access, the
 * reporters and the reader lists, and applies their setting. Readers sit in static lists that line
 * up by index with the database rows read at start-up, so UpdateSetting can compare each reader
 * with its row and restart only readers whose values changed. Every decoded message is passed to
 * the co-process; when a general setting enables it, messages are also tracked per extension and
 * broadcast as pipe-separated text. Authenticated clients reaching the log's TCP event can query
 * status, ports and the connection string, or trigger a setting reload.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO.Ports;
using System.Linq;
using System.ServiceProcess;
using System.Threading;

using BRIREVEL;
using BriraTix;
using TelsaCallCenterDecoderEngine;
using ZendeZa;
using TelsaPhoneBookFinder;
using MSITelsaCoDBMng;
using MSIEncryption;
using TFLicenceGeneralTools;
namespace JalvoVex
{
    public class svrTelsaCallCenterPhsicalLayer : ServiceBase
    {
        /// <summary>
        /// Created only when GetMustDecodedMsgSent returns true, and only ProcessMsgAndSend uses
        /// it, which runs only when that same flag is set.
        /// </summary>
        public   static BRIREVEL.clsTcpServer m_TcpDecodedMessageReporter;
        public   static BRIREVEL.clsTcpServer m_TcpRawMessageReporter;
        /// <summary>
        /// Built in OnStart and closed last in OnStop, so every step before it can still log; the
        /// null-conditional calls tolerate it being absent.
        /// </summary>
        public   static BriraTix.clsLog m_Log = null;
        public static clsDatabase m_Database;
        public static clsWriteToTcp m_WriteToTcp;
        /// <summary>
        /// Keeps the StartTask loop running until a connection string is found; OnStop also clears
        /// it.
        /// </summary>
        bool m_bcontinue = true;
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Stays empty until StartTask fills it, and every database, license, setting and
        /// phone-book call below reads it.
        /// </summary>
        public static string m_strConnectionString = "";
        /// <summary>
        /// Pairs a decoded message with the id and name of the physical layer it came from; this is
        /// the unit stored in m_listDecodedMsgs and formatted by MakeDecodedMsgString.
        /// </summary>
        public class  clsDecodedMsgInfo
        {
            public clsDecodedMsgInfo()
            {

            }
            /// <summary>
            /// Replaces the field initializer's default message with the one passed in, so the
            /// wrapper holds a reference to the caller's object.
            /// </summary>
            public clsDecodedMsgInfo(string strPhysicalLayerId , string strPhysicalLayerName ,  clsDecodedMessage dmsg)
            {
                m_strPhysicalLayerId          = strPhysicalLayerId;
                m_strPhysicalLayerName        = strPhysicalLayerName;
                m_dmsg                        = dmsg;
            }
            public string m_strPhysicalLayerId;
            public string m_strPhysicalLayerName;
            public clsDecodedMessage m_dmsg = new clsDecodedMessage();
        }
        /// <summary>
        /// Holds messages that opened or answered a call, keyed in practice by their Ext field;
        /// internal-call messages rewrite entries here, and a message with none of the RC, AN, D0
        /// or internal flags removes the entries for its extension.
        /// </summary>
        static List<clsDecodedMsgInfo>              m_listDecodedMsgs = new List<clsDecodedMsgInfo>();
        static bool                                 m_bMustDecodedMsgSent = false;
        static TelsaPhoneBookFinder.clsMain         m_PhoneBookFinder = new TelsaPhoneBookFinder.clsMain();
        /// <summary>
        /// Filled in StartTask with one reader per row of m_arrCallCenterSerialPort, so index i in
        /// both lists refers to the same port.
        /// </summary>
        static List<clsReadFromSerialPort>          m_arrSerialPort = new List<clsReadFromSerialPort>();
        static clsCallCenterCoProcess               m_CallCenterCoProcess;
        /// <summary>
        /// Filled with one reader per row of m_arrCallCenterTcp, but only when the TCP license
        /// check passes; otherwise it stays empty and every TCP loop does nothing.
        /// </summary>
        static List<clsReadFromTcp>                 m_arrTcp = new List<clsReadFromTcp>();
        static List<clsDatabase.clsCallCenterPhysicalLayer.clsRow> m_arrCallCenterSerialPort = new List<clsDatabase.clsCallCenterPhysicalLayer.clsRow>();
        static List<clsDatabase.clsCallCenterPhysicalLayer.clsRow> m_arrCallCenterTcp = new List<clsDatabase.clsCallCenterPhysicalLayer.clsRow>();
        private static LanriLio.CProjectPresentation m_ProjectPresentation = new LanriLio.CProjectPresentation();
        #region Constructor
        public svrTelsaCallCenterPhsicalLayer()
        {
            InitializeComponent();
        }
        #endregion

        #region Start and Stop of Service

        /// <summary>
        /// Any exception here is swallowed, so a failure while creating the log leaves the service
        /// running with no start-up thread.
        /// </summary>
        protected override void OnStart(string[] args)
        {
            try
            {
                m_Log = new clsLog("JalvoVex" , true,  2023);
                // Routes text received by the log's TCP server to the command handler
                // m_TcpServer_Rec.
                m_Log.m_eventTcpReceived += new clsLog.TcpReceivedHandler(m_TcpServer_Rec);
                m_Log?.AddReportLog("JalvoVex OnStart func" , 1 , 3);
                // Start-up runs on its own thread so OnStart returns at once; StartTask may wait
                // an unbounded time for a connection string.
                Thread task1 = new Thread(StartTask);
                task1.Start();
            }
            catch  
            {

            }
        }
        string GetConnectionString()
        {
            clsXmlSearch xmlSearch = new clsXmlSearch();
            var connectionString = xmlSearch.GetLastConnectionString();
            return connectionString;
        }
        /// <summary>
        /// The steps depend on order: the connection string must exist before the setting flag,
        /// database, license checks and co-process are created, and the reader lists must be filled
        /// before UpdateSetting opens them.
        /// </summary>
        void StartTask()
        {
            try
            {
                

                // Retries GetConnectionString with no pause while it returns empty; once a value
                // is present the loop ends after a 2000 ms sleep.
                while (m_bcontinue == true)
                {
                    if (m_strConnectionString.Length == 0)
                    {
                        m_Log?.AddReportLog("No Connection String", 1, 3);
                        m_strConnectionString = GetConnectionString();
                        m_Log?.AddReportLog("Connection String: " + (string.IsNullOrEmpty(m_strConnectionString) ? "empty" : "received"), 1, 3);
                        continue;
                    }
                    m_bcontinue = false;
                    Thread.Sleep(2000);
                }

                m_ProjectPresentation.ProjectStatus(m_Log, LanriLio.CProjectPresentation.eProjects.JalvoVex, LanriLio.CProjectPresentation.eProjectStatus.Active);
               
                // Raw-message server, built with the arguments shown; it exists whatever the
                // decoded-message flag says.
                m_TcpRawMessageReporter = new clsTcpServer(3023 , "TelsaCallCenterReporterRawMsg"  , "telsa");

                m_bMustDecodedMsgSent = GetMustDecodedMsgSent();
                if (m_bMustDecodedMsgSent)
                {
                    m_Log?.AddReportLog("Popupwindow is activated on Callcenter.", 1, 3);
                    m_TcpDecodedMessageReporter = new clsTcpServer(4023, "TelsaCallCenterReporterDecodedMsg", "telsa");
                }

                m_Database = new clsDatabase(m_strConnectionString);
                // The writer receives the result of the TCP license check as its argument; the
                // same check is repeated below to decide whether TCP readers are created.
                m_WriteToTcp = new clsWriteToTcp(TFLicenceGeneralTools.clsCheck.CheckCallCenterByTcp(m_strConnectionString, false) );
                {
                    string strPhysicalLayerId = "";
                    string strPhysicalLayerName = "";
                    string strExtNumber = "";
                    // Only the extension number from this call is used, and only for the log line.
                    m_Database.GetFirstPhysicalLayer(ref strPhysicalLayerId, ref strPhysicalLayerName, ref strExtNumber);
                    m_Log?.AddReportLog("First PhysicalLayer : " + strExtNumber, 1, 3);
                    m_arrCallCenterSerialPort = m_Database.m_CallCenterPhysicalLayerMng.GetSerialPort();
                    m_Log?.AddReportLog("CallCenter Serial Port No : " + m_arrCallCenterSerialPort.Count.ToString(), 1, 3);

                    m_arrCallCenterTcp = m_Database.m_CallCenterPhysicalLayerMng.GetTcp();
                    m_Log?.AddReportLog("CallCenter Tcp No : " + m_arrCallCenterTcp.Count.ToString(), 1, 3);
                    // The readers start with no setting of their own; UpdateSetting below gives
                    // each its row's values and opens it when they differ.
                    for (int i = 0; i < m_arrCallCenterSerialPort.Count; i++)
                    {
                        m_arrSerialPort.Add(new clsReadFromSerialPort());
                    }
                    if (TFLicenceGeneralTools.clsCheck.CheckCallCenterByTcp(m_strConnectionString,false))
                    {
                        m_Log?.AddReportLog("TCP license Ok", 1, 3);
                        for (int i = 0; i < m_arrCallCenterTcp.Count; i++)
                        {
                            m_Log?.AddReportLog(i + "- TCP CallCenter in setting ", 1, 3);
                            m_arrTcp.Add(new clsReadFromTcp());
                        }
                    }
                    else
                    {
                        m_Log?.AddReportLog("No license for TCP CallCenter", 1, 3);
                    }
                    // On this first call each comparison is made against whatever a freshly built
                    // reader reports, so any difference causes the first open or start.
                    UpdateSetting();
                    // The co-process is created last, so messages passed to SendDecodedMessage
                    // before this point have no co-process to go to.
                    m_CallCenterCoProcess = new clsCallCenterCoProcess(m_strConnectionString);

                }
            }
            catch (Exception e)
            {
                // A failure at any step stops the rest of start-up; readers already created stay
                // in their lists.
                m_Log?.AddExceptionLog(e.Message, 1, 3);
            }
        }
     
        /// <summary>
        /// Shuts down in a fixed order: TCP readers, serial ports, co-process, TCP writer, both
        /// reporters, then the log.
        /// </summary>
        protected override void OnStop()
        {
            try
            {
                m_Log?.AddReportLog("JalvoVex OnStop func", 1, 3);
                m_ProjectPresentation.ProjectStatus(m_Log, LanriLio.CProjectPresentation.eProjects.JalvoVex, LanriLio.CProjectPresentation.eProjectStatus.NotActive);
                m_bcontinue = false;
                foreach (clsReadFromTcp tcp in m_arrTcp)
                {
                    // Each reader is stopped in its own try, so one failing reader does not keep
                    // the others open.
                    try
                    {
                        tcp.Stop(true);
                    }
                    catch { }
            }
                foreach (clsReadFromSerialPort port in m_arrSerialPort)
                {
                    try
                    {
                        port.ClosePort();
                    }
                  catch { }
                   
                }
                m_CallCenterCoProcess?.Close();
                m_WriteToTcp?.Close();
                m_TcpRawMessageReporter?.Dispose();
                m_TcpDecodedMessageReporter?.Dispose();
                m_Log?.Close();
            }
            catch
            {
            }
    }
    
        /// <summary>
        /// Replies only to clients in the Authenticated state; text from any other client gets no
        /// answer at all.
        /// </summary>
        private static void m_TcpServer_Rec(clsAcceptableClient c, string strMsg)
        {

            if (c.m_State == clsAcceptableClient.eClientState.Authenticated)
            {
                // "?" and "cs?" are matched exactly, while the remaining commands are lower-cased
                // first, so "GetStatus?" and "getstatus?" both match.
                if (strMsg == "?")
                {
                    c.SendMsg("cs?              : Get ConnectionString");
                    c.SendMsg("GetSetting?      : Get Setting");
                    c.SendMsg("UpdateSetting!   : Update Setting from SQL");
                    c.SendMsg("GetPorts?        : Get the serial ports in server machine");
                    c.SendMsg("GetStatus?       : Get Status of all Client");
                }
                else if (strMsg == "cs?")
                {
                    // The connection string is encrypted with clsStringCipher before being sent
                    // and goes out prefixed with "cs : ".
                    c.SendMsg("cs : " + clsStringCipher.Encrypt(m_strConnectionString, "ENCRYPTION_KEY_PLACEHOLDER"));
                }
                else if (strMsg.ToLower() == "getsetting?")
                {
                    // Writes the current reader setting to the service log; nothing is sent back
                    // to the client.
                    GetSetting();
                }
                else if (strMsg.ToLower() == "updatesetting!")
                {
                    UpdateSetting();
                }
                else if (strMsg.ToLower() == "getports?")
                {
                    GetSerialPortNames(c);
                }
                else if (strMsg.ToLower() == "getstatus?")
                {
                    // Reports one line per reader, serial ports first and then TCP readers, each
                    // marked connected or disconnected by its IsOpen result.
                    foreach (clsReadFromSerialPort port in m_arrSerialPort)
                    {
                        if (port.IsOpen())
                        {
                            c.SendMsg("Serial Port : " + port.GetPortNameAsSetting() + " > Connected");
                        }
                        else
                        {
                            c.SendMsg("Serial Port : " + port.GetPortNameAsSetting() + " > Disconncted");
                        }
                    }
                    foreach (clsReadFromTcp tcp in m_arrTcp)
                    {
                        if (tcp.IsOpen())
                        {
                            c.SendMsg("Tcp : " + tcp.GetIpAsSetting() + " > Connected");
                        }
                        else
                        {
                            c.SendMsg("Tcp : " + tcp.GetIpAsSetting() + " > Disconncted");
                        }
                    }
                }
                else
                {
                    c.SendMsg("Invalid Command");
                }
            }
        }
        /// <summary>
        /// For each row, reads the port's enable flag and eight parameters from the database and
        /// compares them one by one with the reader; if any differ, the port is closed if open,
        /// given the new setting, and reopened.
        /// </summary>
        private static void UpdateSerialPortSetting()
        {
            try
            {
                m_Log?.AddReportLog("update serial port setting", 1, 3);
                bool bAllParamIsSame = true;
                for (int i = 0; i < m_arrSerialPort.Count; i++)
                {
                    // Reset for every port, so a change on one port never forces a restart of the
                    // next.
                    bAllParamIsSame = true;
                    string strCom = "";
                    int iSerialPortEnable = 0;
                    int iBaudRate = 0;
                    int iDataBit = 0;
                    int iHandShake = 0;
                    int iParity = 0;
                    int iStopBit = 0;
                    int iDtr = 0;
                    int iRts = 0;
                    // Row i of m_arrCallCenterSerialPort describes reader i; both lists come from
                    // the same count in StartTask.
                    m_Database.GetSerialPortSettig(m_arrCallCenterSerialPort[i], ref iSerialPortEnable, ref strCom, ref iBaudRate, ref iDataBit, ref iHandShake, ref iParity, ref iStopBit, ref iDtr, ref iRts);
                    // A disabled row is only logged; a reader that is already open is left open.
                    if (iSerialPortEnable == 1)
                    {
                        if (m_arrSerialPort[i].GetPortNameAsSetting() != strCom)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change PortName from " + m_arrSerialPort[i].GetPortNameAsSetting().ToString() + " to " + strCom.ToString(), 1, 3);
                        }
                        if (m_arrSerialPort[i].GetBaudRateAsSetting() != iBaudRate)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change BoudRate from " + m_arrSerialPort[i].GetBaudRateAsSetting().ToString() + " to " + iBaudRate.ToString(), 1, 3);
                        }
                        if (m_arrSerialPort[i].GetDataBitAsSetting() != iDataBit)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change DataBit from " + m_arrSerialPort[i].GetDataBitAsSetting().ToString() + " to " + iDataBit.ToString(), 1, 3);
                        }
                        if (m_arrSerialPort[i].GetHandShakeAsSetting() != iHandShake)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change HandShake from " + m_arrSerialPort[i].GetHandShakeAsSetting().ToString() + " to " + iHandShake.ToString(), 1, 3);
                        }
                        if (m_arrSerialPort[i].GetParityAsSetting() != iParity)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change Parity from " + m_arrSerialPort[i].GetParityAsSetting().ToString() + " to " + iParity.ToString(), 1, 3);
                        }
                        if (m_arrSerialPort[i].GetStopBitAsSetting() != iStopBit)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change StopBit from " + m_arrSerialPort[i].GetStopBitAsSetting().ToString() + " to " + iStopBit.ToString(), 1, 3);
                        }
                        if (m_arrSerialPort[i].GetDtrAsSetting() != iDtr)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change Dtr from " + m_arrSerialPort[i].GetDtrAsSetting().ToString() + " to " + iDtr.ToString(), 1, 3);
                        }
                        if (m_arrSerialPort[i].GetRtsAsSetting() != iRts)
                        {
                            bAllParamIsSame = false;
                            m_Log?.AddReportLog("Change Rts from " + m_arrSerialPort[i].GetRtsAsSetting().ToString() + " to " + iRts.ToString(), 1, 3);
                        }

                        if (bAllParamIsSame == false)
                        {
                            if (m_arrSerialPort[i].IsOpen())
                            {
                                m_arrSerialPort[i].ClosePort();
                                m_Log?.AddReportLog("Close serial port", 1, 3);
                            }

                            // The row id is passed along with the values so the reader carries the
                            // id of its database row.
                            m_arrSerialPort[i].SetSetting(m_arrCallCenterSerialPort[i].m_strId, strCom, iBaudRate, iDataBit, iHandShake, iParity, iStopBit, iDtr, iRts);
                            m_Log?.AddReportLog("Set setting of serial port", 1, 3);
                            // Waits 800 ms after applying the setting, before the port is opened
                            // again.
                            Thread.Sleep(800);
                            m_arrSerialPort[i].OpenPort();
                            m_Log?.AddReportLog("Open serial port", 1, 3);
                        }
                        else
                        {
                            m_Log?.AddReportLog("Setting not changed", 1, 3);
                        }
                    }
                    else
                    {
                        m_Log?.AddReportLog(strCom + " Is not Active", 1, 3);
                    }
                }
            }
            catch (Exception e)
            {
                m_Log?.AddExceptionLog(e.Message, 1, 3);
            }
        }
        /// <summary>
        /// Works like UpdateSerialPortSetting for the TCP readers, comparing address, port and
        /// password and restarting a reader only when one of them differs.
        /// </summary>
        private static void UpdateTcpSetting()
        {
            try
            {
                m_Log?.AddReportLog("update tcp setting", 1, 3);
                bool bIsSame = true;
                for (int i = 0; i < m_arrTcp.Count; i++)
                {
                    bIsSame = true;
                    string sIp = "";
                    int iTcpIpEnable = 0;
                    int iPort = 0;
                    string sPassword = "";
                    // Row i of m_arrCallCenterTcp describes reader i; when the license check
                    // failed, m_arrTcp is empty and this line is never reached.
                    m_Database.GetTcpIpSetting(m_arrCallCenterTcp[i], ref iTcpIpEnable, ref sIp, ref iPort, ref sPassword);
                    if (iTcpIpEnable == 1)
                    {
                        if (m_arrTcp[i].GetIpAsSetting() != sIp)
                        {
                            bIsSame = false;
                            m_Log?.AddReportLog("Change Ip from " + m_arrTcp[i].GetIpAsSetting().ToString() + " to " + sIp.ToString(), 1, 3);
                        }
                        // The port is compared as text, so a stored port of 5000 must be reported
                        // by the reader as "5000" to count as unchanged.
                        if (m_arrTcp[i].GetPortNumAsSetting() != iPort.ToString())
                        {
                            bIsSame = false;
                            m_Log?.AddReportLog("Change PortNum from " + m_arrTcp[i].GetPortNumAsSetting().ToString() + " to " + iPort.ToString(), 1, 3);
                        }
                        if (m_arrTcp[i].GetPasswordAsSetting() != sPassword)
                        {
                            bIsSame = false;
                            // Only the fact of the change is logged; the password itself is not
                            // written out.
                            m_Log?.AddReportLog("Change Password", 1, 3);
                        }
                        if (bIsSame == false)
                        {
                            {
                                // Stop(false) is used here, while OnStop uses Stop(true).
                                m_arrTcp[i].Stop(false);
                                m_Log?.AddReportLog("Start Tcp", 1, 3);
                            }
                            m_arrTcp[i].SetSetting(m_arrCallCenterTcp[i].m_strId, sIp, iPort, sPassword);
                            m_Log?.AddReportLog("Set setting of Tcp", 1, 3);
                            Thread.Sleep(500);
                            m_arrTcp[i].Start();
                            m_Log?.AddReportLog("Start Tcp", 1, 3);
                        }
                        else
                        {
                            m_Log?.AddReportLog("Setting not changed", 1, 3);
                        }
                    }
                    else
                    {
                        m_Log?.AddReportLog(sIp + " Is not Active", 1, 3);
                    }
                }
            }
            catch (Exception e)
            {
                m_Log?.AddExceptionLog(e.Message, 1, 3);
            }
        }
        /// <summary>
        /// Serial ports are processed first, so an exception inside UpdateSerialPortSetting is
        /// caught there and does not prevent the TCP update.
        /// </summary>
        private static void UpdateSetting()
        {
            try
            {
                UpdateSerialPortSetting();
                UpdateTcpSetting();
            }
            catch (Exception e)
            {
                m_Log?.AddExceptionLog(e.Message, 1, 3);
            }       
        }
        /// <summary>
        /// Joins the machine's port names with "|", for example COM1 and COM3 give
        /// "PORTS:COM1|COM3"; with no ports the reply is just "PORTS:".
        /// </summary>
        private static void GetSerialPortNames(clsAcceptableClient c)
        {
            string[] ports = SerialPort.GetPortNames();
            string strList = "";
            for (int i = 0 ; i < ports.Length ; i++)
            {
                strList =  strList + (strList.Length == 0 ? "" : "|") + ports[i];
            }
            c.SendMsg("PORTS:" + strList);  
        }
        /// <summary>
        /// Logs each serial reader's eight parameters in the same order UpdateSerialPortSetting
        /// compares them.
        /// </summary>
        static void GetSerialPortSetting()
        {
            for (int i = 0; i < m_arrSerialPort.Count; i++)
            {
                m_Log?.AddReportLog("PortName  > " + m_arrSerialPort[i].GetPortNameAsSetting(), 1, 3);
                m_Log?.AddReportLog("BaudRate  > " + m_arrSerialPort[i].GetBaudRateAsSetting().ToString(), 1, 3);
                m_Log?.AddReportLog("DataBit   > " + m_arrSerialPort[i].GetDataBitAsSetting().ToString(), 1, 3);
                m_Log?.AddReportLog("HandShake > " + m_arrSerialPort[i].GetHandShakeAsSetting().ToString(), 1, 3);
                m_Log?.AddReportLog("Parity    > " + m_arrSerialPort[i].GetParityAsSetting().ToString(), 1, 3);
                m_Log?.AddReportLog("StopBit   > " + m_arrSerialPort[i].GetStopBitAsSetting().ToString(), 1, 3);
                m_Log?.AddReportLog("DTR       > " + m_arrSerialPort[i].GetDtrAsSetting().ToString(), 1, 3);
                m_Log?.AddReportLog("RTS       > " + m_arrSerialPort[i].GetRtsAsSetting().ToString(), 1, 3);
            }
        }
        /// <summary>
        /// Logs address and port only; the password is left out.
        /// </summary>
        static void GetTcpSetting()
        {
            for (int i = 0; i < m_arrTcp.Count; i++)
            {
                m_Log?.AddReportLog("IP        > " + m_arrTcp[i].GetIpAsSetting(), 1, 3);
                m_Log?.AddReportLog("Port No.  > " + m_arrTcp[i].GetPortNumAsSetting(), 1, 3);
            }
        }

        static void GetSetting()
        {
            try
            {
                GetSerialPortSetting();
                GetTcpSetting();
            }
            catch (Exception e)
            {
                m_Log?.AddExceptionLog(e.Message, 1, 3);
            }
        }

        /// <summary>
        /// Reads the integer setting under the given key, passing 1 as the second argument; only
        /// the value 2 enables decoded-message broadcasting, and any other value or any exception
        /// gives false.
        /// </summary>
        static bool GetMustDecodedMsgSent()
        {
            try
            {
                MSITelsaCoDBMng.clsGeneralSetting MSISetting = new MSITelsaCoDBMng.clsGeneralSetting(m_strConnectionString);
                int I = MSISetting.GetIntValue("b075e31c-51b2-4278-b71f-0718e062d116",1);
                if (I == 2)
                    return true;
              }
            catch
            {

            }
            return false;
        }
        /// <summary>
        /// Every message goes to the co-process first; the tracking and broadcasting in
        /// ProcessMsgAndSend follow only when the flag is set, and any exception is logged with an
        /// "ex : " prefix.
        /// </summary>
        public static void SendDecodedMessage(string strPhysicalLayerId , string strPhysicalLayerName , clsDecodedMessage dmsg)
        {
            try
            {


                m_CallCenterCoProcess.AddToList(new clsDecodedMsgInfo(strPhysicalLayerId, strPhysicalLayerName, dmsg));

                if (m_bMustDecodedMsgSent==false)
                    return;

                ProcessMsgAndSend(new clsDecodedMsgInfo(strPhysicalLayerId, strPhysicalLayerName, dmsg));
            }
            catch (Exception e)
            {
                m_Log?.AddExceptionLog("ex : " + e.Message, 1, 3);
            }
        }
        /// <summary>
        /// The description returned by the finder is discarded; only the id, match percent, name
        /// and phone type reach the caller.
        /// </summary>
        static void FindPhoneBookInfo(string strNumber , ref int iPhoneBookId , ref int iPercent , ref string strPhoneBookName , ref enumPhoneType ePhoneType)
        {
            string strDescription = "";
            m_PhoneBookFinder.Find(m_strConnectionString, strNumber , ref strDescription , ref iPhoneBookId , ref strPhoneBookName , ref iPercent , ref ePhoneType);
        }

        /// <summary>
        /// The flag checks are independent, so a message with both RC and AN set is stored and
        /// broadcast twice; exceptions are swallowed here with no log line.
        /// </summary>
        static void ProcessMsgAndSend(clsDecodedMsgInfo msgInfo)
        {
            try
            {
                string strMsg = MakeDecodedMsgString(msgInfo);
                m_Log?.AddReportLog("-----------------", 1, 3);
                // The pipe separators become line breaks so each field goes on its own log line.
                m_Log?.AddReportLog(strMsg.Replace("|" , System.Environment.NewLine), 1, 3);

                if (msgInfo.m_dmsg.m_bIsRC)
                {
                    m_Log?.AddReportLog("RC -> Start a call on " + msgInfo.m_dmsg.m_strExt, 1, 3);
                    // Opened calls are kept so a later internal or closing message on the same
                    // extension can find them.
                    m_listDecodedMsgs.Add(msgInfo);
                    m_TcpDecodedMessageReporter.SendMsgToAllAuthenticationClient(strMsg);
                }
                if (msgInfo.m_dmsg.m_bIsAnswer || msgInfo.m_dmsg.m_bD0)
                {
                    m_Log?.AddReportLog("AN -> Answer a call on " + msgInfo.m_dmsg.m_strExt, 1, 3);
                    m_listDecodedMsgs.Add(msgInfo);
                    m_TcpDecodedMessageReporter.SendMsgToAllAuthenticationClient(strMsg);
                }
                if (msgInfo.m_dmsg.m_bIsInternal)
                {
                    m_Log?.AddReportLog("Ext -> Internal call on " + msgInfo.m_dmsg.m_strExt, 1, 3);
                    // Open entries on the same extension have their Ext field overwritten in
                    // place with the called number and are sent again.
                    int i = 0;
                    // Example: a stored entry has Ext 101, and an internal message arrives with
                    // Ext 101 and CallNumber 105; the entry's Ext becomes 105 and it is sent
                    // again, so a later closing message on 105 will remove it.
                    int iLen = m_listDecodedMsgs.Count;
                    while (i < iLen)
                    {
                        clsDecodedMsgInfo _msgInfo = m_listDecodedMsgs[i];
                        if (_msgInfo.m_dmsg.m_strExt == msgInfo.m_dmsg.m_strExt)
                        {
                            _msgInfo.m_dmsg.m_strExt = msgInfo.m_dmsg.m_strCallNumber;
                            m_TcpDecodedMessageReporter.SendMsgToAllAuthenticationClient(MakeDecodedMsgString(_msgInfo));
                        }
                        i++;
                    }
                    
                }
                // A message with none of the four flags is treated as closing the call: it is
                // broadcast, then every stored entry with the same Ext is removed, and entries on
                // other extensions stay.
                if ((!msgInfo.m_dmsg.m_bIsRC) && (!msgInfo.m_dmsg.m_bIsInternal) && (!msgInfo.m_dmsg.m_bIsAnswer) && (!msgInfo.m_dmsg.m_bD0))
                {
                    m_TcpDecodedMessageReporter.SendMsgToAllAuthenticationClient(MakeDecodedMsgString(msgInfo));
                    // Each pass removes one matching entry and searches the list again, so two
                    // stored entries on Ext 101 take two passes.
                    while (m_listDecodedMsgs.FirstOrDefault(d => d.m_dmsg.m_strExt == msgInfo.m_dmsg.m_strExt) != null)
                    {
                        var result = m_listDecodedMsgs.FirstOrDefault(d => d.m_dmsg.m_strExt == msgInfo.m_dmsg.m_strExt);
                        m_listDecodedMsgs.Remove(result);
                    }
                    
                }
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Builds one line of "Name = value" fields joined by " | "; the phone book is searched
        /// only for a non-null, non-empty caller id.
        /// </summary>
        static string MakeDecodedMsgString(clsDecodedMsgInfo msgInfo)
        {
            int iPhoneBookId = 0;
            int iPercent = 0;
            string strPhoneBookName = "";
            // When no lookup is made the phone-book part shows id 0, an empty name, percent 0 and
            // enum value 0.
            enumPhoneType ePhoneType = 0;
            if (msgInfo.m_dmsg.m_strCallerID != null)
            {
                if (msgInfo.m_dmsg.m_strCallerID.Length != 0)
                {
                    FindPhoneBookInfo(msgInfo.m_dmsg.m_strCallerID, ref iPhoneBookId, ref iPercent, ref strPhoneBookName, ref ePhoneType);
                }
            }
            // Dates, times, duration, ring and direction are printed as raw integers, and each
            // flag is shown as Yes or No.
            return "Id = " + msgInfo.m_strPhysicalLayerId + " | Name = " + msgInfo.m_strPhysicalLayerName + " | " +
                    string.Format("Date = {0} | ", msgInfo.m_dmsg.m_iStartDate) +
                    string.Format("Time = {0} | ", msgInfo.m_dmsg.m_iStartTime) +
                    "Co = " + msgInfo.m_dmsg.m_strCo + " | " +
                    "Ext = " + msgInfo.m_dmsg.m_strExt + " | " +
                    "CallNumber = " + msgInfo.m_dmsg.m_strCallNumber + " | " +
                    "CallerId = " + msgInfo.m_dmsg.m_strCallerID + " | " +
                    string.Format("Duration = {0} | ", msgInfo.m_dmsg.m_iDuration) +
                    string.Format("Ring = {0} | ", msgInfo.m_dmsg.m_iRing) +
                    string.Format("Direction = {0} | ", msgInfo.m_dmsg.m_iDirection) +
                    "Internal = " + (msgInfo.m_dmsg.m_bIsInternal ? "Yes" : "No") + " | " +
                    "TR = " + (msgInfo.m_dmsg.m_bIsTransfer ? "Yes" : "No") + " | " +
                    "NA = " + (msgInfo.m_dmsg.m_bIsNotAnswer ? "Yes" : "No") + " | " +
                    "AN = " + (msgInfo.m_dmsg.m_bIsAnswer ? "Yes" : "No") + " | " +
                    "RC = " + (msgInfo.m_dmsg.m_bIsRC ? "Yes" : "No") + " | " +
                    "D0 = " + (msgInfo.m_dmsg.m_bD0 ? "Yes" : "No") + " | " +
                    string.Format("Phonbook = {0}-{1}-{2}-{3}", iPhoneBookId, strPhoneBookName, iPercent, ePhoneType);
        }
        #endregion


        #region  Designer Fgenerated Code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Only the designer container is released here; readers and servers are closed in
            // OnStop instead.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        /// <summary>
        /// The service name set here matches the name used for the log in OnStart.
        /// </summary>
        private void InitializeComponent()
        {
            this.ServiceName = "JalvoVex";
        }
    }
}   
