// Generals: log entry types and the daily text log (written from the calls of 013 LogService and 032).
using System;
using System.IO;
using System.Text;

namespace Generals
{
    public class CLogType
    {
        public enum LogType { Information, Error, Exeption, Dec, Dec2, Dec3 }
    }

    public class CLogInfo
    {
        public CLogType.LogType Logtype;
        /// <summary>
        /// Stamped when the object is created, not when the line is written.
        /// </summary>
        public DateTime LogDateTime = DateTime.Now;
        public string Sender = "";
        public string Msg = "";
    }

    /// <summary>
    /// Writes one text file a day: "Name.log" becomes "Name_yyyy-MM-dd.log". A day's file that passes
    /// the size limit continues in "Name_yyyy-MM-dd_1.log", "_2", ... Files of this log older than
    /// the kept day count are deleted when a new day's file is opened.
    /// </summary>
    public class CTxtDateLog
    {
        private readonly object m_objLock = new object();
        private string m_strDirectory = "";
        private string m_strName = "";
        private string m_strExtension = "";
        private int m_iKeepLogDayCount = 90;
        private long m_lMaxFileSize = 52000000;
        private DateTime m_dtFileDay = DateTime.MinValue;
        private int m_iPart;
        private StreamWriter m_writer;

        /// <summary>
        /// Closes any open file and clears the file day, so the next Log opens a file under the new
        /// name; a name with no extension gets ".log", e.g. "logs/App" writes
        /// "logs/App_&lt;yyyy-MM-dd&gt;.log".
        /// </summary>
        public void Init(string fileName, int keepLogDayCount, int maxFileSize)
        {
            lock (m_objLock)
            {
                CloseWriter();
                string strFull = Path.GetFullPath(fileName);
                m_strDirectory = Path.GetDirectoryName(strFull);
                m_strName = Path.GetFileNameWithoutExtension(strFull);
                m_strExtension = Path.GetExtension(strFull);
                if (m_strExtension == "")
                    m_strExtension = ".log";
                m_iKeepLogDayCount = keepLogDayCount;
                m_lMaxFileSize = maxFileSize;
                m_dtFileDay = DateTime.MinValue;
                Directory.CreateDirectory(m_strDirectory);
            }
        }

        /// <summary>
        /// Part 0 has no suffix; part 2 gives "App_&lt;yyyy-MM-dd&gt;_2.log".
        /// </summary>
        public string GetFileName(DateTime day, int iPart)
        {
            return Path.Combine(m_strDirectory, m_strName + "_" + day.ToString("yyyy-MM-dd") + (iPart > 0 ? "_" + iPart : "") + m_strExtension);
        }

        public void Log(DateTime logDateTime, CLogType.LogType logType, string sender, string msg, string strExtra1, string strExtra2)
        {
            lock (m_objLock)
            {
                // Before Init the name is empty and every line is dropped.
                if (m_strName == "")
                    return;
                try
                {
                    // A file is opened for the first line and whenever a line's date differs from
                    // the open file's day, so a line with an older date also switches files.
                    if (m_writer == null || logDateTime.Date != m_dtFileDay)
                        OpenDay(logDateTime.Date);
                    else if (m_writer.BaseStream.Length >= m_lMaxFileSize)
                    {
                        // The size is checked only before each line, so a file ends up over the
                        // limit by its last line.
                        CloseWriter();
                        m_iPart++;
                        m_writer = Open(GetFileName(m_dtFileDay, m_iPart));
                    }
                    StringBuilder sb = new StringBuilder();
                    sb.Append(logDateTime.ToString("yyyy/MM/dd HH:mm:ss.fff")).Append(' ');
                    sb.Append(logType.ToString().PadRight(11)).Append(' ');
                    sb.Append(sender).Append(' ').Append(msg);
                    if (!string.IsNullOrEmpty(strExtra1))
                        sb.Append(' ').Append(strExtra1);
                    if (!string.IsNullOrEmpty(strExtra2))
                        sb.Append(' ').Append(strExtra2);
                    m_writer.WriteLine(sb.ToString());
                    // Flushing each line lets other readers see it at once and keeps it if the
                    // process dies.
                    m_writer.Flush();
                }
                catch (Exception)
                {
                }
            }
        }

        public void Done()
        {
            lock (m_objLock)
            {
                CloseWriter();
            }
        }

        private void OpenDay(DateTime day)
        {
            CloseWriter();
            m_dtFileDay = day;
            m_iPart = 0;
            // Continues in the last part of the day that is still under the size limit.
            while (File.Exists(GetFileName(day, m_iPart + 1)))
                m_iPart++;
            // E.g. with parts 0, 1 and 2 on disk the loop stops at 2, and if part 2 is at the
            // limit writing goes on in part 3; the search stops at the first missing part number.
            if (File.Exists(GetFileName(day, m_iPart)) && new FileInfo(GetFileName(day, m_iPart)).Length >= m_lMaxFileSize)
                m_iPart++;
            m_writer = Open(GetFileName(day, m_iPart));
            // Old files are pruned only when a day's file is opened: on the first line after Init
            // and at each change of day.
            DeleteOldFiles(day);
        }

        private void DeleteOldFiles(DateTime today)
        {
            foreach (string strFile in Directory.GetFiles(m_strDirectory, m_strName + "_*" + m_strExtension))
            {
                // The text after "Name_" is cut to 10 characters to drop a "_N" part suffix; a
                // remainder that is not a yyyy-MM-dd date keeps the file.
                string strDay = Path.GetFileNameWithoutExtension(strFile).Substring(m_strName.Length + 1);
                if (strDay.Length > 10)
                    strDay = strDay.Substring(0, 10);
                DateTime day;
                // With 90 kept days a file is deleted only when its date is more than 90 days
                // before the day being opened.
                if (DateTime.TryParseExact(strDay, "yyyy-MM-dd", null, System.Globalization.DateTimeStyles.None, out day)
                    && day < today.AddDays(-m_iKeepLogDayCount))
                {
                    // A file that cannot be deleted, e.g. one still open elsewhere, is tried again
                    // at the next day's opening.
                    try { File.Delete(strFile); } catch (Exception) { }
                }
            }
        }

        private static StreamWriter Open(string strFile)
        {
            // Append continues an existing file, and FileShare.ReadWrite lets other processes read
            // it while it is open.
            return new StreamWriter(new FileStream(strFile, FileMode.Append, FileAccess.Write, FileShare.ReadWrite), Encoding.UTF8);
        }

        private void CloseWriter()
        {
            if (m_writer != null)
            {
                try { m_writer.Dispose(); } catch (Exception) { }
                // Clearing the field makes the next Log open a file again even when Dispose
                // failed.
                m_writer = null;
            }
        }
    }
}
