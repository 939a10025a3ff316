/*
 * Logs message packets to the tblHW64Log SQL table through a background queue, and offers direct
 * queries and edits on that table and tblHW64Config. The constructor reads a connection string,
 * then starts a reader thread that retries every five seconds until one is found. That thread then
 * starts a processor thread that drains the queue one entry at a time. Public AddLog and UpdateLog
 * only enqueue, while the private AddLog_ and UpdateLog_ run the SQL and swallow their errors.
 * Close stops both threads and clears whatever is still queued.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Collections;
using System.Data;
using System.Diagnostics;
using System.Threading;
using System.Collections.Concurrent;
using ZendeZa;

namespace LanriLio
{
    public class CSqlLog : IDisposable
    {
        #region Enum and private Class
        enum EDataType
        {
            System_Byte = 1, System_SByte, System_Int16, System_UInt16, System_Int32, System_UInt32, Char, HexByte2, HexByte3, HexByte4, HexByte5, HexByte6, HexByte7, HexByte8, String
        };

        public enum EMainObject
        {
            None = 0,
            Card,
            Service,
            Client
        };

        /// <summary>
        /// One queued job: Add inserts a row, and Update refreshes a row's DateTime. A non-empty
        /// m_strTF_Id ties the job to a specific row id.
        /// </summary>
        class CLogStructure
        {
            public enum eTaskMode
            {
                Add = 0,
                Update = 1
            };

            public string m_strTF_Id;
            public EMainObject m_Sender;
            public EMainObject m_Receiver;
            public CMsgPacket m_p;
            public eTaskMode m_TaskMode = eTaskMode.Add;

            public CLogStructure(eTaskMode mode, EMainObject Sender, EMainObject Receiver, CMsgPacket p, string strTF_Id = "")
            {
                m_TaskMode = mode;
                m_Sender = Sender;
                m_Receiver = Receiver;
                m_p = p;
                m_strTF_Id = strTF_Id;
            }
        };
        #endregion

        #region Private Members
        Thread m_threadReader;
        Thread m_threadProcessor;
        /// <summary>
        /// Cleared by Close; every loop and every public enqueue checks it, so nothing new is
        /// queued or processed after Close.
        /// </summary>
        bool m_bContinue = true;
        /// <summary>
        /// Set once a non-empty connection string is known, and also by Close to end the retry
        /// loop; IsConnected and every direct SQL method check it.
        /// </summary>
        bool m_bIsReaded = false;
        /// <summary>
        /// ConcurrentQueue lets callers and timer threads enqueue while the processor thread
        /// dequeues, without extra locking.
        /// </summary>
        ConcurrentQueue<CLogStructure> m_qLog = new ConcurrentQueue<CLogStructure>();
        /// <summary>
        /// Static, so it is shared by every instance: each new CSqlLog re-reads it and overwrites
        /// the value used by all of them.
        /// </summary>
        static string m_strConnectionString = "";
        #endregion

        #region Public Section

        /// <summary>
        /// m_bIsReaded starts false, so this branch always runs. The reader thread starts whether
        /// or not this first read succeeded, because it also starts the processor.
        /// </summary>
        public CSqlLog()
        {
            if (!m_bIsReaded)
            {
                // The first read is made here, so a packet logged right after construction is kept.
                m_strConnectionString = ReadConnectionString();
                m_bIsReaded = m_strConnectionString.Length > 0;
                m_threadReader = new Thread(Thread_ReadConnectionString);
                m_threadReader.IsBackground = true;
                m_threadReader.Start();
            }
        }

        /// <summary>
        /// When the constructor already found a string, the loop is skipped and the processor
        /// starts at once; otherwise it retries every five seconds. If Close runs first,
        /// m_bContinue is false and the processor is never started.
        /// </summary>
        private void Thread_ReadConnectionString()
        {
            while (!m_bIsReaded && m_bContinue)
            {
                m_strConnectionString = ReadConnectionString();
                if (m_strConnectionString.Length > 0)
                {
                    m_bIsReaded = true;
                }
                Thread.Sleep(5000);
            }

            if (m_bContinue)
            {
                m_threadProcessor = new Thread(Thread_ReadLogQ);
                m_threadProcessor.IsBackground = true;
                m_threadProcessor.Start();
                Thread.Sleep(5000);
            }
        }

        /// <summary>
        /// Takes one job per pass and sleeps 100 ms afterwards, so it handles at most about ten
        /// jobs a second. An empty queue is checked again every two seconds. Failures are only
        /// written to Debug, and the bool results of the worker methods are discarded.
        /// </summary>
        private void Thread_ReadLogQ()
        {
            while (m_bContinue)
            {
                if (m_qLog.Count > 0)
                {
                    CLogStructure log;
                    if (m_qLog.TryDequeue(out log))
                    {
                        try
                        {
                            if (log.m_TaskMode == CLogStructure.eTaskMode.Add)
                            {
                                // Without an id the row is inserted without a TF_Id column value;
                                // with one, the given id is stored.
                                if (log.m_strTF_Id.Length == 0)
                                {
                                    AddLog_(log.m_Sender, log.m_Receiver, log.m_p);
                                }
                                else
                                {
                                    AddLog_(log.m_Sender, log.m_Receiver, log.m_p, log.m_strTF_Id);
                                }
                            }
                            else
                            {
                                // An id-less update looks the row up by packet text and server
                                // name and inserts it when none exists, while an update with an id
                                // only refreshes that row's DateTime.
                                if (log.m_strTF_Id.Length == 0)
                                {
                                    UpdateLog_(log.m_Sender, log.m_Receiver, log.m_p);
                                }
                                else
                                {
                                    UpdateLog_(log.m_strTF_Id);
                                }
                            }

                        }
                        catch (Exception ex)
                        {
                            Debug.WriteLine("Error in Thread_ReadLogQ: " + ex.Message);
                        }
                    }
                    Thread.Sleep(100);
                }
                else
                {
                    Thread.Sleep(2000);
                }
            }
        }

        /// <summary>
        /// Takes the last connection string from clsXmlSearch; an empty string means none is
        /// configured yet.
        /// </summary>
        string ReadConnectionString()
        {
            clsXmlSearch x = new clsXmlSearch();
            return x.GetLastConnectionString();
        }

        bool m_bDisposed = false;
        /// <summary>
        /// The m_bDisposed flag makes a repeated call, including through Dispose, return at once.
        /// </summary>
        public void Close()
        {
            if (m_bDisposed) return;
            m_bDisposed = true;
            m_bContinue = false;
            // Setting m_bIsReaded ends the reader's retry loop, and with m_bContinue false the
            // processor is not started and a running one leaves its loop.
            m_bIsReaded = true;

            // منتظر اتمام threads
            if (m_threadReader != null && m_threadReader.IsAlive)
            {
                // Join waits at most one second per thread, while a thread may be in a five-second
                // or two-second sleep; both are background threads, so an unfinished one cannot
                // keep the process alive.
                m_threadReader.Join(1000);
                m_threadReader = null;
            }
            if (m_threadProcessor != null && m_threadProcessor.IsAlive)
            {
                m_threadProcessor.Join(1000);
                m_threadProcessor = null;
            }

            // پاک کردن Queue
            while (m_qLog.Count > 0)
            {
                m_qLog.TryDequeue(out _);
            }
        }

        public void Dispose()
        {
            Close();
        }

        /// <summary>
        /// Gives the text stored in the Sender and Receiver columns; values outside EMainObject
        /// become "Unknown".
        /// </summary>
        string GetMainObjectString(EMainObject o)
        {
            switch (o)
            {
                case EMainObject.None:
                    return "None";
                case EMainObject.Card:
                    return "Card";
                case EMainObject.Client:
                    return "Client";
                case EMainObject.Service:
                    return "Service";
                default:
                    return "Unknown";
            }
        }

        /// <summary>
        /// Builds a zero-padded local time as four-digit year/month/day, two spaces, then
        /// hour:minute:second:millisecond. The fixed widths keep the text order the same as the
        /// time order when the column is sorted.
        /// </summary>
        string GetDateTime()
        {
            return DateTime.Now.Year.ToString("0000") + "/" +
                    DateTime.Now.Month.ToString("00") + "/" +
                    DateTime.Now.Day.ToString("00") + "  " +
                    DateTime.Now.Hour.ToString("00") + ":" +
                    DateTime.Now.Minute.ToString("00") + ":" +
                    DateTime.Now.Second.ToString("00") + ":" +
                    DateTime.Now.Millisecond.ToString("000");
        }

        /// <summary>
        /// Joins the data items as "name:value" separated by " | ", preferring the value name and
        /// falling back to the raw value when it is empty. For example, item A with value name "X"
        /// and item B with no value name and value "5" give "A:X | B:5".
        /// </summary>
        string GetDataString(CMsgPacket p)
        {
            string strData = "";
            foreach (CDataStructure d in p.m_listData)
            {
                if (strData.Length > 0)
                    strData += " | ";

                strData += d.m_strName + ":";
                if (d.m_strValueName.Length > 0)
                    strData += d.m_strValueName;
                else
                    strData += d.m_strValue;
            }

            return strData;
        }

        /// <summary>
        /// Queues only when a connection string is known and the logger is open; the false return
        /// is the caller's only sign that the packet was dropped.
        /// </summary>
        public bool AddLog(EMainObject Sender, EMainObject Receiver, CMsgPacket p)
        {
            if (m_bIsReaded && m_bContinue)
            {
                m_qLog.Enqueue(new CLogStructure(CLogStructure.eTaskMode.Add, Sender, Receiver, p));
                return true;
            }
            return false;
        }

        public bool AddLog(EMainObject Sender, EMainObject Receiver, CMsgPacket p, string strTF_Id)
        {
            if (m_bIsReaded && m_bContinue)
            {
                m_qLog.Enqueue(new CLogStructure(CLogStructure.eTaskMode.Add, Sender, Receiver, p, strTF_Id));
                return true;
            }
            return false;
        }

        /// <summary>
        /// Unlike AddLog, this queues even before a connection string is found; such jobs wait in
        /// the queue until the processor starts, or until Close discards them.
        /// </summary>
        public bool UpdateLog(EMainObject sender, EMainObject receiver, CMsgPacket p)
        {
            if (m_bContinue)
            {
                m_qLog.Enqueue(new CLogStructure(CLogStructure.eTaskMode.Update, sender, receiver, p));
                return true;
            }
            return false;
        }

        /// <summary>
        /// The packet is null, so the processor must route this through the id branch. An empty id
        /// would send it to the lookup path, which needs a packet, and the exception there is
        /// caught with nothing written.
        /// </summary>
        public bool UpdateLog(string strTF_Id)
        {
            if (m_bContinue)
            {
                m_qLog.Enqueue(new CLogStructure(CLogStructure.eTaskMode.Update, EMainObject.None, EMainObject.None, null, strTF_Id));
                return true;
            }
            return false;
        }

        /// <summary>
        /// Inserts one row built from the packet, with sender and receiver text, the local time
        /// string and this machine's name. Every value is passed as a parameter, and any failure,
        /// such as a null packet field or a SQL error, returns false.
        /// </summary>
        private bool AddLog_(EMainObject Sender, EMainObject Receiver, CMsgPacket p)
        {
            if (m_bIsReaded)
            {
                try
                {
                    string strQuery = " Insert into tblHW64Log " +
                                      " ([BinaryPacket], [TextPacket], [SubjectCode], [SubjectName], [CardJumper], [IndexName], [IndexValue], " +
                                      " [AllData], [Sender], [Receiver], [DateTime], [ServerName]) values " +
                                      " (@BinaryPacket, @TextPacket, @SubjectCode, @SubjectName, @CardJumper, @IndexName, @IndexValue, " +
                                      " @AllData, @Sender, @Receiver, @DateTime, @ServerName )";

                    using (SqlCommand myCommand = new SqlCommand())
                    {
                        myCommand.Parameters.AddWithValue("@BinaryPacket", p.m_strBinaryPacket.Trim());
                        myCommand.Parameters.AddWithValue("@TextPacket", p.m_TextPacket.Trim());
                        myCommand.Parameters.AddWithValue("@SubjectCode", p.m_Subject.Code);
                        myCommand.Parameters.AddWithValue("@SubjectName", p.m_Subject.Name.Trim());
                        myCommand.Parameters.AddWithValue("@CardJumper", CGeneral.ConvertToHex(p.m_iCardJumper).Trim());
                        myCommand.Parameters.AddWithValue("@IndexName", p.m_Subject.Index.Name.Trim());
                        myCommand.Parameters.AddWithValue("@IndexValue", p.m_iIndexValue);
                        myCommand.Parameters.AddWithValue("@AllData", GetDataString(p).Trim());
                        myCommand.Parameters.AddWithValue("@Sender", GetMainObjectString(Sender).Trim());
                        myCommand.Parameters.AddWithValue("@Receiver", GetMainObjectString(Receiver).Trim());
                        myCommand.Parameters.AddWithValue("@DateTime", GetDateTime().Trim());
                        myCommand.Parameters.AddWithValue("@ServerName", Environment.MachineName.Trim());

                        using (myCommand.Connection = new SqlConnection(m_strConnectionString))
                        {
                            myCommand.Connection.Open();
                            myCommand.CommandText = strQuery;
                            myCommand.ExecuteNonQuery();
                        }
                    }
                    return true;
                }
                catch { return false; }
            }
            return false;
        }

        /// <summary>
        /// Same insert as above, plus the caller-supplied TF_Id, which lets later id-based updates
        /// find this row.
        /// </summary>
        private bool AddLog_(EMainObject Sender, EMainObject Receiver, CMsgPacket p, string strTF_Id)
        {
            if (m_bIsReaded)
            {
                try
                {
                    string strQuery = " Insert into tblHW64Log " +
                                      " ([TF_Id], [BinaryPacket], [TextPacket], [SubjectCode], [SubjectName], [CardJumper], [IndexName], [IndexValue], " +
                                      " [AllData], [Sender], [Receiver], [DateTime], [ServerName]) values " +
                                      " (@TF_Id, @BinaryPacket, @TextPacket, @SubjectCode, @SubjectName, @CardJumper, @IndexName, @IndexValue, " +
                                      " @AllData, @Sender, @Receiver, @DateTime, @ServerName )";

                    using (SqlCommand myCommand = new SqlCommand())
                    {
                        myCommand.Parameters.AddWithValue("@TF_Id", strTF_Id);
                        myCommand.Parameters.AddWithValue("@BinaryPacket", p.m_strBinaryPacket.Trim());
                        myCommand.Parameters.AddWithValue("@TextPacket", p.m_TextPacket.Trim());
                        myCommand.Parameters.AddWithValue("@SubjectCode", p.m_Subject.Code);
                        myCommand.Parameters.AddWithValue("@SubjectName", p.m_Subject.Name.Trim());
                        myCommand.Parameters.AddWithValue("@CardJumper", CGeneral.ConvertToHex(p.m_iCardJumper).Trim());
                        myCommand.Parameters.AddWithValue("@IndexName", p.m_Subject.Index.Name.Trim());
                        myCommand.Parameters.AddWithValue("@IndexValue", p.m_iIndexValue);
                        myCommand.Parameters.AddWithValue("@AllData", GetDataString(p).Trim());
                        myCommand.Parameters.AddWithValue("@Sender", GetMainObjectString(Sender).Trim());
                        myCommand.Parameters.AddWithValue("@Receiver", GetMainObjectString(Receiver).Trim());
                        myCommand.Parameters.AddWithValue("@DateTime", GetDateTime().Trim());
                        myCommand.Parameters.AddWithValue("@ServerName", Environment.MachineName.Trim());

                        using (myCommand.Connection = new SqlConnection(m_strConnectionString))
                        {
                            myCommand.Connection.Open();
                            myCommand.CommandText = strQuery;
                            myCommand.ExecuteNonQuery();
                        }
                    }
                    return true;
                }
                catch { return false; }
            }
            return false;
        }

        /// <summary>
        /// Finds an existing row by packet text and machine name. Because LIKE is used, any % or _
        /// in the packet text matches as a wildcard. With no match the packet is inserted;
        /// otherwise the first row's DateTime is refreshed.
        /// </summary>
        private bool UpdateLog_(EMainObject sender, EMainObject receiver, CMsgPacket p)
        {
            string strQuery = "select TF_Id from tblHW64Log " +
                              "where TextPacket like @TextPacket and " +
                                    "ServerName like @ServerName";

            DataTable dt = new DataTable();
            try
            {
                using (SqlDataAdapter da = new SqlDataAdapter(strQuery, m_strConnectionString))
                {
                    da.SelectCommand.Parameters.AddWithValue("@TextPacket", p.m_TextPacket);
                    da.SelectCommand.Parameters.AddWithValue("@ServerName", Environment.MachineName);
                    da.Fill(dt);
                }

                if (dt.Rows.Count == 0)
                {
                    return AddLog_(sender, receiver, p);
                }
                // Only the first row returned is refreshed when several rows match.
                return UpdateLog_(dt.Rows[0][0].ToString());
            }
            catch { return false; }
        }

        /// <summary>
        /// Changes only the DateTime of rows with this TF_Id; an id with no row still returns true.
        /// </summary>
        private bool UpdateLog_(string strTF_Id)
        {
            string strQuery = "update tblHW64Log set " +
                              "Datetime = @DateTime " +
                              "where TF_Id = @TF_Id";
            try
            {
                using (SqlCommand myCommand = new SqlCommand())
                {
                    myCommand.Parameters.AddWithValue("@DateTime", GetDateTime());
                    myCommand.Parameters.AddWithValue("@TF_Id", strTF_Id);
                    using (myCommand.Connection = new SqlConnection(m_strConnectionString))
                    {
                        myCommand.Connection.Open();
                        myCommand.CommandText = strQuery;
                        myCommand.ExecuteNonQuery();
                    }
                }
                return true;
            }
            catch { return false; }
        }

        /// <summary>
        /// True means only that a connection string was found (or Close was called); it does not
        /// open or test a connection.
        /// </summary>
        public bool IsConnected()
        {
            return m_bIsReaded;
        }

        /// <summary>
        /// An empty server name selects every row; otherwise rows are matched with LIKE on
        /// ServerName, and quotes in the name are doubled so it stays inside the literal. Both
        /// queries order rows by DateTime.
        /// </summary>
        public DataTable GetAllTable(string strServerName)
        {
            string strQuery = "";
            if (strServerName.Length == 0)
                strQuery = "select [TF_Id], [BinaryPacket], [TextPacket], [SubjectCode], [SubjectName], [CardJumper], [IndexName], [IndexValue], " +
                                  "[AllData], [Sender], [Receiver], [DateTime], [ServerName] " +
                                  "from tblHW64Log " +
                            "order by DateTime";
            else
                strQuery = "select [TF_Id], [BinaryPacket], [TextPacket], [SubjectCode], [SubjectName], [CardJumper], [IndexName], [IndexValue], " +
                                  "[AllData], [Sender], [Receiver], [DateTime], [ServerName] " +
                                  "from tblHW64Log " +
                                  "where ServerName like N'" + strServerName.Replace("'", "''") + "' order by DateTime";

            return GetSelectedTable(strServerName, strQuery);
        }

        /// <summary>
        /// Runs the given select as is and returns null both before a connection string is known
        /// and on any failure, so callers cannot tell these apart.
        /// </summary>
        public DataTable GetSelectedTable(string strServerName, string strSelect)
        {
            if (m_bIsReaded)
            {
                DataTable dt = new DataTable();
                try
                {
                    using (SqlDataAdapter da = new SqlDataAdapter(strSelect, m_strConnectionString))
                    {
                        da.Fill(dt);
                    }
                    return dt;
                }
                catch { return null; }
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Writes a report log entry before checking the connection, then deletes every row of
        /// tblHW64Log.
        /// </summary>
        public bool ClearTable()
        {
            CConfig.m_logConfig.AddReportLog("ClearTable() - tblHW64Log", 1, 3);

            if (m_bIsReaded)
            {
                try
                {
                    string strQuery = " delete from tblHW64Log ";
                    using (SqlCommand myCommand = new SqlCommand())
                    {
                        using (myCommand.Connection = new SqlConnection(m_strConnectionString))
                        {
                            myCommand.Connection.Open();
                            myCommand.CommandText = strQuery;
                            myCommand.ExecuteNonQuery();
                        }
                    }
                    return true;
                }
                catch { return false; }
            }
            return false;
        }

        public bool DeletFromTable(string strTF_Id)
        {
            if (m_bIsReaded)
            {
                try
                {
                    string strQuery = " delete from tblHW64Log where TF_Id=@TF_Id ";
                    using (SqlCommand myCommand = new SqlCommand())
                    {
                        myCommand.Parameters.AddWithValue("@TF_Id", strTF_Id);
                        using (myCommand.Connection = new SqlConnection(m_strConnectionString))
                        {
                            myCommand.Connection.Open();
                            myCommand.CommandText = strQuery;
                            myCommand.ExecuteNonQuery();
                        }
                    }
                    return true;
                }
                catch { return false; }
            }
            return false;
        }

        /// <summary>
        /// Works on tblHW64Config, not the log table. The column name is bracketed with any ]
        /// doubled, while the value and id go in as parameters.
        /// </summary>
        public bool UpdateTable(string strTF_Id, string columnName, string newValue)
        {
            if (m_bIsReaded)
            {
                try
                {
                    string strQuery = " update tblHW64Config set [" + columnName.Replace("]", "]]") + "] = @Value" +
                                            " where TF_Id = @TF_Id ";

                    using (SqlCommand myCommand = new SqlCommand())
                    {
                        myCommand.Parameters.AddWithValue("@Value", newValue);
                        myCommand.Parameters.AddWithValue("@TF_Id", strTF_Id);
                        using (myCommand.Connection = new SqlConnection(m_strConnectionString))
                        {
                            myCommand.Connection.Open();
                            myCommand.CommandText = strQuery;
                            myCommand.ExecuteNonQuery();
                        }
                    }
                    return true;
                }
                catch { return false; }
            }
            return false;
        }

        /// <summary>
        /// Removes the tblHW64Config rows with this TF_Id, and returns true even if none matched.
        /// </summary>
        public bool DeleteConfigRow(string strTF_Id)
        {
            if (m_bIsReaded)
            {
                try
                {
                    string strQuery = " delete from tblHW64Config where TF_Id=@TF_Id ";
                    using (SqlCommand myCommand = new SqlCommand())
                    {
                        myCommand.Parameters.AddWithValue("@TF_Id", strTF_Id);
                        using (myCommand.Connection = new SqlConnection(m_strConnectionString))
                        {
                            myCommand.Connection.Open();
                            myCommand.CommandText = strQuery;
                            myCommand.ExecuteNonQuery();
                        }
                    }
                    return true;
                }
                catch { return false; }
            }
            return false;
        }
        #endregion
    }
}
