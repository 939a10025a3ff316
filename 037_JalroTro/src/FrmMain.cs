/*
 * Runs a supervisor form. Pressing start reads a saved connection string, opens a log and launches
 * a worker thread that steps through fixed states: database setup, a licence check, starting the
 * configured child processes, then an hourly licence recheck. On its first visit to the final
 * state the worker also starts two more threads: one makes an hourly database backup, and one
 * restarts stopped child processes every 30 seconds while a licence is held. Remote control
 * arrives as text commands over TCP, through the log object's event, and as a UDP request on port
 * 2050 that is answered through a sender built with 2000. The threads and handlers share
 * m_bContinue, m_bHasLisecne, the connection string and the m_qProjects list; pressing stop clears
 * m_bContinue, stops the child processes, aborts the worker and closes the log.
 */
using BriraTix;
using BRIREVEL;
using MSITelsaCoDBMng;
using MSIUDP;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;
using System.Windows.Forms;

namespace JalroTro
{
    public partial class FrmMain : Form
    {
        public FrmMain()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Resets m_eServiceStatus and m_bContinue before any thread starts, so DoWork begins at
        /// eStart and the loops run even after an earlier stop cleared the flag. The log is built
        /// before m_thWork starts because every thread and handler writes to it. Only m_thWork is
        /// started here; m_thBackup and m_thCheckProject are created unstarted, and DoWork starts
        /// them when it reaches eFinish.
        /// </summary>
        private void btnStart_Click(object sender, EventArgs e)
        {
            m_eServiceStatus = eServiceStatus.eStart;
            m_bContinue = true;
            m_strNorvivexCoConnectionString = new ZendeZa.clsXmlSearch().GetLastConnectionString();
            JalroTro.m_LogFile = m_LogFile = new clsLog("JalroTro", true, 2000);
            // TCP commands arrive through an event raised by the log object and are handled by
            // m_TcpServer_Rec.
            m_LogFile.m_eventTcpReceived += new clsLog.TcpReceivedHandler(m_TcpServer_Rec);
            m_thWork = new Thread(new ThreadStart(DoWork));
            m_thBackup = new Thread(new ThreadStart(DoBackup));
            m_thCheckProject = new Thread(new ThreadStart(CheckProject));
            m_LogFile.AddReportLog("The main Thread is starting ...", 1, 3);
            m_thWork.Start();
            // The receiver's event runs m_udpReceiver_Rec, which replies through m_udpSender.
            m_udpReceiver = new clsUDPReceiver(2050);
            m_udpReceiver.m_eventReceived += new clsUDPReceiver.RecHandler(m_udpReceiver_Rec);
            m_udpReceiver.Start();
            m_udpSender = new clsUDPSender(2000);
        }
        /// <summary>
        /// Does nothing if start was never pressed, since m_thWork is only assigned there. Clearing
        /// m_bContinue lets DoBackup and CheckProject leave their loops within about a second,
        /// because their waits are one-second sleeps that test the flag. m_thWork is aborted rather
        /// than waited on, and the log is closed last so the earlier steps can still write to it.
        /// </summary>
        private void btnStop_Click(object sender, EventArgs e)
        {
            if (m_thWork == null)
            {
                return;
            }
            m_bContinue = false;
            try
            {
                m_udpReceiver.Stop();
                int i = 0;
                // Each child process is stopped in its own try block, so one failure does not skip
                // the rest; if m_udpReceiver.Stop throws, the outer catch logs it and no process
                // is stopped.
                while (i < m_qProjects.Count)
                {
                    try
                    {
                        m_qProjects[i].Stop();
                    }
                    catch
                    {
                    }
                    i++;
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
            }
            m_thWork.Abort();

            m_LogFile.Close();
        }
        /// <summary>
        /// Every message is logged, but only a client whose m_State is eAuthencated gets an answer;
        /// any other client gets no reply. Commands are compared after ToLower, so "ProjectList?"
        /// and "projectlist?" match alike. The query commands need an exact match, while start,
        /// stop and restart are found with Contains. Branch order therefore matters: "restart:x!"
        /// also contains "start:", so the start branch excludes it explicitly.
        /// </summary>
        private void m_TcpServer_Rec(clsAcceptableClient c, string strMsg)
        {
            m_LogFile.AddReportLog("TCP Received : " + strMsg, 1, 3);
            if (c.m_State == clsAcceptableClient.eClientState.eAuthencated)
            {
                if (strMsg.ToLower() == "?")
                {
                    c.SendMsg("ConnectionString?     -> Get ConnectionString");
                    c.SendMsg("ProjectList?          -> Get List of active projects");
                    c.SendMsg("MachineCode?          -> Get Machine Code");
                    c.SendMsg("Restart:ProjectName!  -> Restart The ProjectName");
                    c.SendMsg("Start:ProjectName!    -> Start The ProjectName");
                    c.SendMsg("Stop:ProjectName!     -> Stop The ProjectName");

                    m_LogFile.AddReportLog("TCP Sent : ConnectionString?     -> Get ConnectionString", 0, 3);
                    m_LogFile.AddReportLog("TCP Sent : ProjectList?          -> Get List of active projects", 0, 3);
                    m_LogFile.AddReportLog("TCP Sent : MachineCode?          -> Get Machine Code", 0, 3);
                    m_LogFile.AddReportLog("TCP Sent : Restart:ProjectName!  -> Restart The ProjectName", 0, 3);
                    m_LogFile.AddReportLog("TCP Sent : Start:ProjectName!    -> Start The ProjectName", 0, 3);
                    m_LogFile.AddReportLog("TCP Sent : Stop:ProjectName!     -> Stop The ProjectName", 0, 3);
                }
                else if (strMsg.ToLower() == "connectionstring?")
                {
                    // The connection string is sent only in encrypted form, and the log records
                    // asterisks in its place.
                    c.SendMsg("ConnectionString : " + MSIEncryption.clsStringCipher.Encrypt(m_strNorvivexCoConnectionString, "ENCRYPTION_KEY_PLACEHOLDER"));
                    m_LogFile.AddReportLog("TCP Sent : ConnectionString : ***", 0, 3);
                }
                else if (strMsg.ToLower() == "projectlist?")
                {
                    // Example with two projects: the client receives "ProjectList : 2 project",
                    // then "     0 : " plus the first name and "     1 : " plus the second.
                    c.SendMsg("ProjectList : " + m_qProjects.Count.ToString() + " project");
                    m_LogFile.AddReportLog("TCP Sent : ProjectList : " + m_qProjects.Count.ToString() + " project", 0, 3);

                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        c.SendMsg("     " + i.ToString() + " : " + m_qProjects[i].GetName());
                        m_LogFile.AddReportLog("TCP Sent :      " + i.ToString() + " : " + m_qProjects[i].GetName(), 0, 3);
                    }
                }
                else if (strMsg.ToLower() == "machinecode?")
                {
                    // GeneratedCode is called twice, once for the reply and once for the log line.
                    c.SendMsg(MachineCodeGenerator.CodeGenerator.GeneratedCode());
                    m_LogFile.AddReportLog("TCP Sent : " + MachineCodeGenerator.CodeGenerator.GeneratedCode(), 0, 3);
                }
                else if (strMsg.ToLower().Contains("start:") && (!strMsg.ToLower().Contains("restart:")))
                {

                    bool bExist = false;
                    // The name is the message with every "start:" and "!" removed, then trimmed,
                    // and it is matched by substring. "Start:Cam!" gives "cam" and starts each
                    // project whose lowercased name contains "cam", possibly several. An empty
                    // name such as "start:!" matches every project, since any string contains the
                    // empty string.
                    string strProjectName = strMsg.ToLower().Replace("start:", "").Replace("!", "").Trim();
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        if (m_qProjects[i].GetName().ToLower().Contains(strProjectName.ToLower()))
                        {
                            bExist = true;
                            m_qProjects[i].Start();
                        }
                    }

                    // bExist only reports whether any name matched; the return value of Start is
                    // not checked.
                    if (!bExist)
                    {
                        c.SendMsg("Your project name is not in my list.");
                        m_LogFile.AddReportLog("TCP Sent : Your project name is not in my list.", 0, 3);
                    }
                }
                else if (strMsg.ToLower().Contains("stop:"))
                {

                    bool bExist = false;
                    // Matching works as in the start branch: "stop:ab!" stops every project whose
                    // lowercased name contains "ab".
                    string strProjectName = strMsg.ToLower().Replace("stop:", "").Replace("!", "").Trim();
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        if (m_qProjects[i].GetName().ToLower().Contains(strProjectName.ToLower()))
                        {
                            bExist = true;
                            m_qProjects[i].Stop();
                        }
                    }

                    if (!bExist)
                    {
                        c.SendMsg("Your project name is not in my list.");
                        m_LogFile.AddReportLog("TCP Sent : Your project name is not in my list.", 0, 3);
                    }
                }
                else if (strMsg.ToLower().Contains("restart:"))
                {

                    bool bExist = false;
                    // Matching works as in the start branch; Restart is called on each project
                    // whose name contains the given text.
                    string strProjectName = strMsg.ToLower().Replace("restart:", "").Replace("!", "").Trim();
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        if (m_qProjects[i].GetName().ToLower().Contains(strProjectName.ToLower()))
                        {
                            bExist = true;
                            m_qProjects[i].Restart();
                        }
                    }

                    if (!bExist)
                    {
                        c.SendMsg("Your project name is not in my list.");
                        m_LogFile.AddReportLog("TCP Sent : Your project name is not in my list.", 0, 3);
                    }
                }
                else
                {
                    // Any message from an authenticated client that matches none of the patterns
                    // above, including an empty one, gets this reply.
                    c.SendMsg("Invalid Command");
                    m_LogFile.AddReportLog("TCP Sent : Invalid Command", 0, 3);
                }
            }

        }
        /// <summary>
        /// Answers only an exact, case-sensitive match of the request string; everything else is
        /// dropped with no reply. The reply joins the machine name, the setting stored under the
        /// fixed key and the encrypted connection string, with "***" as separator. The setting is
        /// read fresh from the database on each request.
        /// </summary>
        private void m_udpReceiver_Rec(string strRec)
        {
            if (strRec == "GetJalroTro!")
            {
                clsGeneralSetting gs = new clsGeneralSetting(m_strNorvivexCoConnectionString);
                string strIpPort = gs.GetStrValue_WithoutEncription("cde031ae-73eb-4968-932b-df12a345266a", 1);
                m_udpSender.Send("JalroTro:" + Environment.MachineName + "***" + strIpPort + "***" + MSIEncryption.clsStringCipher.Encrypt(m_strNorvivexCoConnectionString, "ENCRYPTION_KEY_PLACEHOLDER"));
            }
        }
        /// <summary>
        /// Result of ScriptMustBeExecuted: the second line of the update file maps "0" to
        /// eCreateImport, "2" to eCreate and anything else to eNone, while an unreadable file gives
        /// eCreateImport.
        /// </summary>
        enum eScriptStatus
        {
            eCreateImport = 0,
            eNone = 1,
            eCreate = 2
        }
        /// <summary>
        /// Result of GetVesion: e_7 when its table query returns 1, e_6 when it returns anything
        /// else, and e_None when the query fails or returns no rows.
        /// </summary>
        enum eVersion
        {
            e_None = 0,
            e_6 = 6,
            e_7 = 7
        }
        /// <summary>
        /// States of DoWork, visited in declared order; eFinish either stays put or returns to
        /// eCheckLicsence when the licence check fails.
        /// </summary>
        enum eServiceStatus
        {
            eStart = 0,
            eDodatabaseTask = 1,
            eCheckLicsence = 2,
            eStartProject = 3,
            eFinish = 4
        }

        /// <summary>
        /// Shared by all three worker threads; each of their loops and one-second waits tests it,
        /// so clearing it ends them.
        /// </summary>
        private bool m_bContinue = true;
        /// <summary>
        /// Written by btnStart_Click and by DoWork as it moves between states; only DoWork reads
        /// it.
        /// </summary>
        private FrmMain.eServiceStatus m_eServiceStatus = eServiceStatus.eStart;
        /// <summary>
        /// Built in the eDodatabaseTask state and used by eStartProject to load each project row,
        /// so it is null until that state succeeds.
        /// </summary>
        clsNorvivexFramWork m_DB;

        clsLog m_LogFile;

        /// <summary>
        /// m_thWork runs DoWork, m_thBackup runs DoBackup and m_thCheckProject runs CheckProject;
        /// all three are created anew on each start.
        /// </summary>
        private Thread m_thWork;
        private Thread m_thBackup;
        private Thread m_thCheckProject;

        private clsUDPReceiver m_udpReceiver;
        private clsUDPSender m_udpSender;

        /// <summary>
        /// Empty until btnStart_Click loads it; every database, setting and licence call in this
        /// class uses it.
        /// </summary>
        private string m_strNorvivexCoConnectionString = "";
        /// <summary>
        /// Set by each licence check in DoWork; while it is false, CheckProject does not restart
        /// stopped processes.
        /// </summary>
        private bool m_bHasLisecne = false;

        /// <summary>
        /// Filled by ExecuteProcess on the worker thread and read by the TCP handler, CheckProject
        /// and btnStop_Click. Nothing in this class removes entries, so a second pass through
        /// eStartProject after a lost licence adds new entries beside the earlier ones.
        /// </summary>
        private List<clsProcess> m_qProjects = new List<clsProcess>();

        /// <summary>
        /// Keeps only the most recently written file in strDirectory and deletes every other file
        /// at its top level; a missing or empty directory is left alone. Example: if 03_10.bak was
        /// written before 05_08.bak, only 05_08.bak remains. Any failure, such as a file in use, is
        /// logged and stops further deletions in that call.
        /// </summary>
        private void ManageBackupFile(string strDirectory)
        {
            try
            {
                if (Directory.Exists(strDirectory))
                {
                    DirectoryInfo d = new DirectoryInfo(strDirectory);
                    int iNumberOfFile = Directory.GetFiles(strDirectory).Length;
                    m_LogFile.AddReportLog(strDirectory + " has " + iNumberOfFile.ToString(), 1, 3);
                    if (iNumberOfFile > 0)
                    {
                        // The newest file is chosen by LastWriteTime and then recognized by its
                        // name, which is unique within one directory.
                        var file = d.GetFiles().OrderByDescending(f => f.LastWriteTime).First();
                        var allFiles = d.GetFiles();
                        foreach (FileInfo f in allFiles)
                        {
                            if (f.Name != file.Name)
                            {
                                File.Delete(f.FullName);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// Builds the previous month's backup folder as the main directory, then a four-digit year
        /// and a two-digit month, each followed by a separator. In month 5 of year Y the result
        /// ends in Y\04\; in month 1 it wraps to (Y-1)\12\.
        /// </summary>
        private string GetBackupDirectoryOfLastMonth(string strMainDirectory)
        {
            int iMonth = DateTime.Now.Month;
            int iYear = DateTime.Now.Year;
            if (iMonth == 1)
            {
                iMonth = 12;
                iYear--;
            }
            else
            {
                iMonth--;
            }
            return strMainDirectory + iYear.ToString("0000") + Path.DirectorySeparatorChar + iMonth.ToString("00") + Path.DirectorySeparatorChar;
        }
        /// <summary>
        /// Loops once an hour: the wait is 3600 one-second sleeps that end early when m_bContinue
        /// is cleared. The backup is named by day and hour, so at most one is made per hour: day 7
        /// during hour 9 gives 07_09, inside a year\month folder under the Backup folder. Before
        /// each new backup the current and previous month folders are pruned to their newest file.
        /// Errors in one pass are logged, and the next pass still runs an hour later.
        /// </summary>
        private void DoBackup()
        {
            while (m_bContinue)
            {
                try
                {
                    // GetDatabaseDirectory also creates the database folder if it is missing.
                    string strBackupMainDirectory = GetDatabaseDirectory() + "Backup" + Path.DirectorySeparatorChar;
                    m_LogFile.AddReportLog("Main Dir for Backup : " + strBackupMainDirectory, 1, 3);
                    try
                    {
                        string strDirecotryPath = strBackupMainDirectory + DateTime.Now.Year.ToString("0000") + Path.DirectorySeparatorChar + DateTime.Now.Month.ToString("00") + Path.DirectorySeparatorChar;
                        if (!Directory.Exists(strDirecotryPath))
                        {
                            Directory.CreateDirectory(strDirecotryPath);
                            m_LogFile.AddReportLog("Create the Backup Dir : " + strDirecotryPath, 1, 3);
                        }
                        string strFileName = DateTime.Now.Day.ToString("00") + "_" + DateTime.Now.Hour.ToString("00");

                        // A file for the current day and hour means this hour's backup already
                        // exists, so the pass does nothing.
                        if (File.Exists(strDirecotryPath + strFileName + ".bak"))
                        {
                        }
                        else
                        {
                            m_LogFile.AddReportLog("Current Dir for Backup : " + strDirecotryPath, 1, 3);
                            m_LogFile.AddReportLog("The file is not existed, " + strDirecotryPath + strFileName + ".bak", 1, 3);
                            // Pruning runs before the new backup is written, so after a successful
                            // pass the current month folder holds the newest earlier backup plus
                            // the new one.
                            ManageBackupFile(strDirecotryPath);
                            ManageBackupFile(GetBackupDirectoryOfLastMonth(strBackupMainDirectory));

                            string strBackupScript = MSISQL.clsGenerateScript.GenerateBackupDatabaseScript("TelsaCo", strDirecotryPath, strFileName);
                            // Newlines in the script are replaced so that it fits on one log line.
                            m_LogFile.AddReportLog("Backup script : " + strBackupScript.Replace(Environment.NewLine, "   "), 1, 3);
                            string strEx ="";
                            // ExecuteCommand reports success through its return value and fills
                            // strEx with the error text when it fails.
                            if (MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, strBackupScript, ref strEx))
                            {
                                m_LogFile.AddReportLog("Backup database : " + strFileName, 1, 3);
                            }
                            else
                            {
                                m_LogFile.AddExceptionLog("Backup database : " + strFileName + ", " + strEx, 1, 3);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        m_LogFile.AddExceptionLog(ex.Message, 1, 3);
                    }
                }
                catch (Exception ex)
                {
                    m_LogFile.AddExceptionLog(ex.Message, 1, 3);
                }
                for (int i = 0; (i < 3600) && m_bContinue; i++)
                {
                    Thread.Sleep(1000);
                }
            }
        }
        /// <summary>
        /// Runs the service state machine, one state per loop pass, until m_bContinue is cleared or
        /// the thread is aborted. An exception escaping a state is logged and the state is left
        /// unchanged, so the same state runs again on the next pass. eCheckLicsence, which fails
        /// without throwing, waits five seconds and checks again.
        /// </summary>
        private void DoWork()
        {
            while (m_bContinue)
            {
                try
                {
                    switch (m_eServiceStatus)
                    {
                        case eServiceStatus.eStart:
                            m_LogFile.AddReportLog("STATE --> Start", 1, 3);
                            m_eServiceStatus = eServiceStatus.eDodatabaseTask;
                            break;
                        case eServiceStatus.eDodatabaseTask:
                            m_LogFile.AddReportLog("STATE --> DatabaseTask", 1, 3);
                            try
                            {
                                m_LogFile.AddReportLog("Finish database task.", 1, 3);
                                // The state advances only if building the framework object,
                                // writing the machine name setting and clearing the cache all
                                // return. A throw leaves the state unchanged, and the loop retries
                                // at once with no delay. A cache clear that only returns false is
                                // logged and does not block the advance.
                                m_DB = new clsNorvivexFramWork(m_strNorvivexCoConnectionString);
                                SetJalroTroName(m_strNorvivexCoConnectionString);
                                CleareCache();
                                m_eServiceStatus = eServiceStatus.eCheckLicsence;
                            }
                            catch (Exception ex)
                            {
                                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
                            }
                            break;
                        case eServiceStatus.eCheckLicsence:
                            m_LogFile.AddReportLog("STATE --> CheckLicense", 1, 3);
                            {
                                // Without a valid licence the state stays eCheckLicsence, and the
                                // thread waits ten half-second sleeps, five seconds in all, before
                                // checking again; these waits do not test m_bContinue.
                                if (!TFLicenceGeneralTools.clsCheck.CheckVer7Plus(m_strNorvivexCoConnectionString, false))
                                {
                                    m_bHasLisecne = false;
                                    m_LogFile.AddReportLog("No License Version7!", 1, 3);
                                    for (int i = 0; i < 10; i++)
                                    {
                                        Thread.Sleep(500);
                                    }
                                }
                                else
                                {
                                    m_bHasLisecne = true;
                                    m_LogFile.AddReportLog("License Version7 is OK", 1, 3);

                                    if (File.Exists(GetTarget() + "lic.txt"))
                                    {
                                        File.Delete(GetTarget() + "lic.txt");
                                    }
                                    // On success the licence code is written to lic.txt beside the
                                    // assembly, replacing any earlier file, before the state moves
                                    // on to starting projects.
                                    StreamWriter sw = new StreamWriter(GetTarget() + "lic.txt");
                                    sw.WriteLine(TFLicenceGeneralTools.clsCheck.GetLicenceCode(m_strNorvivexCoConnectionString));
                                    sw.Close();


                                    m_eServiceStatus = eServiceStatus.eStartProject;
                                }
                            }
                            break;
                        case eServiceStatus.eStartProject:
                            m_LogFile.AddReportLog("STATE --> StartProjects", 1, 3);
                            // GetSubserviceExe runs outside the try blocks here, so a throw is
                            // caught by the outer handler and the whole state runs again.
                            List<clsSharedColumnTelsaFrameWork_CacheRow> lst = GetSubserviceExe();

                            List<clsSharedColumnTelsaFrameWork_CacheRow> lstDataRow = lst.ToList();
                            m_LogFile.AddReportLog("Get project names from DB", 1, 3);
                            int iMaxCount = 0;
                            try
                            {
                                iMaxCount = lst.Count();
                                m_LogFile.AddReportLog("Number of project = " + iMaxCount.ToString(), 1, 3);
                            }
                            catch (Exception ex)
                            {
                                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
                            }
                            // Polls every three seconds until the list has entries; a failing
                            // Count leaves iMaxCount at 0, so polling goes on.
                            while (iMaxCount == 0)
                            {
                                Thread.Sleep(3000);
                                lst = GetSubserviceExe();
                                lstDataRow = lst.ToList();
                                m_LogFile.AddReportLog("Get project names from DB", 1, 3);
                                try
                                {
                                    iMaxCount = lst.Count();
                                    m_LogFile.AddReportLog("Number of project = " + iMaxCount.ToString(), 1, 3);
                                }
                                catch (Exception ex)
                                {
                                    m_LogFile.AddExceptionLog(ex.Message, 1, 3);
                                }
                            }
                            try
                            {
                                for (int i = 0; i < lst.Count(); i++)
                                {
                                    clsNorvivexFramWork.clsRow r = new clsNorvivexFramWork.clsRow();
                                    string strMsg = "";
                                    // Each list entry supplies an id. The m_strData of the
                                    // matching row is the executable name passed to
                                    // ExecuteProcess, and rows flagged m_bNoActive are skipped.
                                    r = m_DB.GetRow("TelsaFrameWork", lstDataRow[i].m_strId, ref strMsg);
                                    m_LogFile.AddReportLog(i.ToString() + "-" + r.m_strData + " : " , 1, 3);
                                    try
                                    {
                                        if (!r.m_bNoActive)
                                        {
                                            ExecuteProcess(r.m_strData);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        // A failed start of one project is logged, and the loop
                                        // goes on with the next.
                                        m_LogFile.AddExceptionLog("start Project " + GetTarget() + r.m_strData + ". ex: " + ex.Message, 1, 3);
                                    }
                                }
                                // Reached once the loop ends, even if some projects failed to
                                // start. Only an exception outside the per-project try, for
                                // example from GetRow, keeps the state, and then every start is
                                // repeated on the next pass.
                                m_eServiceStatus = eServiceStatus.eFinish;
                            }
                            catch (Exception ex)
                            {
                                m_LogFile.AddExceptionLog("Start dll. ex: " + ex.Message, 1, 3);
                            }
                            break;
                        case eServiceStatus.eFinish:
                            // ThreadState is a flags value, so the Unstarted bit is tested. A
                            // thread that has been started no longer carries that bit, so each
                            // thread is started only on the first visit to eFinish.
                            if ((m_thBackup.ThreadState & System.Threading.ThreadState.Unstarted) != 0)
                            {
                                m_thBackup.Start();
                            }
                            if ((m_thCheckProject.ThreadState & System.Threading.ThreadState.Unstarted) != 0)
                            {
                                m_thCheckProject.Start();
                            }
                            m_LogFile.AddReportLog("STATE --> Finish", 1, 3);
                            // Waits about an hour in one-second steps, leaving early if
                            // m_bContinue is cleared, and then checks the licence again.
                            for (int i = 0; (i < 3600) && m_bContinue; i++)
                            {
                                Thread.Sleep(1000);
                            }
                            m_LogFile.AddReportLog("Check License Version7!", 1, 3);
                            // If the licence is gone, Stop is called for every tracked project and
                            // the state returns to eCheckLicsence; once the licence is valid
                            // again, eStartProject starts the projects afresh. If the licence is
                            // still valid the state stays eFinish, and the hourly wait repeats.
                            if (!TFLicenceGeneralTools.clsCheck.CheckVer7Plus(m_strNorvivexCoConnectionString, false))
                            {
                                m_bHasLisecne = false;
                                m_LogFile.AddReportLog("No License Version7!", 1, 3);
                                for (int i = 0; i < m_qProjects.Count; i++)
                                {
                                    if (m_qProjects[i].Stop())
                                    {
                                        // Only successful stops are logged; a false result is
                                        // passed over without a log entry.
                                        m_LogFile.AddSuccessfullyLog("Stop " + m_qProjects[i].GetName(), 1, 3);
                                    }
                                }
                                m_eServiceStatus = eServiceStatus.eCheckLicsence;
                            }
                            else
                            {
                                m_bHasLisecne = true;
                                m_LogFile.AddReportLog("License Version7 Is OK!", 1, 3);
                            }
                            break;
                    }
                }
                catch (Exception ex)
                {
                    m_LogFile.AddExceptionLog(ex.Message, 1, 3);
                }
            }
        }
        /// <summary>
        /// Every 30 seconds, while m_bHasLisecne is true, each tracked project that IsRun reports
        /// as stopped is started again and the outcome logged. While there is no licence it only
        /// waits, so projects stopped after a lost licence stay down. The wait is 30 one-second
        /// sleeps that end early when m_bContinue is cleared.
        /// </summary>
        private void CheckProject()
        {
            while (m_bContinue)
            {
                if (m_bHasLisecne)
                {
                    m_LogFile.AddReportLog("CheckProject", 1, 3);
                    for (int i = 0; i < m_qProjects.Count; i++)
                    {
                        if (!m_qProjects[i].IsRun())
                        {
                            m_LogFile.AddReportLog(m_qProjects[i].GetName() + " was stopped", 1, 3);
                            if (m_qProjects[i].Start())
                            {
                                m_LogFile.AddReportLog(m_qProjects[i].GetName() + " is started", 1, 3);
                            }
                            else
                            {
                                m_LogFile.AddErrorLog(m_qProjects[i].GetName() + " can not start", 1, 3);
                            }
                        }
                    }
                }
                for (int i = 0; (i < 30) && m_bContinue; i++)
                {
                    Thread.Sleep(1000);
                }
            }
        }
        /// <summary>
        /// Deletes all rows of the cache table through clsTFCache; a false result is logged with
        /// its message rather than thrown.
        /// </summary>
        private void CleareCache()
        {
            clsTFCache tf = new clsTFCache(m_strNorvivexCoConnectionString);
            string strMsg = "";
            if (tf.DeletAllInTF_TFCache(ref strMsg))
            {
                m_LogFile.AddReportLog("Cleare Cache Tbl", 1, 3);
            }
            else
            {
                m_LogFile.AddExceptionLog("Cleare Cache Tbl, " + strMsg, 1, 3);
            }
        }
        /// <summary>
        /// Reads the update file beside the assembly and splits its second line on ':'. Example:
        /// "Script:0" gives eCreateImport, "Script:2" gives eCreate and "Script:1" gives eNone. A
        /// missing file, a missing second line or a line without ':' throws, and the catch returns
        /// eCreateImport.
        /// </summary>
        private eScriptStatus ScriptMustBeExecuted()
        {
            try
            {
                StreamReader sr = new StreamReader(GetTarget() + "update");
                string strVersion = sr.ReadLine();
                string strScript = sr.ReadLine();
                string[] word = strScript.Split(':');
                sr.Close();
                if (word[1] == "0")
                {
                    return eScriptStatus.eCreateImport;
                }
                else if (word[1] == "2")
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
        /// Rewrites the update file, keeping its first line and setting the second to "Script:1",
        /// which ScriptMustBeExecuted reads as eNone. If the file cannot be read or written, the
        /// exception is dropped without a log entry, and a missing file is not created.
        /// </summary>
        private void ScriptIsExecuted()
        {
            try
            {
                StreamReader sr = new StreamReader(GetTarget() + "update");
                string strVersion = sr.ReadLine();
                sr.Close();
                string strScript = "Script:1";
                File.Delete(GetTarget() + "update");
                StreamWriter sw = new StreamWriter(GetTarget() + "update");
                sw.WriteLine(strVersion);
                sw.WriteLine(strScript);
                sw.Close();

            }
            catch (Exception ex)
            {

            }
        }
        /// <summary>
        /// strProject must end in a four-character extension such as ".exe", which is cut off to
        /// get the process name: "Cam.exe" gives "Cam". Every running process with that name is
        /// killed first, so a copy left from an earlier run is replaced. The clsProcess is added to
        /// m_qProjects before Start, so it stays tracked, and CheckProject can retry it, even if
        /// Start fails. A name shorter than four characters throws, the error is logged, and
        /// nothing is added.
        /// </summary>
        private void ExecuteProcess(string strProject)
        {
            try
            {
                string strProjectNameWithoutExe = strProject.Substring(0, strProject.Length - 4);
                var lst = System.Diagnostics.Process.GetProcessesByName(strProjectNameWithoutExe);
                foreach (Process pr in lst)
                {
                    pr.Kill();
                }
                clsProcess p = new clsProcess(strProject, m_strNorvivexCoConnectionString);
                m_qProjects.Add(p);
                p.Start();
                // A 100 ms pause separates successive launches in the eStartProject loop.
                Thread.Sleep(100);

            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog("Run the Project " + strProject + ". ex: " + ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// Stops the named service, waits up to the timeout for Stopped, then starts it and waits
        /// only for the time left of the same budget. Example: with a 10000 ms timeout and a stop
        /// that takes 3000 ms, the service has 7000 ms to reach Running. WaitForStatus throws a
        /// timeout exception if a status is not reached in time.
        /// </summary>
        private void RestartService(string serviceName, int timeoutMilliseconds)
        {
            ServiceController service = new ServiceController(serviceName);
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
        /// <summary>
        /// Returns the executing assembly's folder with a trailing separator; lic.txt, the update
        /// file, the SQL scripts and the XML tables are all found relative to it. An empty folder
        /// name is returned as an empty string, with no separator added.
        /// </summary>
        private string GetTarget()
        {
            string m_localDirectory = "";
            Assembly loadedAssembly = Assembly.GetExecutingAssembly();
            m_localDirectory = Path.GetDirectoryName(loadedAssembly.Location);
            if (m_localDirectory.Length > 0)
            {
                if (!m_localDirectory.EndsWith(Path.DirectorySeparatorChar.ToString()))
                {
                    m_localDirectory += Path.DirectorySeparatorChar;
                }
            }
            return m_localDirectory;
        }
        /// <summary>
        /// Runs one framework query with the search command type and the fixed key, then closes the
        /// framework object. The returned rows feed eStartProject, which uses each row's m_strId.
        /// </summary>
        private List<clsSharedColumnTelsaFrameWork_CacheRow> GetSubserviceExe()
        {
            Telsa4FrameWork.MainClass main = new Telsa4FrameWork.MainClass(m_strNorvivexCoConnectionString);
            Collection<Telsa4FrameWork.sTelsaFrameWorkInputs> input = new Collection<Telsa4FrameWork.sTelsaFrameWorkInputs>();
            input.Add(new Telsa4FrameWork.sTelsaFrameWorkInputs(Telsa4FrameWork.eCommandType.eSelectListOfStrDataBySearchingOfStrData, "d84c0025-1008-4a22-80f7-dcea552f78d3", ""));
            List<clsSharedColumnTelsaFrameWork_CacheRow> lst = main.MainFunc(input);
            main.Close();
            return lst;
        }
        /// <summary>
        /// Returns the m_strId of the first row found for strId under the fixed column key; an
        /// empty result makes LstLite96[0] throw.
        /// </summary>
        private String GetProjectOfSubService(string strId)
        {
            Telsa4FrameWork.MainClass main96 = new Telsa4FrameWork.MainClass(m_strNorvivexCoConnectionString);
            Collection<Telsa4FrameWork.sTelsaFrameWorkInputs> input96 = new Collection<Telsa4FrameWork.sTelsaFrameWorkInputs>();
            input96.Add(new Telsa4FrameWork.sTelsaFrameWorkInputs(Telsa4FrameWork.eCommandType.eSelectStrDataByStrDataAndStrColumn, strId, "9991d7d0-80f5-4433-890a-30bcaa1fc5f9"));
            List<clsSharedColumnTelsaFrameWork_CacheRow> lst96 = main96.MainFunc(input96);
            List<clsSharedColumnTelsaFrameWork_CacheRow> LstLite96 = lst96.ToList();
            String strStrData96 = LstLite96[0].m_strId;
            main96.Close();
            return strStrData96;
        }
        /// <summary>
        /// Returns the fixed database folder beside the assembly's folder, creating it if needed.
        /// The trailing separator is trimmed first so that GetDirectoryName yields the parent: an
        /// assembly in X\App\Bin\ gives X\App\ followed by that folder name.
        /// </summary>
        private string GetDatabaseDirectory()
        {
            string strPath = GetTarget();
            if (strPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                strPath = strPath.Substring(0, strPath.Length - 1);
            }
            string strDatabaseDirectory = Path.Combine(Path.GetDirectoryName(strPath), "NorvivexDB") + Path.DirectorySeparatorChar;
            if (!Directory.Exists(strDatabaseDirectory))
            {
                Directory.CreateDirectory(strDatabaseDirectory);
            }
            return strDatabaseDirectory;
        }
        /// <summary>
        /// The query returns a single 1 when the table named in it exists in that database, and 0
        /// otherwise, so 1 maps to e_7 and 0 to e_6. An empty result or a failed query is logged
        /// and gives e_None.
        /// </summary>
        private eVersion GetVesion()
        {
            string strQuery = "select case when exists((select '['+SCHEMA_NAME(schema_id)+'].['+name+']' As name FROM [NorvivexCo].sys.tables WHERE name = 'NorvivexFrameWork')) then 1 else 0 end";
            string strMsg = "";
            DataTable dt = new DataTable();
            if (MSISQL.clsGeneralTools.FillDataTable(m_strNorvivexCoConnectionString, strQuery, ref dt, ref strMsg))
            {
                if (dt.Rows.Count == 0)
                {
                    m_LogFile.AddErrorLog("Check Version of Database", 1, 3);
                    return eVersion.e_None;
                }
                else
                {
                    if (Convert.ToInt32(dt.Rows[0][0].ToString()) == 1)
                    {
                        return eVersion.e_7;
                    }
                    else
                    {
                        return eVersion.e_6;
                    }
                }
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
                return eVersion.e_None;
            }
        }
        /// <summary>
        /// Runs three conversion steps in order, tries each one even if an earlier step failed, and
        /// logs each result. bIsOk is AND-ed with every step, so it is true only when all three
        /// succeed. strMsg is cleared after each failure before it is passed to the next step.
        /// </summary>
        private bool ConvertVer6TO7()
        {
            string strMsg = "";
            bool bIsOk = true;
            bool bIsFunctionOk;
            TelsaConvertVer6ToVer7.clsMain objConvertVer6ToVer7 = new TelsaConvertVer6ToVer7.clsMain(m_strNorvivexCoConnectionString);

            bIsFunctionOk = objConvertVer6ToVer7.DeleteAllUsersFromUserTbl(ref strMsg);
            if (bIsFunctionOk)
            {
                m_LogFile.AddSuccessfullyLog("Delete all users from User table", 1, 3);
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
                strMsg = "";
            }
            bIsOk &= bIsFunctionOk;

            bIsFunctionOk = objConvertVer6ToVer7.DeleteAllConstraintFromCompanyPersonTbl(ref strMsg);
            if (bIsFunctionOk)
            {
                m_LogFile.AddSuccessfullyLog("Delete all Constraint from CompanyPerson table", 1, 3);
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
                strMsg = "";
            }
            bIsOk &= bIsFunctionOk;

            bIsFunctionOk = objConvertVer6ToVer7.RenameCompanyPersonTbl(ref strMsg);
            if (bIsFunctionOk)
            {
                m_LogFile.AddSuccessfullyLog("Rename CompanyPerson table", 1, 3);
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
                strMsg = "";
            }
            bIsOk &= bIsFunctionOk;

            return bIsOk;
        }
        /// <summary>
        /// Adds two alarms with the same two leading keys but a different message and a different
        /// final key. Each result is logged on its own, and the second alarm is attempted even if
        /// the first fails.
        /// </summary>
        private void AlarmForConvert6TO7()
        {
            string strMsg = "";
            TelsaAlarm.clsMain objAlarm = new TelsaAlarm.clsMain();
            if (objAlarm.NewAlarm(m_strNorvivexCoConnectionString,
                "95d81ddd-7732-40f6-80cc-0014192523cf",
            "c0fb00c2-6cf3-45bb-95c1-8e41207ef1df",
            "شما ورژن 6 داشته اید و اکنون ورژن 7 نرم افزار تلسا را نصب کرده اید در صورت تمایل به انتقال دفترچه تلفن قدیم خود به ورژن جدید دکمه اجرا را کلیک نمایید ",
            "",
            true,
                "953268d9-6779-42d9-bc3b-296179158ef4",
            ref strMsg))
            {
                m_LogFile.AddReportLog("Add alarm for CompanyPerson", 1, 3);
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
            }
            strMsg = "";
            if (objAlarm.NewAlarm(m_strNorvivexCoConnectionString,
                "95d81ddd-7732-40f6-80cc-0014192523cf",
            "c0fb00c2-6cf3-45bb-95c1-8e41207ef1df",
            "شما ورژن 6 داشته اید و اکنون ورژن 7 نرم افزار تلسا را نصب کرده اید در صورت تمایل به انتقال تنظیمات مربوط به مرکز تلفن خود به ورژن جدید دکمه اجرا را کلیک نمایید ",
            "",
            true,
                "c9e27a15-0bda-4cad-b6de-5f198d9390e3",
            ref strMsg))
            {
                m_LogFile.AddReportLog("Add alarm for CallCenter", 1, 3);
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
            }
        }
        /// <summary>
        /// Checks the SQL Server Express service by its fixed instance name. If it is not Running,
        /// the method starts it, waits five seconds and calls itself to look again with a new
        /// ServiceController. This repeats until the service reports Running or a call throws; any
        /// exception, whether from a missing service or a failed start, is logged under the
        /// not-installed message.
        /// </summary>
        private void CheckSqlService()
        {
            string serviceName = "MSSQL$SQLEXPRESS";
            ServiceController service = new ServiceController(serviceName);
            try
            {
                ServiceControllerStatus status = service.Status;
                if (status != ServiceControllerStatus.Running)
                {
                    m_LogFile.AddReportLog(serviceName + " is " + status.ToString(), 1, 3);
                    service.Start();
                    m_LogFile.AddReportLog("start" + serviceName, 1, 3);
                    Thread.Sleep(5000);
                    CheckSqlService();
                }
                else
                {
                    m_LogFile.AddReportLog(serviceName + " is running.", 1, 3);
                }

            }
            catch (Exception ex)
            {
                m_LogFile.AddReportLog(serviceName + " is not installed!", 1, 3);
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// True when a connection with the stored string opens; any failure is logged and gives
        /// false.
        /// </summary>
        private bool NorvivexCoIsExist()
        {
            try
            {
                SqlConnection conn = new SqlConnection(m_strNorvivexCoConnectionString);
                conn.Open();
                conn.Close();
                m_LogFile.AddReportLog("NorvivexCo DB is exist.", 1, 3);
                return true;
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
                return false;
            }
        }
        /// <summary>
        /// Looks up the database's row in sysdatabases through master and reports it as suspected
        /// when the file path in the filename column does not exist on disk. A missing row gives
        /// false, and so does a failed query, which is also logged.
        /// </summary>
        private bool NorvivexCoIsSuspected()
        {
            string strMsg = "";
            string strMainQuery = "select * from sysdatabases where name = 'NorvivexCo'";
            DataSet ds = new DataSet();
            if (MSISQL.clsGeneralTools.FillDataSet(m_strNorvivexCoConnectionString, strMainQuery, ref ds, ref strMsg, "Master"))
            {
                if (ds.Tables[0].Rows.Count != 0)
                {
                    string strFileLocation = ds.Tables[0].Rows[0]["filename"].ToString();
                    if (!File.Exists(strFileLocation))
                    {
                        m_LogFile.AddReportLog("NorvivexCo is suspected", 1, 3);
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
            }
            return false;

        }
        /// <summary>
        /// Drops the database while connected to master; the outcome is logged.
        /// </summary>
        private void DeleteNorvivexCo()
        {
            string strMsg = "";
            string strMainQuery = "Drop Database NorvivexCo";
            if (MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, strMainQuery, ref strMsg, "Master"))
            {
                m_LogFile.AddSuccessfullyLog("Delete NorvivexCo", 1, 3);
            }
            else
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
            }
        }
        /// <summary>
        /// Creates the target folder if needed and runs a backup script with an empty file name.
        /// Success is logged only when the returned message is empty; a non-empty message ends the
        /// method without a log entry.
        /// </summary>
        private void BackUPNorvivexCoDatabase(string strDirectoryPath)
        {
            try
            {
                if (!Directory.Exists(strDirectoryPath))
                {
                    Directory.CreateDirectory(strDirectoryPath);
                }
                string strMainQuery = MSISQL.clsGenerateScript.GenerateBackupDatabaseScript("NorvivexCo", strDirectoryPath, "");
                string strMsg = "";
                MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, strMainQuery, ref strMsg);
                if (strMsg.Length != 0)
                {
                }
                else
                {
                    m_LogFile.AddSuccessfullyLog("Back up NorvivexCo DB in " + strDirectoryPath, 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// Chains three commands, each run only if the one before it succeeded. The first sets the
        /// database to single user so that no other connection holds it, the second renames it with
        /// the _v0_ suffix, and the third returns the renamed database to multi user. The first
        /// failure is logged with its step and ends the chain.
        /// </summary>
        private void RenameNorvivexCoDatabase()
        {
            try
            {
                string strMsg = "";

                if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, MSISQL.clsGenerateScript.GenerateAlterDBSingleUser("NorvivexCo"), ref strMsg))
                {
                    m_LogFile.AddExceptionLog("Convert NorvivexCo to SingleUser. ex: " + strMsg, 1, 3);
                }
                else
                {
                    if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, MSISQL.clsGenerateScript.GenerateRenameDbScript("NorvivexCo", "NorvivexCo_v0_"), ref strMsg))
                    {
                        m_LogFile.AddExceptionLog("Rename NorvivexCo DB to NorvivexCo_v0_ : EXEC sp_renamedb N'NorvivexCo', N'NorvivexCo_v0_';. ex: " + strMsg, 1, 3);
                    }
                    else
                    {
                        if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, MSISQL.clsGenerateScript.GenerateAlterDBMultiUser("NorvivexCo_v0_"), ref strMsg))
                        {
                            m_LogFile.AddExceptionLog("Rename NorvivexCo DB to NorvivexCo_v0_ : ALTER DATABASE NorvivexCo_v0_ SET MULTI_USER WITH ROLLBACK IMMEDIATE;. ex: " + strMsg, 1, 3);
                        }
                        else
                        {
                            m_LogFile.AddSuccessfullyLog("Rename NorvivexCo DB to NorvivexCo_v0_", 1, 3);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog("Rename NorvivexCo DB to NorvivexCo_v0_. ex: " + ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// Expects the fixed-name MDF and LDF files directly in strDirectoryPath, which must end
        /// with a separator. With both files present it attaches them. With only one present, or
        /// when the attach fails, the existing files are copied into an ERROR subfolder; the copies
        /// are made only when that subfolder does not yet exist, so files saved after an earlier
        /// failure are kept. With neither file present it only logs.
        /// </summary>
        private void AttachNorvivexCoDatabase(string strDirectoryPath)
        {
            try
            {
                string strMdfFilePath = strDirectoryPath + "NorvivexCo.MDF";
                string strLDFFilePath = strDirectoryPath + "NorvivexCo_Log.LDF";
                if (File.Exists(strMdfFilePath) || File.Exists(strLDFFilePath))
                {
                    if (File.Exists(strMdfFilePath) && File.Exists(strLDFFilePath))
                    {

                        string strMainQuery = MSISQL.clsGenerateScript.GenerateAttchDatabaseScript("NorvivexCo", strDirectoryPath);
                        string strMsg = "";
                        if (!MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, strMainQuery, ref strMsg))
                        {
                            if (!Directory.Exists(strDirectoryPath + "ERROR\\"))
                            {
                                Directory.CreateDirectory(strDirectoryPath + "ERROR\\");
                                File.Copy(strMdfFilePath, strDirectoryPath + "ERROR\\NorvivexCo.MDF");
                                File.Copy(strLDFFilePath, strDirectoryPath + "ERROR\\NorvivexCo_Log.LDF");
                            }
                        }
                        else
                        {
                            m_LogFile.AddSuccessfullyLog("Attach NorvivexCo DB in " + strDirectoryPath, 1, 3);
                        }
                    }
                    else if (!File.Exists(strMdfFilePath) && File.Exists(strLDFFilePath))
                    {
                        if (!Directory.Exists(strDirectoryPath + "ERROR\\"))
                        {
                            Directory.CreateDirectory(strDirectoryPath + "ERROR\\");
                            File.Copy(strLDFFilePath, strDirectoryPath + "ERROR\\NorvivexCo_Log.LDF");
                        }
                    }
                    else if (File.Exists(strMdfFilePath) && !File.Exists(strLDFFilePath))
                    {
                        if (!Directory.Exists(strDirectoryPath + "ERROR\\"))
                        {
                            Directory.CreateDirectory(strDirectoryPath + "ERROR\\");
                            File.Copy(strMdfFilePath, strDirectoryPath + "ERROR\\NorvivexCo.MDF");
                        }
                    }
                }
                else
                {
                    m_LogFile.AddReportLog("The Database files are not existed.", 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// Reads a SQL script from a fixed folder under the assembly and splits it at every
        /// occurrence of the uppercase text GO, dropping empty chunks; a missing script file does
        /// nothing and logs nothing. In each chunk #SQLPATH is replaced by strDatabaseDirectory. A
        /// chunk containing "USE [" is not executed but sets the database for the chunks after it:
        /// "\r\nUSE [Db]\r\n" splits on spaces into "\r\nUSE" and "[Db]\r\n", and the second part,
        /// trimmed and without brackets, gives Db. Clearing m_bContinue stops the run before the
        /// next chunk.
        /// </summary>
        private void CreateNorvivexCoDatabase(string strDatabaseDirectory)
        {
            string strMsg = "";
            try
            {
                string strPath = GetTarget() + "utility\\JalroTro\\Scripts\\NorvivexCo\\";
                string strFile = "NorvivexCo.sql";
                if (File.Exists( strPath + strFile))
                {
                    StreamReader sr = new StreamReader(strPath + strFile);
                    string strMainQuery = sr.ReadToEnd();
                    sr.Close();
                    string[] MyDelimiter ={ "GO" };
                    String[] Lines = (strMainQuery.Split(MyDelimiter, StringSplitOptions.RemoveEmptyEntries));
                    string strDatabaseName = "NorvivexCo";
                    for (int i = 0; (i < Lines.Count()) && m_bContinue; i++)
                    {
                        string strLine = Lines[i];
                        if (strLine.Length > 0)
                        {
                            strLine = strLine.Replace("#SQLPATH", strDatabaseDirectory);
                            if (strLine.ToUpper().Contains("USE ["))
                            {
                                string[] Words = strLine.Split(' ');
                                strDatabaseName = Words[1].Trim().Replace("[", "").Replace("]", "");

                            }
                            else
                            {
                                m_LogFile.AddReportLog("script : " + strLine, 1, 3);
                                if (MSISQL.clsGeneralTools.ExecuteCommand(m_strNorvivexCoConnectionString, strLine, ref strMsg, strDatabaseName))
                                {
                                    m_LogFile.AddSuccessfullyLog("Execute script", 1, 3);

                                }
                                else
                                {
                                    // A failing chunk is logged, and the next chunk still runs.
                                    m_LogFile.AddExceptionLog(strMsg, 1, 3);
                                }
                            }
                        }

                    }
                }

            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// True when the User table returns at least one row; an empty table gives false, and so
        /// does a failed query, which is also logged.
        /// </summary>
        private bool CheckImportDataInUserTable()
        {
            string strMsg = "";
            DataTable dt = new DataTable();
            bool bIsOk = MSISQL.clsGeneralTools.FillDataTable(m_strNorvivexCoConnectionString, "select * from [dbo].[User] ", ref dt, ref strMsg);
            if (bIsOk)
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
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
                return false;
            }
        }
        /// <summary>
        /// True when the query finds the column it names in the framework table. A failed query
        /// also gives true, so ImportDataOFNorvivexCoDatabase then skips the import.
        /// </summary>
        private bool CheckNorvivexFrameWorkTableIsInNorvivexCompany()
        {
            string strMainQuery = MSISQL.clsGenerateScript.GenerateExistanceColumnInTableScript("NorvivexFrameWork", "LockForNorvivex");
            DataTable dt = new DataTable();
            string strMsg = "";
            if (MSISQL.clsGeneralTools.FillDataTable(m_strNorvivexCoConnectionString, strMainQuery, ref dt, ref strMsg))
            {
                return dt.Rows.Count > 0;
            }
            else return true;
        }
        /// <summary>
        /// Imports only when the column check returns false: the framework table first, then every
        /// file in the XML folder beside the assembly. It then waits in half-second steps until the
        /// User table has rows or m_bContinue is cleared. Any exception is logged and ends the
        /// method.
        /// </summary>
        private void ImportDataOFNorvivexCoDatabase()
        {
            try
            {
                if (!CheckNorvivexFrameWorkTableIsInNorvivexCompany())
                {
                    m_LogFile.AddReportLog("Not Norvivex", 1, 3);
                    
                    string[] strXmlFile = Directory.GetFiles(GetTarget() + @"Table2XML\NorvivexCo");
                    m_LogFile.AddReportLog("Get all xml files of tables : " + strXmlFile.Count().ToString(), 1, 3);
                    TFImportExport2Xml.clsImport imp = new TFImportExport2Xml.clsImport(false);
                    List<string> TblName = new List<string>();
                    TblName.Add("NorvivexFrameWork");
                    imp.ImportListOfTable(m_strNorvivexCoConnectionString, "NorvivexCo", TblName, false, false, true);
                    imp.ImportListOfFile(m_strNorvivexCoConnectionString, strXmlFile, false, false, false);
                    m_LogFile.AddReportLog("Import DB Xml Files", 1, 3);
                    while ((false == CheckImportDataInUserTable()) && m_bContinue)
                    {
                        Thread.Sleep(500);
                    }

                }
                else
                {
                    m_LogFile.AddReportLog("Here is Norvivex, No Import", 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_LogFile.AddExceptionLog(ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// True when a connection with the given string opens and closes without error.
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
        /// Loads the saved connection string and tests it at server level, with the database part
        /// removed by CreateMasterConnectionString. Returns the saved string when that test
        /// connects and an empty string when it does not; the log masks the string.
        /// </summary>
        private string TryLastConnectionString()
        {
            ZendeZa.clsXmlSearch search = new ZendeZa.clsXmlSearch();
            string strLastConnectionString = search.GetLastConnectionString();
            string strMaster = CreateMasterConnectionString(strLastConnectionString);
            m_LogFile.AddReportLog("Last Connection string: ***", 1, 3);
            if (TestConnection(strMaster))
            {
                m_LogFile.AddReportLog("Connected to SQL with Last Connection string.", 1, 3);
                return strLastConnectionString;
            }
            else
            {
                m_LogFile.AddReportLog("Can not connecto to SQL with Last Connection string!", 1, 3);
                return "";

            }
        }
        /// <summary>
        /// Stores the string through clsXmlSearch, the store that btnStart_Click and
        /// TryLastConnectionString read from; a failure is logged.
        /// </summary>
        private void SetLastConnectionString(string strConnectionString)
        {
            string strMsg = "";

            ZendeZa.clsXmlSearch search = new ZendeZa.clsXmlSearch();
            if (!search.SetLastConnectionString(strConnectionString, ref strMsg))
            {
                m_LogFile.AddExceptionLog(strMsg, 1, 3);
            }
        }
        /// <summary>
        /// Writes this machine's name, unencrypted, into the general setting under the fixed key;
        /// DoWork calls it during the database task.
        /// </summary>
        private void SetJalroTroName(string strConnectionString)
        {
            clsGeneralSetting gs = new clsGeneralSetting(strConnectionString);
            gs.UpdateStrValue_WithoutEncription("4a07c1b0-e6f4-4223-9212-528896c228b8", Environment.MachineName, 1);
        }
        /// <summary>
        /// Splits on ';' and drops each part that contains INITIAL CATALOG or DATABASE in any
        /// letter case, as well as each empty part. The rest is joined with a ';' after every part.
        /// Example: "Data Source=S;Initial Catalog=X;User ID=u" gives "Data Source=S;User ID=u;".
        /// </summary>
        private string CreateMasterConnectionString(string strNorvivexCoConnectionString)
        {
            string strMasterConnectionString = "";
            string[] strWords = strNorvivexCoConnectionString.Split(';');
            for (int i = 0; i < strWords.Count(); i++)
            {
                if (strWords[i].ToUpper().Contains("INITIAL CATALOG") || strWords[i].ToUpper().Contains("DATABASE"))
                {

                }
                else
                {
                    if (strWords[i].Length != 0)
                    {
                        strMasterConnectionString += strWords[i] + ";";

                    }
                }
            }
            return strMasterConnectionString;
        }
        /// <summary>
        /// Created and placed by InitializeComponent, which wires their Click events to
        /// btnStart_Click and btnStop_Click.
        /// </summary>
        private System.Windows.Forms.Button btnStart;
        private System.Windows.Forms.Button btnStop;
    }
}
