/*
 * Runs as a Windows service that prepares a SQL Server database, checks a licence and then
 * launches and watches a set of helper executables. OnStart creates the shared static log and
 * starts two threads: DoWork, and CheckProject, which every 30 seconds restarts stopped helpers
 * while m_bHasLisecne is set. It also hooks TCP and UDP handlers that answer status queries and
 * start, stop or restart helpers. DoWork first waits for a working connection string, then walks
 * the eServiceStatus states from eStart through eFinish. m_qProjects is filled by DoWork and read
 * by CheckProject, the TCP handler and OnStop. m_bContinue is the one stop flag that every loop
 * polls.
 */
using System;
using System.Collections.Generic;
using System.ServiceProcess;
using System.Linq;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using Microsoft.Win32;
using System.Diagnostics;
using System.Reflection;
using System.Threading;
using System.Net;
using System.Net.Sockets;
using System.Timers;

using MSITelsaCoDBMng;
using MSISQL;
using MSIUDP;
using ZendeZa;
using BRIREVEL;
using BriraTix;
using MSIEncryption;

using LanriLio;

using Telsa4FrameWork;
using TFImportExport2Xml;

namespace JalroTro
{
	public class JalroTro : ServiceBase
	{
        /// <summary>
        /// Framework data access object, rebuilt from the current connection string after the
        /// database task and again before each helper row is read.
        /// </summary>
        private clsTelsaFramWork m_DB;

        /// <summary>
        /// States of the DoWork loop, taken in order eStart, eDodatabaseTask, eCheckLicsence,
        /// eStartProject, eFinish; from eFinish the loop goes back to eCheckLicsence only when the
        /// licence check fails.
        /// </summary>
        private enum eServiceStatus
        {
            eStart,
            eDodatabaseTask,
            eCheckLicsence,
            eStartProject,
            eFinish,
        }

        /// <summary>
        /// Database layout found by GetVesion; the numeric values match the version numbers written
        /// to the log, and e_None means the check could not be made.
        /// </summary>
        private enum eVersion
        {
            e_None = 0,
            e_6 = 6,
            e_7 = 7,
        }

        /// <summary>
        /// Static so that both worker threads and the TCP callback write to the one log that
        /// OnStart creates and OnStop closes.
        /// </summary>
        public static clsLog m_LogFile;
        private System.Threading.Thread m_thWork;

        /// <summary>
        /// Shared stop flag: every wait loop in DoWork, CheckProject, GetConnectionString,
        /// CreateTelsaCoDatabase and ImportDataOFTelsaCoDatabase ends once OnStop clears it.
        /// </summary>
        private bool m_bContinue = true;

        /// <summary>
        /// Current state of the DoWork loop; a step that throws leaves it unchanged, so the same
        /// step runs again after a one-second pause.
        /// </summary>
        private eServiceStatus m_eServiceStatus = eServiceStatus.eStart;

        private clsUDPReceiver m_udpReceiver;
        private clsUDPSender m_udpSender;

        /// <summary>
        /// Result of reading the second line of the "update" file. DoTelsaCoDBWork only tells eNone
        /// apart from the other two, so eCreate and eCreateImport lead to the same database work.
        /// </summary>
        private enum eScriptStatus
        {
            eCreateImport,
            eNone,
            eCreate,
        }

        private CProjectPresentation m_ProjectPresentation = new CProjectPresentation();
        /// <summary>
        /// Empty until GetConnectionString stores the string read from the configuration; every
        /// database call, the TCP "ConnectionString?" reply and the UDP reply use this value.
        /// </summary>
        private string m_strTelsaCoConnectionString = "";

        /// <summary>
        /// Set by DoWork after each licence check and read by CheckProject, which restarts stopped
        /// helpers only while it is true.
        /// </summary>
        private bool m_bHasLisecne = false;
        /// <summary>
        /// Helper processes that ExecuteProcess has started, at most one entry per object; DoWork
        /// adds to it, while CheckProject, the TCP handler and OnStop walk it by index.
        /// </summary>
        private List<clsProcess> m_qProjects = new List<clsProcess>();

        private System.ComponentModel.IContainer components = null;

		public JalroTro()
		{
			InitializeComponent();
		}

		protected override void OnStart(string[] args)
		{
            // Reset here so that a service started again after OnStop runs its loops instead of
            // leaving them at once.
            m_bContinue = true;

            // The log must exist before either thread starts, because both write to it from their
            // first lines.
            m_LogFile = new clsLog("JalroTro", true, 2000);

            m_LogFile.AddReportLog("Start JalroTro...", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

            // The log object raises incoming TCP messages, so commands reach m_TcpServer_Rec
            // through this event.
            m_LogFile.m_eventTcpReceived += new clsLog.TcpReceivedHandler(m_TcpServer_Rec);

            m_ProjectPresentation.ProjectStatus(m_LogFile, CProjectPresentation.eProjects.JalroTro, CProjectPresentation.eProjectStatus.On);

            this.m_thWork = new System.Threading.Thread(this.DoWork);
            m_LogFile.AddReportLog("The main Thread is starting ...", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            // DoWork runs the database, licence and launch sequence; the separate CheckProject
            // thread does nothing until that sequence sets m_bHasLisecne.
            this.m_thWork.Start();
            new System.Threading.Thread(this.CheckProject).Start();

            // The receiver listens before m_udpSender is created two lines below, and
            // m_udpReceiver_Rec uses the sender to answer.
            m_udpReceiver = new clsUDPReceiver(2050);
            m_udpReceiver.m_eventReceived += new clsUDPReceiver.RecHandler(m_udpReceiver_Rec);
            m_udpReceiver.Start();
            m_udpSender = new clsUDPSender(2000);
        }

        /// <summary>
        /// Waits, in the worker thread, until the connection string of Config/JalroTro.xml reaches the SQL server.
        /// </summary>
        private void GetConnectionString()
        {
            // Each pass reads the stored connection string again, so a configuration edited while
            // the service waits is picked up on the next try five seconds later.
            try
            {
                clsXmlSearch xmlSearch = new clsXmlSearch();
                bool bSuccess = false;
                while (bSuccess == false && m_bContinue)
                {
                    m_strTelsaCoConnectionString = xmlSearch.GetLastConnectionString();
                    // HidePassword masks the password before the string reaches the log; an
                    // unparsable string is logged as empty.
                    m_LogFile.AddReportLog("Connection String: " + HidePassword(m_strTelsaCoConnectionString), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    bSuccess = xmlSearch.TestConnection(m_strTelsaCoConnectionString);
                    m_LogFile.AddReportLog(string.Format("TestConnection: {0}", bSuccess), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    if (bSuccess == false)
                    {
                        Thread.Sleep(5000);
                    }
                }

                // If the service stops before a test succeeds, the loop ends with the last string
                // read, and DoWork goes on with that untested value.
                if (xmlSearch != null)
                {
                    xmlSearch = null;
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddErrorLog("GetLastConnectionString: " + ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        protected override void OnStop()
        {
            // Reports the Off status before the flag is cleared, while the log is still open.
            m_ProjectPresentation.ProjectStatus(m_LogFile, CProjectPresentation.eProjects.JalroTro, CProjectPresentation.eProjectStatus.Off);

            // Clearing the flag first lets the DoWork and CheckProject loops end at their next
            // check, so CheckProject will not start a helper again after it has been stopped
            // below.
            m_bContinue = false;

            try
            {
                m_udpReceiver.Stop();

                int i = 0;
                // Each Stop sits in its own try, so a helper that throws while stopping does not
                // keep the rest from being stopped.
                while (i < m_qProjects.Count)
                {
                    try
                    {
                        m_qProjects[i].Stop();
                    }
                    catch {

                    }
                    i++;
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }

            this.m_thWork.Abort();

            m_LogFile.Close();
		}

        
        /// <summary>
        /// Answers one text command from a TCP client. Commands are compared in lower case, so
        /// "ProjectList?" and "projectlist?" are the same, and nothing is sent when the client is
        /// no longer connected.
        /// </summary>
        private void m_TcpServer_Rec(BRIREVEL.clsAcceptableClient c, string strMsg)
        {
            m_LogFile.AddReportLog("TCP Received : " + strMsg, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

            if (c.m_State == clsAcceptableClient.eClientState.Connected)
            {
                // "?" lists the accepted commands; each line sent is also logged.
                if (strMsg.ToLower() == "?")
                {
                    c.SendMsg("ConnectionString?     -> Get ConnectionString");
                    c.SendMsg("ProjectList?          -> Get List of active projects");
                    c.SendMsg("MachineCode?          -> Get Machine Code");
                    c.SendMsg("Restart:ProjectName!  -> Restart The ProjectName");
                    c.SendMsg("Start:ProjectName!    -> Start The ProjectName");
                    c.SendMsg("Stop:ProjectName!     -> Stop The ProjectName");

                    m_LogFile.AddReportLog("TCP Sent : ConnectionString?     -> Get ConnectionString", 0, (int)eComponent.TelsaIVR);
                    m_LogFile.AddReportLog("TCP Sent : ProjectList?          -> Get List of active projects", 0, (int)eComponent.TelsaIVR);
                    m_LogFile.AddReportLog("TCP Sent : MachineCode?          -> Get Machine Code", 0, (int)eComponent.TelsaIVR);
                    m_LogFile.AddReportLog("TCP Sent : Restart:ProjectName!  -> Restart The ProjectName", 0, (int)eComponent.TelsaIVR);
                    m_LogFile.AddReportLog("TCP Sent : Start:ProjectName!    -> Start The ProjectName", 0, (int)eComponent.TelsaIVR);
                    m_LogFile.AddReportLog("TCP Sent : Stop:ProjectName!     -> Stop The ProjectName", 0, (int)eComponent.TelsaIVR);
                }
                else if (strMsg.ToLower() == "connectionstring?")
                {
                    // The connection string is sent only in encrypted form, never as plain text.
                    c.SendMsg("ConnectionString : " + clsStringCipher.Encrypt(m_strTelsaCoConnectionString, "<cipher-key>"));
                    m_LogFile.AddReportLog("TCP Sent : ConnectionString : " + clsStringCipher.Encrypt(m_strTelsaCoConnectionString, "<cipher-key>"),
                                            0, (int)eComponent.TelsaIVR);
                }
                else if (strMsg.ToLower() == "projectlist?")
                {
                    c.SendMsg("ProjectList : " + m_qProjects.Count.ToString() + " project");
                    m_LogFile.AddReportLog("TCP Sent : ProjectList : " + m_qProjects.Count.ToString() + " project",
                                            0, (int)eComponent.TelsaIVR);

                    // Entries are numbered from 0 in list order, which is the order ExecuteProcess
                    // first started them.
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        c.SendMsg("     " + i.ToString() + " : " + m_qProjects[i].GetName());
                        m_LogFile.AddReportLog("TCP Sent :      " + i.ToString() + " : " + m_qProjects[i].GetName(),
                                                0, (int)eComponent.TelsaIVR);
                    }
                }
                else if (strMsg.ToLower() == "machinecode?")
                {
                    // GeneratedCode is called twice, once for the reply and once for the log line.
                    c.SendMsg(MachineCodeGenerator.CodeGenerator.GeneratedCode());
                    m_LogFile.AddReportLog("TCP Sent : " + MachineCodeGenerator.CodeGenerator.GeneratedCode(),
                                            0, (int)eComponent.TelsaIVR);
                }
                else if (strMsg.ToLower().Contains("start:") && !strMsg.ToLower().Contains("restart:"))
                {
                    bool isThereName = false;
                    // The name is the text left after removing "start:" and every "!". For example
                    // "Start:TelsaIVRServer!" becomes "telsaivrserver", which matches
                    // "TelsaIVRServer.exe".
                    string stPorject = strMsg.ToLower().Replace("start:", "").Replace("!", "").Trim();
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        // Matching is by substring, so every helper whose name contains the text
                        // is started; an empty name after trimming matches every helper.
                        if (m_qProjects[i].GetName().ToLower().Contains(stPorject.ToLower()))
                        {
                            isThereName = true;
                            m_qProjects[i].Start();
                        }
                    }
                    if (!isThereName)
                    {
                        c.SendMsg("Your project name is not in my list.");
                        m_LogFile.AddReportLog("TCP Sent : Your project name is not in my list.",
                                                0, (int)eComponent.TelsaIVR);
                    }
                }
                else if (strMsg.ToLower().Contains("stop:"))
                {
                    bool isThereName = false;
                    string stPorject = strMsg.ToLower().Replace("stop:", "").Replace("!", "").Trim();
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        if (m_qProjects[i].GetName().ToLower().Contains(stPorject.ToLower()))
                        {
                            isThereName = true;
                            // Stop is called on every helper that matches; CheckProject may start
                            // a stopped helper again on its next pass while the licence flag is
                            // set.
                            m_qProjects[i].Stop();
                        }
                    }
                    if (!isThereName)
                    {
                        c.SendMsg("Your project name is not in my list.");
                        m_LogFile.AddReportLog("TCP Sent : Your project name is not in my list.",
                                                0, (int)eComponent.TelsaIVR);
                    }
                }
                else if (strMsg.ToLower().Contains("restart:"))
                {
                    bool isThereName = false;
                    string stPorject = strMsg.ToLower().Replace("restart:", "").Replace("!", "").Trim();
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        if (m_qProjects[i].GetName().ToLower().Contains(stPorject.ToLower()))
                        {
                            isThereName = true;
                            // Same substring matching as Start and Stop, so one command can
                            // restart several helpers.
                            m_qProjects[i].Restart();
                        }
                    }
                    if (!isThereName)
                    {
                        c.SendMsg("Your project name is not in my list.");
                        m_LogFile.AddReportLog("TCP Sent : Your project name is not in my list.",
                                                0, (int)eComponent.TelsaIVR);
                    }
                }
                else
                {
                    c.SendMsg("Invalid Command");
                    m_LogFile.AddReportLog("TCP Sent : Invalid Command", 0, (int)eComponent.TelsaIVR);
                }
            }
        }

        /// <summary>
        /// Answers only the exact, case-sensitive text "GetJalroTro!"; any other datagram is logged
        /// and ignored.
        /// </summary>
        private void m_udpReceiver_Rec(string strRec)
        {
            m_LogFile.AddReportLog("UDP Received: " + strRec, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            if (strRec == "GetJalroTro!")
            {
                // The version setting is read again for every request, so the reply shows the
                // current stored value.
                MSITelsaCoDBMng.clsGeneralSetting generalSetting = new MSITelsaCoDBMng.clsGeneralSetting(m_strTelsaCoConnectionString);
                string strVesion = generalSetting.GetStrValue_WithoutEncription("cde031ae-73eb-4968-932b-df12a345266a", (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
                // Reply fields are the prefix "JalroTro:", the machine name, the version and the
                // encrypted connection string, joined by "***".
                m_udpSender.Send("JalroTro:" + Environment.MachineName + "***" + strVesion + "***" + clsStringCipher.Encrypt(m_strTelsaCoConnectionString, "<cipher-key>"));
            }
        }

        /// <summary>
        /// Deletes every file in the folder except the one written most recently, so the folder is
        /// left with at most one file. A missing folder is skipped, and any IO error is logged
        /// rather than thrown.
        /// </summary>
        private void ManageBackupFile(string strDirectory)
        {
            try
            {
                if (Directory.Exists(strDirectory))
                {
                    DirectoryInfo dirInfo = new DirectoryInfo(strDirectory);
                    int nFiles = Directory.GetFiles(strDirectory).Length;
                    m_LogFile.AddReportLog(strDirectory + " has " + nFiles.ToString(), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                    if (nFiles > 0)
                    {
                        // Picks the newest file by last write time; if two files share that time,
                        // the first one in the ordered result is kept.
                        FileInfo lastFile = dirInfo.GetFiles()
                                   .OrderByDescending(f => f.LastWriteTime)
                                   .First();

                        FileInfo[] files = dirInfo.GetFiles();
                        foreach (FileInfo file in files)
                        {
                            // Files are compared by name only, which works because all files here
                            // come from the same folder.
                            if (file.Name != lastFile.Name)
                                File.Delete(file.FullName);
                        }
                    }
                }
            }
            catch (Exception ex) 
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }

        }

        /// <summary>
        /// Builds the backup folder path for the month before today. In January the month becomes
        /// 12 and the year goes down by one, so the result is the main folder plus the previous
        /// year as four digits and "12", each followed by a separator.
        /// </summary>
        private string GetBackupDirectoryOfLastMonth(string strMainDirectory)
        {
            int month = DateTime.Now.Month;
            int year = DateTime.Now.Year;

            if (month == 1)
            {
                month = 12;
                year--;
            }
            else
            {
                month--;
            }

            string strDirectory = strMainDirectory + year.ToString("0000") + Path.DirectorySeparatorChar + month.ToString("00") + Path.DirectorySeparatorChar;
            return strDirectory;
        }
        /// <summary>
        /// Called once for each pass through eFinish, that is about once an hour. It writes one
        /// backup file per hour, named day_hour, into a year/month folder under the Backup folder
        /// beside the database folder.
        /// </summary>
        private void DoBackup()
        {
            string strMainDirooBackup = GetDatabaseDirectory() + "Backup" + Path.DirectorySeparatorChar;
            m_LogFile.AddReportLog("Main Dir for Backup : " + strMainDirooBackup, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

            try
            {
                // Year as four digits and month as two, e.g. month 3 gives "03", so the folders
                // sort by date.
                string strDir = strMainDirooBackup + DateTime.Now.Year.ToString("0000") + Path.DirectorySeparatorChar + DateTime.Now.Month.ToString("00") + Path.DirectorySeparatorChar;
                if (!Directory.Exists(strDir))
                {
                    Directory.CreateDirectory(strDir);
                    m_LogFile.AddReportLog("Create the Backup Dir : " + strDir, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }

                // A file name such as "05_09" means day 5, hour 9. An existing file with this name
                // means this hour is already backed up, and the method returns early.
                string strBackFileName = DateTime.Now.Day.ToString("00") + "_" + DateTime.Now.Hour.ToString("00");
                if (File.Exists(strDir + strBackFileName + ".bak"))
                {
                    m_LogFile.AddReportLog("Backup already exists for this time: " + strBackFileName, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    return;
                }

                m_LogFile.AddReportLog("Current Dir for Backup : " + strDir, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                // Older backups are thinned before the new one is written. If this month's folder
                // holds 05_08.bak and 05_09.bak, only 05_09.bak is kept, and 05_10.bak is then
                // added, leaving two files. Last month's folder is cut down to its newest file.
                ManageBackupFile(strDir);
                ManageBackupFile(GetBackupDirectoryOfLastMonth(strMainDirooBackup));

                string strBackScript = clsGenerateScript.GenerateBackupDatabaseScript("TelsaCo", strDir, strBackFileName);
                m_LogFile.AddReportLog("Backup script : " + strBackScript.Replace(Environment.NewLine,"   "), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                string strBackError = "";
                // Checks the folder again just before the server is told to write into it.
                if (!Directory.Exists(strDir))
                {
                    Directory.CreateDirectory(strDir);
                    m_LogFile.AddReportLog("Re-created the Backup Dir : " + strDir, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
                // The backup runs as a command on the database server with the service's
                // connection string; a failure is logged with the error text and does not stop the
                // loop.
                if (clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, strBackScript, ref strBackError))
                {
                    m_LogFile.AddReportLog("Backup database : " + strBackFileName, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
                else
                {
                    m_LogFile.AddExceptionLog("Backup database : " + strBackFileName + ", " + strBackError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }

        }

        /// <summary>
        /// Main loop of the worker thread. It first blocks in GetConnectionString, then runs one
        /// state step per pass until m_bContinue is cleared. A step that throws is logged, the
        /// thread sleeps one second, and the same state runs again.
        /// </summary>
        private void DoWork()
        {
            GetConnectionString();
            m_eServiceStatus = eServiceStatus.eStart;

            while (m_bContinue)
            {
                try
                {
                    switch (m_eServiceStatus)
                    {
                        case (eServiceStatus.eStart):
                            {
                                m_LogFile.AddReportLog("STATE --> Start", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                m_eServiceStatus = eServiceStatus.eDodatabaseTask;
                                break;
                            }
                        case (eServiceStatus.eDodatabaseTask):
                            {
                                m_LogFile.AddReportLog("STATE --> DatabaseTask", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                // DoTelsaCoDBWork returns true whenever it returns, so the steps
                                // below run once per service start. If a callee throws, the catch
                                // at the end of the loop leaves the state unchanged and the
                                // database task is retried.
                                if (DoTelsaCoDBWork())
                                {
                                    m_LogFile.AddReportLog("Finish database task.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                                    // m_DB needs the framework table, which only exists after the
                                    // database task.
                                    m_DB = new clsTelsaFramWork(m_strTelsaCoConnectionString);

                                    // Runs before the cache is cleared and the connection managers
                                    // start, and corrects the stored server name if it does not
                                    // match this machine.
                                    SetJalroTroName(m_strTelsaCoConnectionString);
                                    CleareCache();

                                    TFCustomerAcceptance.clsLocalConnectionManager localMng = new TFCustomerAcceptance.clsLocalConnectionManager(m_strTelsaCoConnectionString);
                                    localMng.StartTask();

                                    TFCustomerAcceptance.clsRemoteConnectionManager remoteMng = new TFCustomerAcceptance.clsRemoteConnectionManager(m_strTelsaCoConnectionString);
                                    remoteMng.StartTask();
                                    
                                    m_eServiceStatus = eServiceStatus.eCheckLicsence;
                                }
                                break;
                            }
                        case (eServiceStatus.eCheckLicsence):
                            {
                                m_LogFile.AddReportLog("STATE --> CheckLicense", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                int channelCount = GetAllChannelCount();
                                // A channel count of zero skips the licence check and counts as
                                // licensed; otherwise CheckVer8Plus decides, given the channel
                                // count.
                                if (channelCount == 0 || TFLicenceGeneralTools.clsCheck.CheckVer8Plus(m_strTelsaCoConnectionString, false, channelCount))
                                {
                                    m_bHasLisecne = true;

                                    m_LogFile.AddReportLog("License Version 8 is OK", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    // lic.txt beside the executable is deleted and written again
                                    // with the current licence code each time the check passes.
                                    if (File.Exists(GetTarget() + "lic.txt"))
                                        File.Delete(GetTarget() + "lic.txt");

                                    StreamWriter sw = new StreamWriter(GetTarget() + "lic.txt");
                                    sw.WriteLine(TFLicenceGeneralTools.clsCheck.GetLicenceCode(m_strTelsaCoConnectionString));
                                    sw.Close();
                                    m_eServiceStatus = eServiceStatus.eStartProject;
                                }
                                else
                                {
                                    m_bHasLisecne = false;

                                    m_LogFile.AddReportLog("No License Version 8!", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    // Ten sleeps of 500 ms give a five-second pause before the
                                    // state is checked again on the next pass.
                                    for (int i = 0; i < 10; i++)
                                    {
                                        Thread.Sleep(500);
                                    }
                                }
                                break;
                            }
                        case (eServiceStatus.eStartProject):
                            {
                                m_LogFile.AddReportLog("STATE --> StartProjects", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                List<clsSharedColumnTelsaFrameWork_CacheRow> dtListOfSubserviceExeFile = 
                                    new List<clsSharedColumnTelsaFrameWork_CacheRow>();
                                // The list of helper rows comes from the framework through
                                // GetSubserviceExe; a null result makes Count() throw, which is
                                // logged and leaves cntService at 0.
                                dtListOfSubserviceExeFile = GetSubserviceExe();

                                m_LogFile.AddReportLog("Get project names from DB", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                int cntService =0;
                                try
                                {
                                    cntService =dtListOfSubserviceExeFile.Count();
                                    m_LogFile.AddReportLog("Number of project = " + cntService.ToString(), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                }

                                catch (Exception ex)
                                {
                                    m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                }
                                // Waits in three-second steps until the list has at least one row
                                // or the service stops.
                                while (cntService == 0 && m_bContinue)
                                {
                                    Thread.Sleep(3000);
                                    dtListOfSubserviceExeFile = GetSubserviceExe();

                                    m_LogFile.AddReportLog("Get project names from DB", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    try
                                    {
                                        cntService = dtListOfSubserviceExeFile.Count();
                                        m_LogFile.AddReportLog("Number of project = " + cntService.ToString(), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    }

                                    catch (Exception ex)
                                    {
                                        m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    }
                                }

                                try
                                {
                                    try
                                    {
                                        // For each listed id the framework row is read; its
                                        // m_strData holds the executable's file name, and rows
                                        // marked no-active are skipped.
                                        for (int i = 0; i < dtListOfSubserviceExeFile.Count(); i++)
                                        {
                                            clsTelsaFramWork.clsRow dRow = new clsTelsaFramWork.clsRow();
                                            string strMessage = "";
                                            // A new m_DB is created for each row, so every read
                                            // uses a fresh object.
                                            m_DB = new clsTelsaFramWork(m_strTelsaCoConnectionString);
                                            dRow = m_DB.GetRow("TelsaFrameWork", dtListOfSubserviceExeFile[i].m_strId, ref strMessage); 
                                            m_LogFile.AddReportLog(i.ToString() + "-" + dRow.m_strData + ": ", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                            try
                                            {
                                                if (dRow.m_bNoActive == false)
                                                {
                                                    // One helper that fails to start is logged by the
                                                    // inner catch and does not keep the later rows from
                                                    // being started.
                                                    ExecuteProcess(dRow.m_strData);
                                                }
                                            }
                                            catch (Exception ex)
                                            {
                                                m_LogFile.AddExceptionLog("start Project " + GetTarget() + dRow.m_strData + ". ex: " + ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                            }
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    }

                                    // The state moves to eFinish even if some or all helpers
                                    // failed, so CheckProject tries to start them again later.
                                    m_eServiceStatus = eServiceStatus.eFinish;
                                }
                                catch (Exception ex)
                                {
                                    m_LogFile.AddExceptionLog("Start dll. ex: " + ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                }
                                
                                break;
                            }
                        case (eServiceStatus.eFinish):
                            {
                                m_LogFile.AddReportLog("STATE --> Finish", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                // Waits one hour in one-second steps so that a stop request is
                                // noticed within about a second.
                                for (int i = 0; i < 3600; i++)
                                {
                                    if (m_bContinue == false)
                                        break;
                                    Thread.Sleep(1000);
                                }

                                
                                m_LogFile.AddReportLog("Check License Version8!", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                int channelCount = GetAllChannelCount();
                                // Unlike eCheckLicsence, this check has no short cut for a channel
                                // count of zero.
                                if (!TFLicenceGeneralTools.clsCheck.CheckVer8Plus(m_strTelsaCoConnectionString, false, channelCount))
                                {
                                    m_bHasLisecne = false;

                                    m_LogFile.AddReportLog("No License Version8!", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    // On a failed check every running helper is stopped, and
                                    // clearing m_bHasLisecne keeps CheckProject from starting them
                                    // again until eCheckLicsence passes.
                                    for (int i = 0; i < m_qProjects.Count; i++)
                                    {
                                        if (m_qProjects[i].Stop())
                                            m_LogFile.AddSuccessfullyLog("Stop " + m_qProjects[i].GetName(), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                    }
                                    m_eServiceStatus = eServiceStatus.eCheckLicsence;
                                }
                                else
                                {
                                    m_bHasLisecne = true;
                                    m_LogFile.AddReportLog("License Version8 Is OK!", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                }

                                // Runs after the licence result on every pass through eFinish,
                                // whether the check passed or not.
                                DoBackup();
                                break;
                            }
                    }

                }
                catch (Exception ex)
                {
                    m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    Thread.Sleep(1000);
                }
            }
        }

        /// <summary>
        /// Supervises the helpers every 30 seconds once the licence flag is set. Any helper whose
        /// IsRun is false is started again and the result is logged.
        /// </summary>
        private void CheckProject()
        {
            while (m_bContinue == true)
            {
                if(m_bHasLisecne)
                {
                    m_LogFile.AddReportLog("CheckProject", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        if(m_qProjects[i].IsRun() == false)
                        {
                            m_LogFile.AddReportLog(m_qProjects[i].GetName() + " was stopped", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                            if (m_qProjects[i].Start())
                                m_LogFile.AddReportLog(m_qProjects[i].GetName() + " is started", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                            else
                                m_LogFile.AddErrorLog(m_qProjects[i].GetName() + " can not start", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                        }
                    }
                }
                
                // Thirty one-second sleeps rather than one long sleep, so OnStop does not have to
                // wait up to half a minute for this thread.
                for (int i = 0; i < 30; i++)
                {
                    if (m_bContinue == false)
                        break;
                    System.Threading.Thread.Sleep(1000);
                }
            }
        }
        
        /// <summary>
        /// Empties the framework cache table once per service start, after the database task, so
        /// the cache is rebuilt from the current database content.
        /// </summary>
        private void CleareCache()
        {
            MSITelsaCoDBMng.clsTFCache cache = new MSITelsaCoDBMng.clsTFCache(m_strTelsaCoConnectionString);
            string strError = "";
            if (cache.DeletAllInTF_TFCache(ref strError))
            {
                m_LogFile.AddReportLog("Cleare Cache Tbl", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            else
            {
                m_LogFile.AddExceptionLog("Cleare Cache Tbl, " + strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Reads the second line of the "update" file beside the executable, which has the form
        /// "Key:N". The value "0" gives eCreateImport, "2" gives eCreate, and any other value, such
        /// as "1", gives eNone. A missing file, a missing second line or a line without ":" throws
        /// and also gives eCreateImport, so the database work runs.
        /// </summary>
        private eScriptStatus ScriptMustBeExecuted()
        {
            try
            {
                StreamReader sReader = new StreamReader(GetTarget() + "update");
                // The first line is read only to move on to the second; its content is not used
                // here.
                string str_t1 = sReader.ReadLine();
                string str_t2 = sReader.ReadLine();

                string[] strArray = str_t2.Split(':');
                sReader.Close();
                if (strArray[1] == "0")
                {
                    return eScriptStatus.eCreateImport;
                }
                else if (strArray[1] == "2")
                {
                    return eScriptStatus.eCreate;
                }
                else
                {
                    return eScriptStatus.eNone;
                }
            }
            catch
            {
                return eScriptStatus.eCreateImport;
            }

        }

        /// <summary>
        /// After the database task, marks the "update" file as done when the user table has rows.
        /// The second line becomes "Script:1", so ScriptMustBeExecuted returns eNone on the next
        /// start and the database work is skipped.
        /// </summary>
        private void ScriptIsExecuted()
        {
            try
            {
                string strSql = "SELECT COUNT(*) FROM [user]";
                int nCount = 0;
                using (SqlConnection connection = new SqlConnection(m_strTelsaCoConnectionString))
                {
                    connection.Open();
                    using (SqlCommand command = new SqlCommand(strSql, connection))
                    {
                        // COUNT(*) comes back as an int, so the cast matches the scalar type.
                        nCount = (int)command.ExecuteScalar();
                    }
                }

                // Log the result of the count
                m_LogFile.AddReportLog($"Checked 'user' table: {nCount} records found.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                // An empty user table leaves the file unchanged, so the database work is attempted
                // again on the next start.
                if (nCount > 0)
                {
                    m_LogFile.AddReportLog("Updating 'update' file as 'user' table is not empty.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                    // Read the first line from the existing 'update' file
                    StreamReader sReader = new StreamReader(GetTarget() + "update");
                    // The first line is kept as it is; only the second line is rewritten.
                    string str_t1 = sReader.ReadLine();
                    sReader.Close();

                    // Create the new 'update' file content with the second line modified
                    string str_t2 = "Script:1";

                    // Write the updated content back to the 'update' file
                    File.Delete(GetTarget() + "update");
                    StreamWriter sWriter = new StreamWriter(GetTarget() + "update");
                    sWriter.WriteLine(str_t1);
                    sWriter.WriteLine(str_t2);
                    sWriter.Close();

                    // Log the success message
                    m_LogFile.AddSuccessfullyLog("'update' file updated successfully.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
                else
                {
                    m_LogFile.AddReportLog("'user' table is empty, skipping 'update' file change.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
            }
            catch (Exception exp)
            {
                // Log any error encountered during the process
                m_LogFile.AddExceptionLog("Error in ScriptIsExecuted: " + exp.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Starts one helper from its file name, which must end in a four-character extension such
        /// as ".exe". For example "TelsaIVRServer.exe" becomes "TelsaIVRServer" for the process
        /// lookup. A name shorter than four characters throws, and the outer catch logs it.
        /// </summary>
        private void ExecuteProcess(string strProject)
        {
            try
            {
                string strProjectNameWithoutExe = strProject.Substring(0, strProject.Length - 4);

                // Any running process with this name is killed first, so after a restart of this
                // service each helper runs as a single new copy.
                var process = from pr in Process.GetProcessesByName(strProjectNameWithoutExe)
                              where pr.ProcessName == strProjectNameWithoutExe
                              select pr;
                foreach (Process process1 in process)
                {
                    m_LogFile.AddReportLog(process1.ProcessName + " was existed so it is killed.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    process1.Kill();
                }
                // Under Mono every helper is a mono process, which the lookup by name misses: the one this service started
                // and any other of the helper's exe (one left by an earlier run) are ended here.
                clsProcess qProject = m_qProjects.Find(p => p.GetName() == strProject) ?? new clsProcess(strProject, m_strTelsaCoConnectionString);
                // Reuses the entry already in m_qProjects, matched by exact file name, so repeated
                // launches do not add duplicates.
                qProject.Stop();
                qProject.KillCopies();
                MSITelsaCoDBMng.clsGeneralSetting generalSetting = new MSITelsaCoDBMng.clsGeneralSetting(m_strTelsaCoConnectionString);

                bool bEnable = false;
                // Five helpers, matched by name prefix, start only when their integer setting
                // equals 1; any other value or a missing setting leaves them disabled. Every other
                // helper is always enabled.
                if (strProject.StartsWith("TelsaEncryption"))
                {
                    int nEnable = generalSetting.GetIntValue("45ba92ea-d2fd-4b8d-95db-2e11cad13573", (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
                    if (nEnable == 1)
                        bEnable = true;
                }
                else if (strProject.StartsWith("TelsaRecycle"))
                {
                    int nEnable = generalSetting.GetIntValue("cec5f7b1-ea42-4368-8be4-f04c6c2f1edb", (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
                    if (nEnable == 1)
                        bEnable = true;
                }
                else if (strProject.StartsWith("TelsaOfflineCartable"))
                {
                    int nEnable = generalSetting.GetIntValue("c4f7c5b6-46f0-46c8-aa95-55d81db01bca", (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
                    if (nEnable == 1)
                        bEnable = true;
                }
                else if (strProject.StartsWith("TelsaOfflinePhoneBook"))
                {
                    int nEnable = generalSetting.GetIntValue("807ad32a-f6d6-46ce-9e95-be7142fbb4ff", (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
                    if (nEnable == 1)
                        bEnable = true;
                }
                else if (strProject.StartsWith("TelsaIVRServer"))
                {
                    int nEnable = generalSetting.GetIntValue("1d25a224-a915-408b-bb08-deb2b5aa1cd8", (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
                    if (nEnable == 1)
                        bEnable = true;
                }
                else
                {
                    bEnable = true;
                }

                m_LogFile.AddReportLog(strProject + " enable = " + bEnable.ToString(), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                if (bEnable)
                {
                    try
                    {
                        bool bCanStart = true;
                        // Compared against the name without extension, so only "TelsaAiServer"
                        // needs the extra AI licence.
                        if (strProjectNameWithoutExe == "TelsaAiServer")
                        {
                            if (TFLicenceGeneralTools.clsCheck.CheckAI(m_strTelsaCoConnectionString, false))
                            {
                                m_LogFile.AddReportLog("AI Licence is ok for TelsaAiServer.exe", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                            }
                            else
                            {
                                bCanStart = false;
                                m_LogFile.AddReportLog("no AI Licence for TelsaAiServer.exe", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                            }

                        }
                        if (bCanStart)
                        {
                            // The entry is added before Start, so CheckProject and the TCP
                            // commands can see and manage the helper even if this start fails.
                            if (!m_qProjects.Contains(qProject))
                                m_qProjects.Add(qProject);
                            qProject.Start();
                            m_LogFile.AddReportLog(strProject + " is started", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                        }
                        else
                        {
                            m_LogFile.AddReportLog("no Licence for " + strProjectNameWithoutExe, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                        }
                    }
                    catch (Exception exp)
                    {
                        m_LogFile.AddReportLog(strProject + ", exception : " + exp.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    }
                }
                // A short pause between launches, so helpers are started one after another rather
                // than all at once.
                System.Threading.Thread.Sleep(100);
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog("Run the Project " + strProject + ". ex: " + ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Stops and then starts a Windows service within one total time budget. For example, with
        /// 15000 ms, a stop that takes 4000 ms leaves 11000 ms to wait for the Running state.
        /// </summary>
        private void RestartService(string serviceName, int timeoutMilliseconds)
        {
            ServiceController service = new ServiceController(serviceName);
            // TickCount is taken before Stop so that the time spent stopping is taken off the
            // budget for the start.
            int millisec1 = Environment.TickCount;
            TimeSpan timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds);

            service.Stop();
            service.WaitForStatus(ServiceControllerStatus.Stopped, timeout);

            // count the rest of the timeout
            int millisec2 = Environment.TickCount;
            timeout = TimeSpan.FromMilliseconds(timeoutMilliseconds - (millisec2 - millisec1));

            service.Start();
            service.WaitForStatus(ServiceControllerStatus.Running, timeout);
        }
        private void SetSQL_WindowsMode()
        {
            try
            {
                RegistryKey key;

                // set mixmode of MSSQLSERVER
                key = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\MSSQLServer\\MSSQLServer", true);
                // The key is written, and the server restarted, only when LoginMode is not already
                // 2, so running this again does not restart the server again. A missing key
                // throws, and the catch logs it.
                if ((Int32)key.GetValue("LoginMode") != 2)
                {
                    key.SetValue("LoginMode", 2, RegistryValueKind.DWord);
                    RestartService("MSSQLSERVER", 15000);
                }
                key.Close();

                m_LogFile.AddSuccessfullyLog("Set Sql and Windows mode", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Folder of the running assembly, always ending in a separator when not empty; for example
        /// "/opt/app" becomes "/opt/app/". Callers append file names straight to it.
        /// </summary>
        private string GetTarget()
        {
            Assembly Asm = Assembly.GetExecutingAssembly();
            string strPath = Path.GetDirectoryName(Asm.Location);

            // An empty path is returned unchanged, so no separator is added.
            if (strPath.Length > 0)
            {
                if (strPath.EndsWith(Path.DirectorySeparatorChar.ToString()) == false)
                    strPath = strPath + Path.DirectorySeparatorChar;
            }
            return strPath;
        }
        /// <summary>
        /// Asks the framework for the helper rows under one fixed id, using a single
        /// read-subservice command, and closes the framework object before returning the list.
        /// </summary>
        private List<clsSharedColumnTelsaFrameWork_CacheRow> GetSubserviceExe()
        {
            MainClass main = new MainClass(m_strTelsaCoConnectionString);
            System.Collections.ObjectModel.Collection<sTelsaFrameWorkInputs> Inputs = new System.Collections.ObjectModel.Collection<sTelsaFrameWorkInputs>();
            Inputs.Add(new sTelsaFrameWorkInputs(eCommandType.TelsaFramework_ReadSubservice,
                "d84c0025-1008-4a22-80f7-dcea552f78d3", ""));
            List<clsSharedColumnTelsaFrameWork_CacheRow> oSubserviceExeFiles =
                main.MainFunc(Inputs, null);
            main.Close();

            return oSubserviceExeFiles;
        }
        /// <summary>
        /// Reads one row by id and column and returns the id of the first row. An empty result
        /// makes dt[0] throw, and nothing here catches it.
        /// </summary>
        private string GetProjectOfSubService(string strId)
        {
            MainClass main = new MainClass(m_strTelsaCoConnectionString);
            System.Collections.ObjectModel.Collection<sTelsaFrameWorkInputs> Inputs = new System.Collections.ObjectModel.Collection<sTelsaFrameWorkInputs>();
            Inputs.Add(new sTelsaFrameWorkInputs(eCommandType.TelsaFramework_RowByClm,
                strId, "9991d7d0-80f5-4433-890a-30bcaa1fc5f9"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> project =
                main.MainFunc(Inputs, null);
            List<clsSharedColumnTelsaFrameWork_CacheRow> dt = project.ToList();
            string strRow = dt[0].m_strId;   //SubService => ProjectId
            main.Close();
            return strRow;
        }
        /// <summary>
        /// Returns the TelsaDB folder next to the executable's folder, creating it if needed. For
        /// example, with the program in ".../App/Bin/" the result is ".../App/TelsaDB/".
        /// </summary>
        private string GetDatabaseDirectory()
        {
            string strPath;
            strPath = GetTarget();
           
            // The trailing separator is removed first, because GetDirectoryName of a path ending
            // in a separator returns that same folder instead of its parent.
            if (strPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                strPath = strPath.Substring(0, strPath.Length - 1);
            }
            strPath = Path.Combine(Path.GetDirectoryName(strPath), "TelsaDB") + Path.DirectorySeparatorChar;
            if (!Directory.Exists(strPath))
            {
                Directory.CreateDirectory(strPath);
            }

            return strPath;


        }

        /// <summary>
        /// Prepares the TelsaCo database unless the "update" file says this was already done. The
        /// steps are: attach the files when the database cannot be opened, drop it when its data
        /// file is missing, note the layout version, run the creation script, import the table
        /// data, then mark the file. It returns true whenever it returns, including when the work
        /// is skipped.
        /// </summary>
        private bool DoTelsaCoDBWork()
        {
            m_LogFile.AddReportLog("Start DoTelsaCoDBWork().", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            string strPath = GetDatabaseDirectory();

            m_LogFile.AddReportLog("Start ScriptMustBeExecuted().", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            eScriptStatus scriptStatus = ScriptMustBeExecuted();
            m_LogFile.AddReportLog($"End of ScriptMustBeExecuted() - scriptStatus: {scriptStatus}", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            if (scriptStatus != eScriptStatus.eNone)
            {
                // An open that fails for any reason, not only a missing database, leads to an
                // attach attempt from the files in strPath.
                if (!TelsaCoIsExist())
                {
                    m_LogFile.AddReportLog("TelsaCoDB is not exist", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    AttachTelsaCoDatabase(strPath);
                }

                // Checked after the attach attempt, so a registration whose data file is gone from
                // disk is dropped, and the creation script below then builds it again.
                if (TelsaCoIsSuspected())
                {
                    m_LogFile.AddReportLog("TelsaCoDB is Suspected", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    DeleteTelsaCo();
                }

                // The version is read before the creation script runs, so it describes the
                // database as it was found, not after creation.
                eVersion version = GetVesion();

                switch (version)
                {
                    case eVersion.e_None:
                        {
                            m_LogFile.AddReportLog("No Database No Version", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                            break;
                        }
                    case eVersion.e_6:
                        {
                            m_LogFile.AddReportLog("Version 6", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                            m_LogFile.AddReportLog("It must be coverted to Version 7", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                            // The boolean result of the conversion is not checked here; each step
                            // logs its own outcome.
                            ConvertVer6TO7();
                            break;
                        }
                    case eVersion.e_7:
                        {
                            m_LogFile.AddReportLog("Version 7", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                            break;
                        }

                }
                // Runs on every pass, whatever the version; a statement that fails is logged and
                // the script goes on with the next batch.
                CreateTelsaCoDatabase(strPath);
                // An open that failed while the catalog was missing leaves its pool refusing every open for a while.
                SqlConnection.ClearAllPools();
                m_LogFile.AddReportLog("Now TelsaCo Database with all tables are existed.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                m_LogFile.AddReportLog("Now TelsaUserSQL is Existed ", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                // Imports data only when the framework table lacks the marker column, and may
                // block until the user table has rows.
                ImportDataOFTelsaCoDatabase();
                System.Threading.Thread.Sleep(2000);
                // The two-second pause lets the imported data settle before the user table count
                // decides whether the "update" file is marked.
                ScriptIsExecuted();

                // Uses the version found before conversion, so the user alerts are raised only
                // when a version 6 layout was found on this start.
                if (version == eVersion.e_6)
                {
                    m_LogFile.AddReportLog("It was Version 6 so create some alarm for user to conver ver6 to ver7", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                    AlarmForConvert6TO7();
                }
            }

            return true;
        }

        /// <summary>
        /// Decides the layout from whether a TelsaFrameWork table exists in TelsaCo: 1 gives e_7
        /// and 0 gives e_6. A failed query, such as one where TelsaCo does not exist, or an empty
        /// result gives e_None.
        /// </summary>
        private eVersion GetVesion()
        {
            string strError = "";
            string str = "select case when exists((select '['+SCHEMA_NAME(schema_id)+'].['+name+']' As name FROM [TelsaCo].sys.tables WHERE name = 'TelsaFrameWork')) then 1 else 0 end";
            System.Data.DataTable dt = new System.Data.DataTable();
            if (clsGeneralTools.FillDataTable(m_strTelsaCoConnectionString, str, ref dt, ref strError, ""))
            {
                if (dt.Rows.Count == 0)
                {
                    m_LogFile.AddErrorLog("Check Version of Database", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    return eVersion.e_None;
                }
                else
                {
                    if (Convert.ToInt32(dt.Rows[0][0].ToString()) == 1)
                        return eVersion.e_7;
                    else
                        return eVersion.e_6;
                }
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                return eVersion.e_None;
            }

        }

        /// <summary>
        /// Runs three conversion steps in a fixed order. Every step runs even when an earlier one
        /// failed, and the result is true only if all three succeeded.
        /// </summary>
        private bool ConvertVer6TO7()
        {
            string strError = "";
            bool bRes = true;

            TelsaConvertVer6ToVer7.clsMain main = new TelsaConvertVer6ToVer7.clsMain(m_strTelsaCoConnectionString);

            bool b = main.DeleteAllUsersFromUserTbl(ref strError);
            if (b)
            {
                m_LogFile.AddSuccessfullyLog("Delete all users from User table", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                // Cleared after logging so that the next step starts with an empty error text.
                strError = "";
            }
            bRes &= b;

            b = main.DeleteAllConstraintFromCompanyPersonTbl(ref strError);
            if (b)
            {
                m_LogFile.AddSuccessfullyLog("Delete all Constraint from CompanyPerson table", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                strError = "";
            }
            bRes &= b;
            
            b = main.RenameCompanyPersonTbl(ref strError);
            if (b)
            {
                m_LogFile.AddSuccessfullyLog("Rename CompanyPerson table", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                strError = "";
            }
            bRes &= b;

            return bRes;
        }

        /// <summary>
        /// Raises two alerts for the user, written in Persian, saying a version 6 installation was
        /// found. One offers to move the old phone book to the new version and the other to move
        /// the phone exchange settings; each is logged on its own.
        /// </summary>
        private void AlarmForConvert6TO7()
        {
            string strError = "";
            TelsaAlarm.clsMain main = new TelsaAlarm.clsMain();

            if (main.NewAlarm(m_strTelsaCoConnectionString,
                        "95d81ddd-7732-40f6-80cc-0014192523cf", "c0fb00c2-6cf3-45bb-95c1-8e41207ef1df",
                        "شما ورژن 6 داشته اید و اکنون ورژن 7 نرم افزار تلسا را نصب کرده اید در صورت تمایل به انتقال دفترچه تلفن قدیم خود"
                        + " به ورژن جدید دکمه اجرا را کلیک نمایید ", "", true,
                        "953268d9-6779-42d9-bc3b-296179158ef4",
                        ref strError))
            {
                m_LogFile.AddReportLog("Add alarm for CompanyPerson", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }

            strError = "";

            if (main.NewAlarm(m_strTelsaCoConnectionString,
                       "95d81ddd-7732-40f6-80cc-0014192523cf", "c0fb00c2-6cf3-45bb-95c1-8e41207ef1df",
                       "شما ورژن 6 داشته اید و اکنون ورژن 7 نرم افزار تلسا را نصب کرده اید در صورت تمایل به انتقال تنظیمات مربوط به مرکز"
                       + " تلفن خود به ورژن جدید دکمه اجرا را کلیک نمایید ", "", true,
                       "c9e27a15-0bda-4cad-b6de-5f198d9390e3",
                       ref strError))
            {
                m_LogFile.AddReportLog("Add alarm for CallCenter", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// The database counts as present when a connection with the service's connection string
        /// opens. Any failure, such as a wrong server or a login error, returns false and is
        /// logged.
        /// </summary>
        private bool TelsaCoIsExist()
        {
            try
            {
                m_LogFile.AddReportLog("Start check TelsaCo DB existing", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                SqlConnection con = new SqlConnection(m_strTelsaCoConnectionString);
                con.Open();
                con.Close();

                m_LogFile.AddReportLog("TelsaCo DB is exist.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                return true;
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                return false;
            }
        }

        /// <summary>
        /// Looks up TelsaCo in master's sysdatabases and tests whether the data file path it
        /// records exists on this machine. It returns true only when the row exists and the file
        /// does not. A failed query or no row returns false.
        /// </summary>
        private bool TelsaCoIsSuspected()
        {
            string strScript = "select * from sysdatabases where name = 'TelsaCo'";
            string strError = "";
            DataSet dt = new DataSet();
            if (MSISQL.clsGeneralTools.FillDataSet(m_strTelsaCoConnectionString, strScript, ref dt, ref strError, "Master"))
            {
                if (dt.Tables[0].Rows.Count != 0)
                {
                    // The first row's filename column holds the path of the primary data file.
                    string strPath = dt.Tables[0].Rows[0]["filename"].ToString();
                    if (!File.Exists(strPath))
                    {
                        m_LogFile.AddReportLog("TelsaCo is suspected", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                        return true;
                    }
                    else
                        return false;
                }
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }


            return false;

        }
        /// <summary>
        /// Drops the whole TelsaCo database through master; the result is only logged, and the
        /// caller goes on either way.
        /// </summary>
        private void DeleteTelsaCo()
        {
            string strScript = "Drop Database TelsaCo";
            string strError = "";

            if (MSISQL.clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, strScript, ref strError, "Master"))
            {
                m_LogFile.AddSuccessfullyLog("Delete TelsaCo", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Creates the folder if needed and asks the server for a full TelsaCo backup into it with
        /// an empty file name part; success is logged only when the error text stays empty.
        /// </summary>
        private void BackUPTelsaCoDatabase(string strDirectoryPath)
        {
            try
            {
                if (!Directory.Exists(strDirectoryPath))
                {
                    Directory.CreateDirectory(strDirectoryPath);
                }
                string strScript = clsGenerateScript.GenerateBackupDatabaseScript("TelsaCo", strDirectoryPath, "");
                string strError = "";
                MSISQL.clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, strScript, ref strError);

                if (strError.Length != 0)
                {
                }
                else
                {
                    m_LogFile.AddSuccessfullyLog("Back up TelsaCo DB in " + strDirectoryPath, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Renames TelsaCo to TelsaCo_v0_ in three steps: single-user mode, rename, then multi-user
        /// mode on the new name. Each step runs only if the one before it succeeded, and the first
        /// failure is the one logged.
        /// </summary>
        private void RenameTelsaCoDatabase()
        {
            try
            {
                string strError = "";
                if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, MSISQL.clsGenerateScript.GenerateAlterDBSingleUser("TelsaCo"), ref strError))
                {
                    m_LogFile.AddExceptionLog("Convert TelsaCo to SingleUser. ex: " + strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
                else if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, MSISQL.clsGenerateScript.GenerateRenameDbScript("TelsaCo", "TelsaCo_v0_"), ref strError))
                {
                    m_LogFile.AddExceptionLog("Rename TelsaCo DB to TelsaCo_v0_ : EXEC sp_renamedb N'TelsaCo', N'TelsaCo_v0_';. ex: " + strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
                else if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, MSISQL.clsGenerateScript.GenerateAlterDBMultiUser("TelsaCo_v0_"), ref strError))
                {
                    m_LogFile.AddExceptionLog("Rename TelsaCo DB to TelsaCo_v0_ : ALTER DATABASE TelsaCo_v0_ SET MULTI_USER WITH ROLLBACK IMMEDIATE;. ex: " + strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
                else
                {
                    m_LogFile.AddSuccessfullyLog("Rename TelsaCo DB to TelsaCo_v0_", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog("Rename TelsaCo DB to TelsaCo_v0_. ex: " + ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Attaches TelsaCo from TelsaCo.MDF and TelsaCo_Log.LDF in the given folder. When both
        /// files are present the attach is tried. When only one is present, or the attach fails,
        /// the files found are copied into an ERROR subfolder, which is created only if it does not
        /// yet exist.
        /// </summary>
        private void AttachTelsaCoDatabase(string strDirectoryPath)
        {
            try
            {
                string strMDFFilePath = strDirectoryPath + "TelsaCo.MDF";
                string strMDFFLogFilePath = strDirectoryPath + "TelsaCo_Log.LDF";

                if (File.Exists(strMDFFilePath) || File.Exists(strMDFFLogFilePath))
                {
                    if (File.Exists(strMDFFilePath) && File.Exists(strMDFFLogFilePath))
                    {
                        string strScript = clsGenerateScript.GenerateAttchDatabaseScript("TelsaCo", strDirectoryPath);
                        string strError = "";
                        if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, strScript, ref strError))
                        {
                            // Copies are made only when the ERROR folder is new, so files copied
                            // on an earlier start are never overwritten.
                            if (!Directory.Exists(strDirectoryPath + "ERROR\\"))
                            {
                                Directory.CreateDirectory(strDirectoryPath + "ERROR\\");
                                File.Copy(strMDFFilePath, strDirectoryPath + "ERROR\\TelsaCo.MDF");
                                File.Copy(strMDFFLogFilePath, strDirectoryPath + "ERROR\\TelsaCo_Log.LDF");
                            }
                        }
                        else
                        {
                            m_LogFile.AddSuccessfullyLog("Attach TelsaCo DB in " + strDirectoryPath, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                        }
                    }
                    else if (!File.Exists(strMDFFilePath) && File.Exists(strMDFFLogFilePath))
                    {
                        if (!Directory.Exists(strDirectoryPath + "ERROR\\"))
                        {
                            Directory.CreateDirectory(strDirectoryPath + "ERROR\\");
                            File.Copy(strMDFFLogFilePath, strDirectoryPath + "ERROR\\TelsaCo_Log.LDF");
                        }
                    }
                    else if (File.Exists(strMDFFilePath) && !File.Exists(strMDFFLogFilePath))
                    {
                        if (!Directory.Exists(strDirectoryPath + "ERROR\\"))
                        {
                            Directory.CreateDirectory(strDirectoryPath + "ERROR\\");
                            File.Copy(strMDFFilePath, strDirectoryPath + "ERROR\\TelsaCo.MDF");
                        }
                    }
                }
                else
                {
                    m_LogFile.AddReportLog("The Database files are not existed.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }

        }
        
        /// <summary>
        /// Runs the TelsaCo.sql script from the utility folder batch by batch, replacing #SQLPATH
        /// with the database folder. A missing script file does nothing. Stopping the service ends
        /// the loop after the current batch.
        /// </summary>
        private void CreateTelsaCoDatabase(string strDatabaseDirectory)
        {
            string strErrorLocal = "";
            try
            {
                string strPath = Path.Combine(GetTarget(), "utility", "JalroTro", "Scripts", "TelsaCo") + Path.DirectorySeparatorChar;
                string strFileName = "TelsaCo.sql";
                if (File.Exists(strPath + strFileName))
                {
                    StreamReader sReader = new StreamReader(strPath + strFileName);
                    string str = sReader.ReadToEnd();
                    sReader.Close();

                    string[] separators = { "GO" };
                    // The split is case-sensitive, so only uppercase "GO" separates batches, and
                    // empty pieces are dropped.
                    string[] batches = str.Split(separators, StringSplitOptions.RemoveEmptyEntries);

                    string strDatabaseName = "TelsaCo";
                    for (int i = 0; i < batches.Count() && m_bContinue == true; i++)
                    {
                        string strBatch = batches[i];
                        if (strBatch.Length > 0)
                        {
                            strBatch = strBatch.Replace("#SQLPATH", strDatabaseDirectory);
                            // A "USE [name]" batch is not executed; it only picks the database for
                            // the batches after it. For example "\r\nUSE [TelsaCo]\r\n" split on
                            // spaces gives "[TelsaCo]\r\n" as the second part, which becomes
                            // "TelsaCo".
                            if (strBatch.ToUpper().Contains("USE ["))
                            {
                                string[] str2 = strBatch.Split(' ');
                                strDatabaseName = str2[1].Trim().Replace("[", "").Replace("]", "");
                            }
                            else
                            {
                                m_LogFile.AddReportLog("script : " + strBatch, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                if (MSISQL.clsGeneralTools.ExecuteCommand(m_strTelsaCoConnectionString, strBatch, ref strErrorLocal, strDatabaseName))
                                {
                                    m_LogFile.AddSuccessfullyLog("Execute script", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                }
                                else
                                {
                                    m_LogFile.AddExceptionLog(strErrorLocal, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                                }
                            }


                        }
                    }
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }


        }

        /// <summary>
        /// True only when the user table query succeeds and returns at least one row; a failed
        /// query is logged and gives false.
        /// </summary>
        private bool CheckImportDataInUserTable()
        {
            string strError = "";
            System.Data.DataTable dt = new System.Data.DataTable();
            bool bFl = MSISQL.clsGeneralTools.FillDataTable(m_strTelsaCoConnectionString, "select * from [dbo].[User] ", ref dt, ref strError);
            if (bFl)
            {
                if (dt.Rows.Count > 0)
                    return true;
                else
                    return false;
            }
            else
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }

            return false;
        }


        /// <summary>
        /// Tests whether the TelsaFrameWork table has the LockForTelsa column. Rows mean yes. A
        /// failed query also gives true, so no import is attempted when the check cannot run.
        /// </summary>
        private bool CheckTelsaFrameWorkTableIsInTelsaCompany()
        {
            string strScript = MSISQL.clsGenerateScript.GenerateExistanceColumnInTableScript("TelsaFrameWork", "LockForTelsa");
            System.Data.DataTable dt = new System.Data.DataTable();
            string strError = "";

            if (MSISQL.clsGeneralTools.FillDataTable(m_strTelsaCoConnectionString, strScript, ref dt, ref strError))
            {
                if (dt.Rows.Count > 0)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// When the marker column is missing, imports the TelsaFrameWork table first and then every
        /// XML table file from the Xml/Table2XML/TelsaCo folder beside the executable, and waits
        /// until the user table has data.
        /// </summary>
        private void ImportDataOFTelsaCoDatabase()
        {
            try
            {
                if (!CheckTelsaFrameWorkTableIsInTelsaCompany())
                {
                    m_LogFile.AddReportLog("Not Telsa", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                    // GetFiles throws when the folder is missing; the catch below logs it, and the
                    // import and the wait are skipped.
                    string[] strTableXmlFiles = System.IO.Directory.GetFiles(Path.Combine(GetTarget(), "Xml", "Table2XML", "TelsaCo"));
                    m_LogFile.AddReportLog("Get all xml files of tables : " + strTableXmlFiles.Count().ToString(), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                    clsImport import = new TFImportExport2Xml.clsImport(false);
                    System.Collections.Generic.List<string> lstTable = new System.Collections.Generic.List<string>();
                    // The framework table is imported on its own before the other files.
                    lstTable.Add("TelsaFrameWork");
                    import.ImportListOfTable(m_strTelsaCoConnectionString, "TelsaCo", lstTable, false, false, true);

                    import.ImportListOfFile(m_strTelsaCoConnectionString, strTableXmlFiles, false, false, false);

                    m_LogFile.AddReportLog("Import DB Xml Files", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                    // Polls every 500 ms with no time limit; only rows in the user table or a stop
                    // request end the wait.
                    while (!CheckImportDataInUserTable() && m_bContinue == true)
                    {
                        System.Threading.Thread.Sleep(500);
                    }
                }
                else
                {
                    m_LogFile.AddReportLog("Here is Telsa, No Import", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);

                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Opens and closes a connection; any exception, including one from a malformed string,
        /// gives false.
        /// </summary>
        private bool TestConnection(string strConnectionString)
        {
            try
            {
                SqlConnection con = new SqlConnection(strConnectionString);
                con.Open();
                con.Close();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Tests the stored connection string with its database part removed, so the server can be
        /// reached even when the database does not exist yet. It returns the full string when that
        /// test passes, or an empty string when it fails.
        /// </summary>
        private string TryLastConnectionString()
        {
            ZendeZa.clsXmlSearch xmlSearch = new ZendeZa.clsXmlSearch();
            string strCon = xmlSearch.GetLastConnectionString();
            string strMaster = CreateMasterConnectionString(strCon);
            m_LogFile.AddReportLog("Last Connection string : " + HidePassword(strCon), (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            if (TestConnection(strMaster))
            {
                m_LogFile.AddReportLog("Connected to SQL with Last Connection string.", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                return strCon;
            }
            else
            {
                m_LogFile.AddReportLog("Can not connecto to SQL with Last Connection string!", (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
                return "";
            }
        }

        /// <summary>
        /// Saves a connection string through the XML search helper and logs its error text if the
        /// save reports failure.
        /// </summary>
        private void SetLastConnectionString(string strConnectionString)
        {
            string strError = "";
            ZendeZa.clsXmlSearch xmlSearch = new ZendeZa.clsXmlSearch();
            if (!xmlSearch.SetLastConnectionString(strConnectionString, ref strError))
            {
                m_LogFile.AddExceptionLog(strError, (int)clsLog.eLogType.MSG, (int)eComponent.TelsaIVR);
            }
        }

        /// <summary>
        /// Keeps the stored server name when, in upper case, it equals this machine's name or the
        /// first IPv4 address it resolves to; any other value is replaced by the machine name.
        /// </summary>
        private void SetJalroTroName(string strConnectionString)
        {
            MSITelsaCoDBMng.clsGeneralSetting generalSetting = new MSITelsaCoDBMng.clsGeneralSetting(strConnectionString);
            string strTelsaName = generalSetting.GetStrValue_WithoutEncription("4a07c1b0-e6f4-4223-9212-528896c228b8", (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
            if (strTelsaName.ToUpper() != Environment.MachineName && strTelsaName.ToUpper() != GetIP(strTelsaName))
            {
                generalSetting.UpdateStrValue_WithoutEncription("4a07c1b0-e6f4-4223-9212-528896c228b8", Environment.MachineName, (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
            }
        }

        /// <summary>
        /// Resolves a host name to its first IPv4 address in text form. A name with no IPv4 address
        /// makes First throw, which also ends in the catch.
        /// </summary>
        public string GetIP(string strMachineName)
        {
            try
            {
                IPAddress ipAddress = System.Net.Dns.GetHostEntry(strMachineName)
                                                    .AddressList
                                                    .Where(o => o.AddressFamily == System.Net.Sockets.AddressFamily.InterNetwork)
                                                    .First();
                return ipAddress.ToString();
            }
            catch (Exception)
            {
                return "";      // a name that does not resolve is no address of this machine
            }
        }

        /// <summary>
        /// Removes the database part from a connection string by dropping every part containing
        /// "INITIAL CATALOG" or "DATABASE" and every empty part. For example "Data Source=s;Initial
        /// Catalog=TelsaCo;User ID=u;" becomes "Data Source=s;User ID=u;".
        /// </summary>
        private string CreateMasterConnectionString(string strTelsaCoConnectionString)
        {
            string strMasterConnectionString = "";
            string[] strArray = strTelsaCoConnectionString.Split(';');
            for (int i = 0; i < strArray.Count(); i++)
            {
                if (strArray[i].ToUpper().Contains("INITIAL CATALOG") || strArray[i].ToUpper().Contains("DATABASE"))
                {

                }
                else
                {
                    int nLen = strArray[i].Length;
                    if (nLen == 0)
                    {

                    }
                    else
                    {
                        // Each kept part is followed by ";", so the result always ends with one
                        // when it is not empty.
                        strMasterConnectionString = strMasterConnectionString + strArray[i] + ";";
                    }
                }
            }
            return strMasterConnectionString;
        }

        /// <summary>
        /// Returns the connection string with any password replaced by asterisks, for logging. For
        /// example "User ID=u;Password=p" becomes "User ID=u;Password=*****". A string the builder
        /// cannot parse gives an empty result instead of an exception.
        /// </summary>
        private string HidePassword(string strConnectionString)
        {
            try
            {
                SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(strConnectionString);
                if (builder.Password.Length > 0)
                    builder.Password = "*****";
                return builder.ConnectionString;
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Reads the configured channel count as an integer; DoWork passes it to the licence check,
        /// and a value of 0 skips that check in eCheckLicsence.
        /// </summary>
        private int GetAllChannelCount()
        {
            MSITelsaCoDBMng.clsGeneralSetting generalSetting = new MSITelsaCoDBMng.clsGeneralSetting(m_strTelsaCoConnectionString);
            return generalSetting.GetIntValue
                                        ("edb5c9dc-7e89-4117-b239-333b6345384a",
                                        (int)MSITelsaCoDBMng.clsTelsaFramWork.eTableShared_Versioning.eTfrMw);
        }

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only the designer container is disposed here; the threads, UDP objects and log are
			// handled in OnStop.
			if( disposing && ( components != null ) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.ServiceName = "JalroTro";
		}
		#endregion
	}
}
