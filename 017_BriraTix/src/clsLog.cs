/*
 * Writes timestamped log lines to files under a per-project folder and can copy them to
 * authenticated TCP clients. Callers use the Add* methods, which drop entries above the current
 * level and build "date > type > message > sender" lines. In daily mode, entries go into a bounded
 * queue that a background thread drains about every two seconds; otherwise they are also written
 * at once. The stream writer, the file switch, the masking state and the stop flag share one lock,
 * and text bound for the file or for TCP via AddLog and AddRawLog has the value after the word
 * "password" replaced by stars. Close should be called last, so that it can queue the stop banner,
 * stop and join the thread, flush what is left and shut the TCP server.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Reflection;
using System.Threading;

namespace BriraTix
{
    /// <summary>
    /// One instance owns one open log file at a time, and in daily mode one background thread as
    /// well.
    /// </summary>
    public class clsLog
    {
        /// <summary>
        /// Holds one entry's four parts; m_bValid is true only when every part was set.
        /// </summary>
        public class clsLogStruct
        {
            public bool m_bValid = false;
            public string m_strDate = "";
            public string m_strType = "";
            public string m_strSender = "";
            public string m_strLog = "";

            public clsLogStruct(string strLog)
            {
                // A written line has the form "date > type > message > sender", so a valid line
                // splits into exactly 4 parts, with the message at index 2 and the sender at index
                // 3; a '>' inside the message gives more parts and leaves m_bValid false.
                string[] arrSplit = strLog.Split(new char[] { '>' });
                if (arrSplit.Length == 4)
                {
                    m_strDate = arrSplit[0].Trim();
                    m_strType = arrSplit[1].Trim();
                    m_strSender = arrSplit[3].Trim();
                    m_strLog = arrSplit[2].Trim();
                    m_bValid = true;
                }
            }
            public clsLogStruct(string strDate, string strType, string strSender, string strLog)
            {
                m_strDate = strDate;
                m_strType = strType;
                m_strSender = strSender;
                m_strLog = strLog;
                m_bValid = true;
            }
        }
        /// <summary>
        /// States of the password masker: eP to eD mean that the letters of "password" have been
        /// matched up to that letter, eEqual follows the '=' or ':' separator, and ePass is inside
        /// the value being starred.
        /// </summary>
        private enum enumCharOfLogState
        {
            eNormal,
            eP, eA, eS, eS2, eW, eO, eR, eD,
            eEqual,
            ePass,
        }
        /// <summary>
        /// Kept in a field but reset on every masking call, so it only matters inside one call.
        /// </summary>
        private enumCharOfLogState m_enumCharState = enumCharOfLogState.eNormal;
        private string m_strDirectory = "";
        /// <summary>
        /// Name of the dated folder that holds the current file; ReadBuffer compares it with
        /// today's name to detect a date change.
        /// </summary>
        private string m_strTodayDirectory = "";
        private bool m_bDaily = false;
        private string m_strFileName = "";
        private string m_strExtention = ".log";
        private StreamWriter m_streamWriter;
        /// <summary>
        /// Guards the writer and its replacement, the masker state and the stop flag that the
        /// background wait checks.
        /// </summary>
        private readonly object m_lockWrite = new object();
        private ConcurrentQueue<clsLogStruct> m_arrLog = new ConcurrentQueue<clsLogStruct>();    
        /// <summary>
        /// Once the queue holds this many entries, new entries are silently dropped.
        /// </summary>
        private const int MAX_BUFFER_SIZE = 10000;
        private Thread m_thLog;
        /// <summary>
        /// Cleared by Close to end ReadBuffer's loop.
        /// </summary>
        private bool m_bContinu = true;
        /// <summary>
        /// False while the writer is closed and being reopened; WriteToFile writes nothing while it
        /// is false.
        /// </summary>
        private bool m_bFileIsCreated = false;
        private int m_iTcpPort = 0;
        private bool m_bHeader = true;
        private bool m_bByTcp;
        private BRIREVEL.clsTcpServer m_TcpServer;
        public delegate void TcpReceivedHandler(BRIREVEL.clsAcceptableClient c, string strMsg);
        public event TcpReceivedHandler m_eventTcpReceived;
        /// <summary>
        /// An entry passes when its level is at most this value, so with the default 1,
        /// level.normal passes and level.full (2) passes only after a raise over TCP.
        /// </summary>
        private int m_iLevelLog = 1;
        /// <summary>
        /// The forms in which the callers pass levels, types and frames as numbers: level.normal and
        /// eLogType.MSG pass the default filter, and type.file is the caller's frame depth.
        /// </summary>
        public enum eLogType { MSG = 1, Comm = 2 }
        public enum level { normal = 1, full = 2 }
        public enum type { file = 3 }
        public enum FilterLevel { Log = 1 }
        public enum LoggingLevel { BothFileAndDB }
        public enum eReportType { INFORMING }
        public enum eReportLevel { MEDIUM = 1 }
        public clsLog(string strProjectName) : this(strProjectName, false, 0) { }
        public clsLog(string strProjectName, bool bByTcp) : this(strProjectName, bByTcp, 0) { }
        /// <summary>
        /// Daily mode: a dated folder under the program's own directory, with a new timestamped
        /// file each time one is opened, and the thread that drains the queue. Any exception is
        /// swallowed, and in that case the thread may never start.
        /// </summary>
        public clsLog(string strProjectName, bool bByTcp, int iTcpPort)
        {
            try
            {
                m_bDaily        = true;
                m_enumCharState = enumCharOfLogState.eNormal;
                m_thLog         = new Thread(ReadBuffer);
                m_thLog.IsBackground = true;
                m_bByTcp        = bByTcp;
                m_iTcpPort      = iTcpPort;
                // For project "A\B" this gives "<program folder>Log/A/B/" when the separator is
                // '/'; backslashes in the name become nested folders.
                m_strDirectory  = GetTarget() + "Log" + Path.DirectorySeparatorChar + strProjectName.Replace('\\', Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;

                // The file is opened and the header is queued before the thread starts, so the
                // first drain writes the header first.
                CreateFile();

                if (m_bByTcp)
                {
                    m_TcpServer = new BRIREVEL.clsTcpServer(iTcpPort, strProjectName, "<tcp-password>");
                    m_TcpServer.m_eventReceived += M_TcpServer_m_eventReceived;
                }

                // Started last, after the TCP server exists, so the first pass sees the final
                // settings.
                m_thLog.Start();
            }
            catch { }
        }

        /// <summary>
        /// Ignores every message from clients that are not authenticated; the others are
        /// lower-cased and matched as commands.
        /// </summary>
        private void M_TcpServer_m_eventReceived(BRIREVEL.clsAcceptableClient c, string strMsg)
        {
            try
            {
                if (c.m_State == BRIREVEL.clsAcceptableClient.eClientState.eAuthenticated)
                {
                    // A message equal to the literal also given to the server constructor only
                    // gets a hint to send "?".
                    if (strMsg.ToLower() == "<tcp-password>")
                    {
                        c.SendMsg("? -> Help");
                    }
                    else if (strMsg.ToLower().Contains("loglevel:"))
                    {
                        try
                        {
                            // "LogLevel:2!" becomes "loglevel:2!", then "2", then 2. Text that
                            // does not parse sets 0, which filters out every entry of level 1 or
                            // above.
                            m_iLevelLog = Convert.ToInt32(strMsg.ToLower().Replace("loglevel:", "").Replace("!", "").Trim());
                        }
                        catch
                        { m_iLevelLog = 0; }
                        c.SendMsg("LogLevel set to " + m_iLevelLog.ToString());
                    }
                    else
                    {
                        if (strMsg.ToLower() == "?")
                        {
                            c.SendMsg("LogLevel:i! -> Set Log Level to i, i=0, 1, 2, if i=0 means no TCP");
                        }
                        // Any other message, including "?" after its help reply, is passed on to
                        // subscribers.
                        m_eventTcpReceived?.Invoke(c, strMsg);
                    }
                }
            }
            catch { }
        }
        /// <summary>
        /// Fixed-file mode: m_bDaily stays false and no thread is created, so AddLog writes each
        /// entry straight to &lt;directory&gt;&lt;name&gt;&lt;extension&gt;, and Close skips the
        /// join.
        /// </summary>
        public clsLog(string strDirectory, string strFileName, string strExtention, bool bHeader, bool bByTcp, int iTcpPort)
        {
            try
            {
                m_bHeader = bHeader;
                m_enumCharState = enumCharOfLogState.eNormal;
                m_bByTcp = bByTcp;
                m_strFileName = strFileName;
                m_strDirectory = strDirectory;
                // "log" and ".log" both become ".log".
                m_strExtention = strExtention.StartsWith(".") ? strExtention : "." + strExtention;

                CreateFile();

                if (m_bByTcp)
                {
                    m_TcpServer = new BRIREVEL.clsTcpServer(iTcpPort, strFileName, "<tcp-password>");
                    m_TcpServer.m_eventReceived += M_TcpServer_m_eventReceived;
                }
            }
            catch { }
        }

        private string GetName()
        {
            try
            {
                // Builds a file name in the form yyyy.MM.dd_HH.mm.ss.fff from the local time, so
                // each file opened in daily mode gets a new name.
                return DateTime.Now.Year.ToString("0000") + "." + DateTime.Now.Month.ToString("00") + "." + DateTime.Now.Day.ToString("00") + "_" +
                       DateTime.Now.Hour.ToString("00") + "." + DateTime.Now.Minute.ToString("00") + "." + DateTime.Now.Second.ToString("00") + "." +
                       DateTime.Now.Millisecond.ToString("000");
            }
            catch { return ""; }
        }
        /// <summary>
        /// Local date as yyyy.MM.dd; ReadBuffer compares this plain string to spot midnight.
        /// </summary>
        private string GetTodayDirectory()
        {
            return DateTime.Now.Year.ToString("0000") + "." + DateTime.Now.Month.ToString("00") + "." + DateTime.Now.Day.ToString("00");
        }
        private void CreateFile()
        {
            try
            {
                // Daily mode creates today's folder, removes older folders, and opens a new
                // timestamped file in that folder.
                if (m_bDaily)
                {
                    m_strTodayDirectory = GetTodayDirectory();

                    if (!Directory.Exists(m_strDirectory + m_strTodayDirectory + Path.DirectorySeparatorChar))
                    {
                        Directory.CreateDirectory(m_strDirectory + m_strTodayDirectory + Path.DirectorySeparatorChar);
                    }

                    // Every subfolder whose full path does not contain today's name is deleted
                    // with all its contents, so only the current day's folder is left.
                    string[] strDirs = Directory.GetDirectories(m_strDirectory);
                    for (int i = 0; i < strDirs.Length; ++i)
                    {
                        if (!strDirs[i].Contains(m_strTodayDirectory))
                        {
                            Directory.Delete(strDirs[i], true);
                        }
                    }

                    m_strFileName = GetName();
                    // Opened in append mode; the file is new in daily mode because its name holds
                    // the time to the millisecond.
                    m_streamWriter = new StreamWriter(m_strDirectory + m_strTodayDirectory + Path.DirectorySeparatorChar + m_strFileName + m_strExtention, true);
                    m_bFileIsCreated = true;


                }
                else
                {
                    if (!Directory.Exists(m_strDirectory))
                    {
                        Directory.CreateDirectory(m_strDirectory);
                    }

                    // Fixed mode reopens the same path in append mode, so a reopen continues the
                    // existing file.
                    m_streamWriter = new StreamWriter(m_strDirectory + m_strFileName + m_strExtention, true);
                    m_bFileIsCreated = true;
                }

                // The header is queued on every open, including reopens after a date change or a
                // size limit.
                if (m_bHeader)
                {
                    setHeader();
                }
            }
            catch { }
        }
        /// <summary>
        /// Queues a framed start banner; the lines have empty date, type and sender, so they are
        /// written as " &gt;  &gt; text &gt; ".
        /// </summary>
        private void setHeader()
        {
                try
            {
                WriteToBuffer(new clsLogStruct("", "", "", "*************************"));
                WriteToBuffer(new clsLogStruct("", "", "", "*         Start         *"));
                WriteToBuffer(new clsLogStruct("", "", "", "*************************"));
                if (m_bByTcp)
                {
                    // Shows m_iTcpPort, which only the first constructor sets.
                    WriteToBuffer(new clsLogStruct("", "", "", "*    Tcp Port : " + m_iTcpPort.ToString() + "    *"));
                }
                else
                {
                    WriteToBuffer(new clsLogStruct("", "", "", "*         No Tcp        *"));
                }
                WriteToBuffer(new clsLogStruct("", "", "", "*************************"));
            }
            catch { }
        }
        /// <summary>
        /// Entry timestamp in the form yyyy/MM/dd HH:mm:ss:fff, with a colon before the
        /// milliseconds.
        /// </summary>
        private string CreateTimeHeader()
        {
            DateTime d = DateTime.Now;
            return  d.Year.ToString("0000") + "/" +
                    d.Month.ToString("00") + "/" + 
                    d.Day.ToString("00") + " " +
                    d.Hour.ToString("00") + ":" + 
                    d.Minute.ToString("00") + ":" + 
                    d.Second.ToString("00") + ":" + 
                    d.Millisecond.ToString("000");
        }
        /// <summary>
        /// Frame 0 is this method, 1 is AddLog and 2 is the public Add* wrapper, so the default
        /// iFrame 3 names the code that called the wrapper, as "[Class].[Method]".
        /// </summary>
        private string CreateSenderHeader(int iFrame)
        {
            MethodBase methodbase = new System.Diagnostics.StackTrace().GetFrame(iFrame).GetMethod();
            
            string strClassName = methodbase.ReflectedType.Name;

            return "["  + 
            strClassName + "].[" +
            methodbase.Name + "]";
        }
        private string GetTarget()
        {
            string str = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            // This guarantees a trailing separator, because the log path is built by plain string
            // concatenation.
            if (str[str.Length - 1] != Path.DirectorySeparatorChar)
            {
                str += Path.DirectorySeparatorChar;
            }
            return str;
        }
        /// <summary>
        /// Background loop of daily mode: switch files at a date change, drain the queue, wait, and
        /// repeat until Close clears m_bContinu; exceptions are swallowed so the loop keeps
        /// running.
        /// </summary>
        private void ReadBuffer()
        {
            while (m_bContinu)
            {
                try
                {
                    if (m_bDaily)
                    {
                        string strTodayDir = GetTodayDirectory();
                        // The check and the reopen share WriteToFile's lock, so no batch is
                        // written to a writer that is being closed.
                        lock (m_lockWrite)
                        if (m_strTodayDirectory != strTodayDir)
                        {
                            m_streamWriter.Close();
                            m_bFileIsCreated = false;
                            CreateFile();
                        }
                    }

                    // Runs outside the lock; each batch takes the lock on its own inside
                    // WriteToFile.
                    WriteQueuedLogs();

                    // The wait is two 1-second waits that Close cuts short.
                    for (int i = 0; i < 2 && m_bContinu; ++i)
                    {
                        // The flag is tested under the same lock that Close takes to clear it and
                        // pulse, so the stop signal cannot fall between the test and the wait.
                        lock (m_lockWrite) if (m_bContinu) Monitor.Wait(m_lockWrite, 1000);
                    }
                }
                catch { }
            }
        }
        /// <summary>
        /// WriteToFile calls this while it already holds m_lockWrite; that is allowed because a C#
        /// lock can be re-entered by the thread that holds it.
        /// </summary>
        private string ConvertPasswordToStartIfHasPassword(string strLog)
        {
            lock (m_lockWrite)
            try
            {
                // The state lives in a field, so it is reset here for each call. Calls are
                // serialised by m_lockWrite so that two threads never share it at once.
                m_enumCharState = enumCharOfLogState.eNormal;
                // Text without "password" in any case is returned unchanged, without the character
                // scan.
                if (strLog.ToLower().Contains("password"))
                {
                    string strNew = "";
                    char[] arrChar = strLog.ToCharArray();
                    
                    // Example: "password = abc;x" becomes "password = ***;x"; the letters move eP
                    // through eD, the space keeps eD, '=' gives eEqual, the space is kept, "abc"
                    // is starred in ePass, and ';' returns to eNormal.
                    for (int i = 0; i < arrChar.Length; ++i)
                    {
                        switch (m_enumCharState)
                        {
                            case enumCharOfLogState.eNormal:
                                if (arrChar[i].ToString().ToLower() == "p")
                                {
                                    m_enumCharState = enumCharOfLogState.eP;
                                }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;

                            case enumCharOfLogState.eP:
                                if (arrChar[i].ToString().ToLower() == "a") { m_enumCharState = enumCharOfLogState.eA; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            case enumCharOfLogState.eA:
                                if (arrChar[i].ToString().ToLower() == "s") { m_enumCharState = enumCharOfLogState.eS; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            case enumCharOfLogState.eS:
                                if (arrChar[i].ToString().ToLower() == "s") { m_enumCharState = enumCharOfLogState.eS2; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            case enumCharOfLogState.eS2:
                                if (arrChar[i].ToString().ToLower() == "w") { m_enumCharState = enumCharOfLogState.eW; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            case enumCharOfLogState.eW:
                                if (arrChar[i].ToString().ToLower() == "o") { m_enumCharState = enumCharOfLogState.eO; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            case enumCharOfLogState.eO:
                                if (arrChar[i].ToString().ToLower() == "r") { m_enumCharState = enumCharOfLogState.eR; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            case enumCharOfLogState.eR:
                                if (arrChar[i].ToString().ToLower() == "d") { m_enumCharState = enumCharOfLogState.eD; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            case enumCharOfLogState.eD:
                                // Spaces between the word and the separator are allowed; any
                                // character other than '=' or ':' drops the match.
                                if (arrChar[i].ToString().ToLower() == " ") { m_enumCharState = enumCharOfLogState.eD; }
                                else if (arrChar[i].ToString() == "=" || arrChar[i].ToString() == ":") { m_enumCharState = enumCharOfLogState.eEqual; }
                                else { m_enumCharState = enumCharOfLogState.eNormal; }
                                strNew = strNew + arrChar[i].ToString();
                                break;
                            // Spaces after the separator are copied; the first other character
                            // starts masking and is itself replaced.
                            case enumCharOfLogState.eEqual:
                                if (arrChar[i].ToString() == " ")
                                {
                                    m_enumCharState = enumCharOfLogState.eEqual;
                                    strNew = strNew + arrChar[i].ToString();
                                }
                                else
                                {
                                    m_enumCharState = enumCharOfLogState.ePass;
                                    strNew = strNew + "*";
                                }
                                break;
                            case enumCharOfLogState.ePass:
                                // The value ends at a space, ';', CR or LF, and that character is
                                // kept; everything before it became '*'.
                                if (arrChar[i].ToString() == " " || arrChar[i].ToString() == ";" || arrChar[i].ToString() == "\r" || arrChar[i].ToString() == "\n")
                                {
                                    m_enumCharState = enumCharOfLogState.eNormal;
                                    strNew = strNew + arrChar[i].ToString();
                                }
                                else
                                {
                                    m_enumCharState = enumCharOfLogState.ePass;
                                    strNew = strNew + "*";
                                }
                                break;
                        }
                    }
                    return strNew;
                }
                return strLog;
            }
            catch { return strLog; }
        }
        /// <summary>
        /// Only enqueues; in daily mode the file write happens later on the background thread.
        /// </summary>
        private void WriteToBuffer(clsLogStruct log)
        {
            try
            {
                if(m_arrLog.Count < MAX_BUFFER_SIZE) m_arrLog.Enqueue(log);
            }
            catch { }
        }
        /// <summary>
        /// Sends the text as given to every authenticated client, and does nothing when TCP is off;
        /// SendTcp passes text through here without masking.
        /// </summary>
        private void WriteToTcp(string str)
        {
            try
            {
                if (m_bByTcp)
                {
                    m_TcpServer.SendMsgToAllAuthenticationClient(str);
                }
            }
            catch { }
        }
        private void WriteToFile(string str)
        {
            lock (m_lockWrite)
            try
            {
                // The path is rebuilt from the current fields, so it follows the last CreateFile
                // call.
                string strView = m_strDirectory + (m_bDaily ? m_strTodayDirectory + Path.DirectorySeparatorChar : "") + m_strFileName + m_strExtention;
                FileInfo f = new FileInfo(strView);
                // Above 100 × 1024 × 1024 = 104,857,600 bytes, the writer is closed and CreateFile
                // opens the next file before this text is written.
                if (f.Length > 1024 * 1024 * 100)
                {
                    m_streamWriter.Close();
                    m_bFileIsCreated = false;
                    CreateFile();
                }
                if (m_bFileIsCreated)
                {
                    // Masking runs inside the lock, because the masker keeps its state in a shared
                    // field.
                    string strNew = ConvertPasswordToStartIfHasPassword(str);
                    m_streamWriter.Write(strNew);
                    // A flush after each write puts each batch or line on disk at once rather than
                    // leaving it in the writer's buffer.
                    m_streamWriter.Flush();
                }
            }
            catch { }
        }
        /// <summary>
        /// Drops the entry when iLevel exceeds m_iLevelLog; for example, a call with level 2 is
        /// dropped at the default level 1 and kept after "LogLevel:2!".
        /// </summary>
        private void AddLog(string strType, string strLog, int iLevel, int iFrame)
        {
            try
            {
                if (m_iLevelLog >= iLevel)
                {
                    // The sender is read from the call stack here, so iFrame must match how many
                    // calls lie between the caller and this line.
                    clsLogStruct log    = new clsLogStruct(CreateTimeHeader(), strType, CreateSenderHeader(iFrame), strLog);
                    WriteToBuffer(log);
                    // Every passing entry is queued; outside daily mode it is also written to the
                    // file at once.
                    if(!m_bDaily)
                    {
                        string strWrite = log.m_strDate + " > " + log.m_strType + " > " + log.m_strLog + " > " + log.m_strSender + Environment.NewLine;
                        WriteToFile(strWrite);
                    }
                    // The TCP copy is masked on its own, because WriteToFile masks only the text
                    // it writes.
                    if (m_bByTcp) WriteToTcp(ConvertPasswordToStartIfHasPassword(log.m_strDate + " > " + log.m_strType + " > " + log.m_strLog + " > " + log.m_strSender + Environment.NewLine));
                }
            }
            catch { }
        }
        public void SendTcp(string strMsg)
        {
            try
            {
                WriteToTcp(strMsg);
            }
            catch { }
        }
        /// <summary>
        /// Writes the text exactly as given: no timestamp, no newline and no level filter; only the
        /// TCP copy is masked here, while the file copy is masked in WriteToFile.
        /// </summary>
        public void AddRawLog(string strLog)
        {
            try
            {
                WriteToFile(strLog);
                if (m_bByTcp) WriteToTcp(ConvertPasswordToStartIfHasPassword(strLog));
            }
            catch { }
        }
        /// <summary>
        /// Info entries get a trailing "." added to the message.
        /// </summary>
        public void AddReportLog(string strLog, int iLevel = 1, int iFrame = 3)
        {
            AddLog("Info", strLog + ".", iLevel, iFrame);
        }
        /// <summary>
        /// The numeric value of filter is used as the entry level.
        /// </summary>
        public void AddReportLog(string strLog, FilterLevel filter, LoggingLevel logging)
        {
            AddLog("Info", strLog + ".", (int)filter, 3);
        }
        /// <summary>
        /// The numeric value of reportLevel is used as the level, so MEDIUM counts as 1.
        /// </summary>
        public void AddReportLog(string strLog, eReportType reportType, eReportLevel reportLevel)
        {
            AddLog("Info", strLog + ".", (int)reportLevel, 3);
        }
        public void AddExceptionLog(string strLog, FilterLevel filter, LoggingLevel logging)
        {
            AddLog("Exception", strLog, (int)filter, 3);
        }
        public void AddSuccessfullyLog(string strLog, int iLevel = 1, int iFrame = 3)
        {
            AddLog("Success", strLog, iLevel, iFrame);
        }
        public void AddErrorLog(string strLog, int iLevel = 1, int iFrame = 3)
        {
            AddLog("Error", strLog, iLevel, iFrame);
        }
        public void AddExceptionLog(string strLog, int iLevel = 1, int iFrame = 3)
        {
            AddLog("Exception", strLog, iLevel, iFrame);
        }
        /// <summary>
        /// Writes the queued entries to the file.
        /// </summary>
        private void WriteQueuedLogs()
        {
            // Only the entries present now are drained; entries added during the drain wait for
            // the next pass.
            int iSize = m_arrLog.Count;
            int iStart = 0;
            while (iStart < iSize)
            {
                string strAll = "";
                // Entries are joined in batches of up to 100 per file write; 250 queued entries
                // give writes of 100, 100 and 50.
                int iLoop = Math.Min(100, iSize - iStart);
                for (int i = 0; i < iLoop; ++i)
                {
                    // A failed dequeue leaves log null, and that slot is skipped.
                    m_arrLog.TryDequeue(out clsLogStruct log);
                    if (log != null)
                    {
                        strAll = strAll + log.m_strDate + " > " + log.m_strType + " > " + log.m_strLog + " > " + log.m_strSender + Environment.NewLine;
                    }
                }
                if (!string.IsNullOrEmpty(strAll))
                {
                    WriteToFile(strAll);
                }

                iStart += iLoop;
            }
        }
        /// <summary>
        /// The stop banner is queued here; in daily mode the thread is stopped and the queue is
        /// drained to the file before the writer is closed.
        /// </summary>
        public void Close()
        {
            try
            {
                WriteToBuffer(new clsLogStruct("", "", "", "*************************"));
                WriteToBuffer(new clsLogStruct("", "", "", "*         Stop          *"));
                WriteToBuffer(new clsLogStruct("", "", "", "*************************"));
                // Clearing the flag and pulsing under the lock wakes ReadBuffer from its wait at
                // once, instead of after up to a second.
                lock (m_lockWrite) { m_bContinu = false; Monitor.PulseAll(m_lockWrite); }
                if (m_thLog != null)
                {
                    // Waiting for the thread first means that the final drain below cannot run at
                    // the same time as the thread's own drain.
                    m_thLog.Join();
                    // Writes the stop banner and anything queued after the thread's last pass.
                    WriteQueuedLogs();
                }
                // Closed only after the last drain, because WriteToFile needs the open writer.
                m_streamWriter.Close();
                m_bFileIsCreated = false;
                if (m_bByTcp)
                {
                    // Only called when the constructor created a server.
                    m_TcpServer.CloseTcpConnection();
                }
            }
            catch
            { }
        }
    }
}
