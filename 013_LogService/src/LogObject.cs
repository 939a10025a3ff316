/*
 * A process-wide logger that writes each accepted message to a text log through CTxtDateLog at
 * once and also queues it for subscribers of OnLog. LogInfo, LogDetail, LogError and LogException
 * each compare LogLevel against a per-type threshold from LogLevelType, resolve the calling class
 * and method from the stack, write the entry, then hand it to DoOnLog, which appends a formatted
 * LogModel to a locked list. A 300 ms timer drains that list front to back, raising OnLog for each
 * entry. Init must run first to start the timer and prepare the file; Done waits for the list to
 * empty before stopping the timer and calling _dateLog.Done.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Threading;
using System.Timers;
using Generals;


namespace LogService
{
    public class LogObject
    {
        /// <summary>
        /// Created eagerly; with the private constructor this is the only instance, shared by every
        /// caller.
        /// </summary>
        public static LogObject Instance = new LogObject();
        public delegate void OnLogDelegate(string logTime, Generals.CLogType.LogType logType, string logTypeStr, string sender, string log);
        /// <summary>
        /// Raised on the timer's thread rather than the logging caller's, once per queued entry, in
        /// the order entries were queued.
        /// </summary>
        public event OnLogDelegate OnLog;

        private int _logLevel;

        public int LogLevel
        {
            get {
                lock (_logLevelLockObject) {
                    return _logLevel;
                }
            }
            set {
                lock (_logLevelLockObject) {
                    _logLevel = value;
                }
            }
        }

        readonly CTxtDateLog _dateLog = new CTxtDateLog();

        readonly object _logEventLockObject = new object();
        readonly object _logLevelLockObject = new object();
        /// <summary>
        /// Entries waiting for OnLog: DoOnLog appends at the end and TimerOnElapsed removes from
        /// the front, both under _logEventLockObject.
        /// </summary>
        readonly List<LogModel> _logList = new List<LogModel>();
        /// <summary>
        /// Drives delivery to OnLog; Init sets it to 300 ms and starts it.
        /// </summary>
        readonly System.Timers.Timer _timer = new System.Timers.Timer();
        /// <summary>
        /// Never set, so WaitOne in Done only acts as a 10 ms pause between checks of the queue.
        /// </summary>
        readonly ManualResetEvent _waitEvent = new ManualResetEvent(false);

        LogObject()
        {
        }

        /// <summary>
        /// Must run before any logging: it starts the drain timer, creates the log file's directory
        /// if missing, passes the file settings to _dateLog and resets LogLevel to Info, which lets
        /// only Information entries through until the level is raised.
        /// </summary>
        public void Init(string fileName, int keepLogDayCount = 90, int maxFileSize = 52000000)
        {
            _timer.Interval = 300;
            _timer.Elapsed += TimerOnElapsed;
            _timer.Enabled = true;

            var tempPath = Path.GetDirectoryName(fileName);
            // GetDirectoryName returns null for a root path and an empty string for a bare file
            // name; both are skipped here.
            if (!string.IsNullOrEmpty(tempPath) && !Directory.Exists(tempPath))
                Directory.CreateDirectory(tempPath);

            _dateLog.Init(fileName, keepLogDayCount, maxFileSize);
            LogLevel = LogLevelType.Info;
        }

        private void TimerOnElapsed(object sender, ElapsedEventArgs elapsedEventArgs)
        {
            try
            {
                // Disabled while draining so a second Elapsed event cannot start a concurrent
                // drain of the same list.
                _timer.Enabled = false;

                // Each entry is raised to handlers first and only then removed, so the head entry
                // stays in place while handlers run.
                while (_logList.Count > 0)
                {
                    if (OnLog != null)
                        OnLog(_logList[0].LogTime, _logList[0].LogType, _logList[0].LogTypeStr, _logList[0].Sender, _logList[0].Log);
                    lock (_logEventLockObject)
                    {
                        _logList.RemoveAt(0);
                    }
                }
            }
            catch (Exception ex)
            {
                // A handler exception is written to the file under the sender name LogObject and
                // the head entry is dropped, so one failing entry cannot stall the queue.
                _dateLog.Log(DateTime.Now, Generals.CLogType.LogType.Exeption, "LogObject", ex.Message, "", "");
                lock (_logEventLockObject)
                {
                    if (_logList.Count > 0)
                        _logList.RemoveAt(0);
                }
            }
            finally
            {
                // Re-enabled even after a handler throws; the failing entry has been removed
                // and the remaining entries are delivered on the next tick.
                _timer.Enabled = true;
            }
        }

        /// <summary>
        /// Writes a prebuilt entry with its own timestamp and sender, filtered by its type with the
        /// same thresholds as the other methods; types not listed pass unfiltered, and the entry is
        /// never queued for OnLog.
        /// </summary>
        public void Log(CLogInfo logInfo)
        {
            switch (logInfo.Logtype)
            {
                case Generals.CLogType.LogType.Information:
                    if (LogLevel < LogLevelType.Info) return;
                    break;
                case Generals.CLogType.LogType.Error:
                    if (LogLevel < LogLevelType.Error) return;
                    break;
                case Generals.CLogType.LogType.Exeption:
                    if (LogLevel < LogLevelType.Exception) return;
                    break;
                case Generals.CLogType.LogType.Dec:
                    if (LogLevel < LogLevelType.Detail) return;
                    break;
                case Generals.CLogType.LogType.Dec2:
                    if (LogLevel < LogLevelType.Detail) return;
                    break;
                case Generals.CLogType.LogType.Dec3:
                    if (LogLevel < LogLevelType.Detail) return;
                    break;
            }
            _dateLog.Log(logInfo.LogDateTime, logInfo.Logtype, logInfo.Sender, logInfo.Msg, "", "");
        }

        /// <summary>
        /// Example: with LogLevel at Error (1), LogInfo passes because 1 is not below 0 and
        /// LogError passes, while LogException (2) and LogDetail (3) return without writing.
        /// </summary>
        public void LogInfo(string s, string extraInfo = null)
        {
            if (LogLevel < LogLevelType.Info) return;

            // Frame 1 is the method that called LogInfo, so the sender names the caller rather
            // than this class.
            var frame = new StackFrame(1);
            var senderInfo = ExtractSender(frame, extraInfo);
            _dateLog.Log(DateTime.Now, Generals.CLogType.LogType.Information, senderInfo.ToString(), s, "", "");
            DoOnLog(DateTime.Now, Generals.CLogType.LogType.Information, senderInfo.ToString(), s);
        }

        public void LogDetail(string s, string extraInfo = null)
        {
            if (LogLevel < LogLevelType.Detail) return;

            var frame = new StackFrame(1);
            var senderInfo = ExtractSender(frame, extraInfo);
            _dateLog.Log(DateTime.Now, Generals.CLogType.LogType.Dec, senderInfo.ToString(), s, "", "");
            DoOnLog(DateTime.Now, Generals.CLogType.LogType.Dec, senderInfo.ToString(), s);
        }

        public void LogError(string s, string extraInfo = null)
        {
            if (LogLevel < LogLevelType.Error) return;

            var frame = new StackFrame(1);
            var senderInfo = ExtractSender(frame, extraInfo);
            _dateLog.Log(DateTime.Now, Generals.CLogType.LogType.Error, senderInfo.ToString(), s, "", "");
            DoOnLog(DateTime.Now, Generals.CLogType.LogType.Error, senderInfo.ToString(), s);
        }

        public void LogException(string s, string extraInfo = null)
        {
            if (LogLevel < LogLevelType.Exception) return;

            var frame = new StackFrame(1);
            var senderInfo = ExtractSender(frame, extraInfo);
            _dateLog.Log(DateTime.Now, Generals.CLogType.LogType.Exeption, senderInfo.ToString(), s, "", "");
            DoOnLog(DateTime.Now, Generals.CLogType.LogType.Exeption, senderInfo.ToString(), s);
        }

        public void LogException(Exception exp, string extraInfo = null)
        {
            if (LogLevel < LogLevelType.Exception) return;

            var frame = new StackFrame(1);
            var senderInfo = ExtractSender(frame, extraInfo);
            // Only the innermost exception's message is written; outer messages and stack traces
            // are dropped.
            _dateLog.Log(DateTime.Now, Generals.CLogType.LogType.Exeption, senderInfo.ToString(), GetInnerExceptionMessage(exp), "", "");
            DoOnLog(DateTime.Now, Generals.CLogType.LogType.Exeption, senderInfo.ToString(), GetInnerExceptionMessage(exp));
        }

        /// <summary>
        /// Example: an exception wrapping another whose inner is an IOException yields the
        /// IOException's message.
        /// </summary>
        private string GetInnerExceptionMessage(Exception exp)
        {
            while (exp.InnerException != null)
            {
                exp = exp.InnerException;
            }

            return exp.Message;
        }

        /// <summary>
        /// Queues an entry for the timer to raise through OnLog; the caller has already written it
        /// to the file.
        /// </summary>
        private void DoOnLog(DateTime logTime, CLogType.LogType logType, string sender, string logStr)
        {
            lock (_logEventLockObject)
            {
                _logList.Add(new LogModel
                {
                    LogTime = logTime.ToString("yyyy/MM/dd HH:mm:ss"),
                    LogType = logType,
                    LogTypeStr = GetLogTypeString(logType).PadRight(10),
                    Sender = sender,
                    Log = logStr
                });
            }
        }

        /// <summary>
        /// Types not matched give an empty string; callers pad to 10 characters, so the longest
        /// label, EXCEPTION at 9, still leaves a separating space.
        /// </summary>
        public static string GetLogTypeString(Generals.CLogType.LogType logType)
        {
            string logTypeStr = string.Empty;
            switch (logType)
            {
                case Generals.CLogType.LogType.Information:
                    logTypeStr = "INFO";
                    break;
                case Generals.CLogType.LogType.Error:
                    logTypeStr = "ERROR";
                    break;
                case Generals.CLogType.LogType.Exeption:
                    logTypeStr = "EXCEPTION";
                    break;
                case Generals.CLogType.LogType.Dec:
                    logTypeStr = "DETAIL";
                    break;
                case Generals.CLogType.LogType.Dec2:
                    logTypeStr = "DETAIL 2";
                    break;
                case Generals.CLogType.LogType.Dec3:
                    logTypeStr = "DETAIL 3";
                    break;
            }

            return logTypeStr;
        }

        /// <summary>
        /// Builds the same formatted entry as DoOnLog, without queuing or writing it.
        /// </summary>
        public static LogModel CreateLogModel(DateTime logTime, CLogType.LogType logType, string sender, string logStr)
        {
            var logMOdel = new LogModel
            {
                LogTime = logTime.ToString("yyyy/MM/dd HH:mm:ss"),
                LogType = logType,
                LogTypeStr = GetLogTypeString(logType).PadRight(10),
                Sender = sender,
                Log = logStr
            };

            return logMOdel;
        }

        /// <summary>
        /// Polls in 10 ms steps until the timer has emptied the queue, then stops the timer;
        /// entries queued afterwards are not raised.
        /// </summary>
        public void Done()
        {
            while ((_logList.Count > 0)) _waitEvent.WaitOne(10);
            _timer.Enabled = false;
            _dateLog.Done();
        }

        /// <summary>
        /// Reads the method from the given frame; a null DeclaringType gives an empty class name,
        /// and any failure returns null instead of a SenderInfoModel.
        /// </summary>
        public static SenderInfoModel ExtractSender(StackFrame frame, string extraInfo)
        {
            try
            {
                MethodBase method = frame.GetMethod();

                var senderInfo = new SenderInfoModel
                {
                    MethodName = method.Name,
                    ClassName = method.DeclaringType?.Name ?? "",
                    ExtraInfo = extraInfo
                };

                return senderInfo;
            }
            catch (Exception)
            {
                return null;
            }
        }
    }

    /// <summary>
    /// Thresholds compared against LogLevel: a message passes when LogLevel is at least its value,
    /// so Detail (3) enables every category and Info (0) only information.
    /// </summary>
    public class LogLevelType
    {
        public const int Info = 0;
        public const int Error = 1;
        public const int Exception = 2;
        public const int Detail = 3;
    }
}
