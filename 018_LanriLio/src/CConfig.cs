/*
 * Keeps a per-machine message configuration in three places: the static in-memory document m_Xml,
 * an XML file under the target's Config/THW64 folder, and the tblHW64Config table keyed by this
 * machine's row in OfflineRecordServers. At construction the document is read from the file, or
 * rebuilt from SQL when the file is empty. WriteToXml then merges each incoming message into the
 * document and raises NewConfigData, and a 60-second timer writes the document to the file when
 * that flag is set. Close writes the file and then pushes every data entry to SQL. Where more than
 * one lock is held, the static locks are taken in the order _xmlLock, _fileLock, _sqlLock.
 */
using ZendeZa;
using BriraTix;
using LanriLio;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Threading;
using System.Timers;
using System.Xml.Serialization;

namespace LanriLio
{
    /// <summary>
    /// Namespace: LanriLio
    /// Description: Computer Hardware Watchdog's Main Message Structure
    /// Description: Class For Basic Setting
    /// </summary>
    public class CConfig : IDisposable
    {
		/// <summary>
		/// These locks are static, so every CConfig instance and the nested classes share them. C#
		/// locks are re-entrant on one thread, so a method holding _xmlLock can call WriteToXml,
		/// ReadFromXml or LoadXml2Sql, which take it again.
		/// </summary>
		private static readonly object _xmlLock = new object();
        private static readonly object _fileLock = new object();
        private static readonly object _sqlLock = new object();

		/// <summary>
		/// WriteToXml sets this whenever it adds or replaces a subject, and the timer handler
		/// clears it just before saving the file. It is volatile so the timer thread sees writes
		/// made on other threads.
		/// </summary>
		public static volatile bool NewConfigData = false;

        /// <summary>
        /// Once the constructor starts it, this timer fires on a thread-pool thread every 60
        /// seconds. Close stops it, unhooks the handler, disposes it and sets it to null.
        /// </summary>
        private System.Timers.Timer m_timerWritToFile = new System.Timers.Timer();
        private bool m_bDisposed = false;

        /// <summary>
        /// Static, and replaced by each CConfig constructor. The nested classes test it for null
        /// before logging, so they can run before any CConfig has been built.
        /// </summary>
        public static BriraTix.clsLog m_logConfig;
        /// <summary>
        /// Static, so every instance reads and writes the same file path.
        /// </summary>
        public static CConfig.CConfigFile m_File = new CConfigFile();
        private CConfig.CConfigSql m_Sql;
        /// <summary>
        /// Shared by every instance. It is null until the constructor loads the file, or until
        /// WriteToXml or LoadSql2Xml creates it. Outside the constructor, every method here takes
        /// _xmlLock before reading or changing it.
        /// </summary>
        public static CConfig.CConfigXmlModel.SubjectXmlDoc m_Xml;


        /// <summary>
        /// XmlSerializer shapes for the config file: the root holds repeated subject elements, and
        /// each subject holds repeated Data elements plus Index and Card elements.
        /// </summary>
        public class CConfigXmlModel
        {
            /// <summary>
            /// The file's root element is THW64MessageConfig, with one subject child per
            /// SubjectModel. The constructor starts an empty list, so a new document serializes
            /// with no subjects.
            /// </summary>
            [XmlRoot("THW64MessageConfig")]
            public class SubjectXmlDoc
            {
                public SubjectXmlDoc()
                {
                    SubjectList = new List<SubjectModel>();
                }

                [XmlElement("subject")]
                public List<SubjectModel> SubjectList { get; set; }
            }

            /// <summary>
            /// One message instance. WriteToXml and ReadFromXml find it by the triple Name,
            /// CardJumper and Index, and use the first match in the list.
            /// </summary>
            public class SubjectModel
            {
				[XmlAttribute("name")]
                public string Name;

                [XmlElement("Data")]
                public List<DataModel> DataList; //資料清單

                [XmlElement("Index")]
                public string Index; //訊息序號

                /// <summary>
                /// Holds the card number as decimal text (iCard.ToString()), while log lines show
                /// it as 0x-prefixed hex. Lookups compare against this decimal text.
                /// </summary>
                [XmlElement("Card")]
                public string CardJumper;


                public SubjectModel()
                {
                    DataList = new List<DataModel>();
                }
            }

            /// <summary>
            /// One named field of a message. Name is written as an XML attribute; Value and
            /// ValueName are written as child elements.
            /// </summary>
            public class DataModel
            {
                //Config9D
                [XmlAttribute("name")]
                public string Name; //key

                [XmlElement("Value")]
                public string Value { get; set; } //實際數值

                [XmlElement("ValueName")]
                public string ValueName { get; set; } //程式註解
            }


        }
        /// <summary>
        /// Reads, writes, creates and truncates the single file THW64MessageConfig.xml, whose
        /// folder and name are fixed in the constructor.
        /// </summary>
        public class CConfigFile
        {
            private string m_strXmlFilePath;
            private string m_strXmlFileName;


            public CConfigFile()
            {
                // The trailing separator lets the other methods join folder and file name by plain
                // string concatenation.
                m_strXmlFilePath = Path.Combine(CGeneral.GetTarget(), "Config", "THW64") + Path.DirectorySeparatorChar;
                m_strXmlFileName = "THW64MessageConfig.xml";
            }
            /// <summary>
            /// Only this existence check takes _fileLock; the other file methods here take no lock
            /// themselves.
            /// </summary>
            public bool ExistConfigFile()
            {
                lock (CConfig._fileLock)
                {
                    return File.Exists(m_strXmlFilePath + m_strXmlFileName);
                }
            }
			
			/// <summary>
			/// File.ReadAllText throws when the file is missing, so callers must create it first,
			/// as the CConfig constructor does before calling this.
			/// </summary>
			public bool EmptyConfigFile()
			{
				return File.ReadAllText(m_strXmlFilePath + m_strXmlFileName).Length == 0;
			}

            /// <summary>
            /// Truncates the file to zero length instead of deleting it, so ExistConfigFile stays
            /// true and EmptyConfigFile becomes true. Any failure is reported only as false.
            /// </summary>
            public bool ClearFile()
            {
                try
                {
                    File.WriteAllText(m_strXmlFilePath + m_strXmlFileName, string.Empty);
                    return true;
                }
                catch
                {
                    return false;
                }
            }
			

            /// <summary>
            /// Creates the folder if needed, then an empty file; returns false on any exception.
            /// </summary>
            public bool CreateConfigFile()
            {
                try
                {
                    // 確認檔案是否存在,不存在時建立
                    if (!Directory.Exists(m_strXmlFilePath))
                    {
                        Directory.CreateDirectory(m_strXmlFilePath);
                    }
                    // Opening a StreamWriter on a path creates the file or truncates an existing
                    // one, so calling this on a populated file empties it. The constructor calls
                    // it only when the file is absent.
                    StreamWriter swXML = new StreamWriter(m_strXmlFilePath + m_strXmlFileName);
                    swXML.Close();

                    return true;
                }
                catch
                {
                    return false;
                }
            }

            /// <summary>
            /// Fills xml from the file and returns true. On a missing file, malformed XML or any
            /// other error, it logs and returns false and leaves xml as it was. An empty file fails
            /// deserialization, which is why the constructor checks EmptyConfigFile before calling
            /// this.
            /// </summary>
            public bool LoadFile2Xml(ref CConfigXmlModel.SubjectXmlDoc xml)
            {
                if (CConfig.m_logConfig != null)
                    CConfig.m_logConfig.AddReportLog("LoadFile2Xml() - XmlFilePath: " + m_strXmlFilePath + " - XmlFileName: " + m_strXmlFileName, 1, 3);

                string filePath = m_strXmlFilePath + m_strXmlFileName;
                if (!File.Exists(filePath))
                {
                    if (CConfig.m_logConfig != null)
                        CConfig.m_logConfig.AddReportLog("ERROR: File not found - " + filePath, 3, 3);
                    return false;
                }

                FileStream oFileStream = null;
                try
                {
                    oFileStream = new FileStream(filePath, FileMode.Open, FileAccess.Read);
                    var oFileSerializer = new XmlSerializer(typeof(CConfigXmlModel.SubjectXmlDoc));
                    // XmlSerializer wraps XML format errors in InvalidOperationException, which is
                    // caught below as the invalid-format case.
                    xml = (CConfigXmlModel.SubjectXmlDoc)oFileSerializer.Deserialize(oFileStream);
                    return true;
                }
                catch (FileNotFoundException ex)
                {
                    if (CConfig.m_logConfig != null)
                        CConfig.m_logConfig.AddReportLog("File not found: " + filePath + " - " + ex.Message, 3, 3);
                    return false;
                }
                catch (InvalidOperationException ex)
                {
                    if (CConfig.m_logConfig != null)
                        CConfig.m_logConfig.AddReportLog("XML deserialization error (invalid format): " + ex.Message, 3, 3);
                    return false;
                }
                catch (Exception ex)
                {
                    if (CConfig.m_logConfig != null)
                        CConfig.m_logConfig.AddReportLog("Unexpected error loading XML: " + ex.Message, 3, 3);
                    return false;
                }
                finally
                {
                    if (oFileStream != null) oFileStream.Close();
                }
            }

            /// <summary>
            /// Serializes the whole document over the file, replacing its contents. Any exception
            /// gives false and is not logged. Callers in CConfig hold _xmlLock and _fileLock around
            /// this call.
            /// </summary>
            public bool LoadXml2File(CConfigXmlModel.SubjectXmlDoc xml)
            {
                try
                {
                    if (CConfig.m_logConfig != null)
                        CConfig.m_logConfig.AddReportLog("LoadXml2File()", 1, 3);

                    // Within this class, a null xml would only reach the serializer if a caller
                    // passed one; CConfig passes m_Xml as it stands.
                    XmlSerializer Serializer = new XmlSerializer(typeof(CConfigXmlModel.SubjectXmlDoc));
                    string filePath = Path.Combine(m_strXmlFilePath, m_strXmlFileName);
                    using (TextWriter tw = new StreamWriter(filePath))
                    {
                        Serializer.Serialize(tw, xml);
                    }
                    return true;
                }
                catch
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Mirrors the configuration in the SQL Server table tblHW64Config, scoped to this machine
        /// by the TF_Id of its OfflineRecordServers row, found through Environment.MachineName. A
        /// background thread keeps re-reading the connection string. Until a non-empty string has
        /// been read, the query and write methods return false without touching the database.
        /// </summary>
        public class CConfigSql
        {
            /// <summary>
            /// Static, so all instances share the same connection string and overwrite it; the
            /// reader thread replaces it every second.
            /// </summary>
            private static string m_strConnectionString = "";
            private Thread m_threadReader;
            private bool m_bContinue = true;
            /// <summary>
            /// Turns true at the first non-empty connection string and is never set back to false,
            /// even if a later read returns an empty string.
            /// </summary>
            private bool m_bIsReaded = false;

    		private bool m_bDisposed = false;
            public CConfigSql()
            {
                // The first read is made here, so the constructor of CConfig can restore from SQL.
                m_strConnectionString = ReadConnectionString();
                // A non-empty string from this synchronous read lets the CConfig constructor query
                // SQL at once instead of waiting for the reader thread.
                m_bIsReaded = m_strConnectionString.Length > 0;
                m_threadReader = new Thread(new ThreadStart(Thread_ReadConnectionString));
                m_threadReader.IsBackground = true;
                m_threadReader.Start();
            }
            /// <summary>
            /// Polls once a second until Close clears m_bContinue, so the thread ends after its
            /// current poll and sleep. Each poll that yields a connection string also runs the
            /// column-length check.
            /// </summary>
            private void Thread_ReadConnectionString()
            {
                if (CConfig.m_logConfig != null)
                    CConfig.m_logConfig.AddReportLog("Start Thread_ReadConnectionString...", 1, 3);
                while (m_bContinue)
                {
                    m_strConnectionString = ReadConnectionString();
                    if (m_strConnectionString.Length > 0)
					{
						m_bIsReaded = true;
						EnsureDataColumnLength();
					}
                    Thread.Sleep(1000);
                }
            }

			/// <summary>
			/// Widens DataValue to NVARCHAR(500) when INFORMATION_SCHEMA reports a shorter maximum
			/// length; for example, 200 becomes 500. A length of 500 or more is left alone. Errors
			/// are logged with level 2, not thrown.
			/// </summary>
			private void EnsureDataColumnLength()
			{
				try
				{
					string strCheck = @"
                        SELECT CHARACTER_MAXIMUM_LENGTH 
                        FROM INFORMATION_SCHEMA.COLUMNS 
                        WHERE TABLE_NAME = 'tblHW64Config' 
                        AND COLUMN_NAME = 'DataValue'";
					
					DataTable dt = new DataTable();
					if (Select(strCheck, ref dt) && dt.Rows.Count > 0)
					{
						// A NULL length becomes -1, which is below 500 and so also triggers the
						// ALTER.
						int length = dt.Rows[0][0] == System.DBNull.Value ? -1 : Convert.ToInt32(dt.Rows[0][0]);
						if (length < 500)
						{
							string strAlter = "ALTER TABLE tblHW64Config ALTER COLUMN DataValue NVARCHAR(500)";
							Execut(strAlter);
							if (CConfig.m_logConfig != null)
								CConfig.m_logConfig.AddReportLog($"Increased DataValue column length from {length} to 500", 1, 3);
						}
					}
				}
				catch (Exception ex)
				{
					if (CConfig.m_logConfig != null)
						CConfig.m_logConfig.AddReportLog("Error ensuring DataValue column length: " + ex.Message, 2, 3);
				}
			}
			

            private string ReadConnectionString()
            {
                clsXmlSearch objDatabase = new clsXmlSearch();
                return objDatabase.GetLastConnectionString();
            }

            /// <summary>
            /// Runs a query through SqlDataAdapter, which opens and closes its own connection, and
            /// appends the result rows to dt. It returns false without querying while no connection
            /// string has been read, and logs and returns false on any SQL error.
            /// </summary>
            private bool Select(string strSelect, ref System.Data.DataTable dt, params SqlParameter[] parameters)
            {
                if (!m_bIsReaded)
                    return false;

                try
                {
                    using (System.Data.SqlClient.SqlDataAdapter sda = new System.Data.SqlClient.SqlDataAdapter(strSelect, m_strConnectionString))
                    {
                        if (parameters != null)
                            sda.SelectCommand.Parameters.AddRange(parameters);
                        sda.Fill(dt);
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    if (CConfig.m_logConfig != null)
                        CConfig.m_logConfig.AddReportLog("Select error: " + ex.Message, 2, 3);
                    return false;
                }
            }
            /// <summary>
            /// The connection opened here is closed on every path.
            /// </summary>
            private bool Execut(string strExecute, params SqlParameter[] parameters)
            {
                if (!m_bIsReaded)
                    return false;

                try
                {
                    // The connection is created inside the second using statement, so it is
                    // disposed before the command, also when Open or ExecuteNonQuery throws.
                    using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand())
                    using (cmd.Connection = new System.Data.SqlClient.SqlConnection(m_strConnectionString))
                    {
                        cmd.Connection.Open();
                        cmd.CommandText = strExecute;
                        if (parameters != null)
                            cmd.Parameters.AddRange(parameters);
                        cmd.ExecuteNonQuery();
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    if (CConfig.m_logConfig != null)
                        CConfig.m_logConfig.AddReportLog("Execute error: " + ex.Message, 2, 3);
                    return false;
                }
            }

            /// <summary>
            /// Inserts or updates one data row, identified by server pointer, subject name, card,
            /// index and data name. It returns true only when the final insert or update succeeds.
            /// A missing server row, a failed lookup or an unread connection string all give false.
            /// </summary>
            public bool WriteToSql(string strCard, string strIndex, string strSubjectName, string strDataName, string strDataValue, string strDataValueName)
            {
                if (!m_bIsReaded)
                    return false;

                // strCard must be decimal digits, the form in which WriteToXml stores CardJumper;
                // ulong.Parse throws on anything else, and no try block here catches it. The hex
                // form is used only in the log line; for example, "4096" becomes "0x1000".
                ulong ulCard = ulong.Parse(strCard);
                string strVelueofCard = "0x" + ulCard.ToString("X");

                if (CConfig.m_logConfig != null)
                    CConfig.m_logConfig.AddReportLog("WriteToSql(): " + strVelueofCard + " - " + strIndex + " - " + strSubjectName + " - " + strDataName + " - " + strDataValue + " - " + strDataValueName, 1, 3);
				
				// Runs the widening check before every write, so a value up to 500 characters fits
				// the column.
				EnsureDataColumnLength();


                //get server pointer in OfflineRecordServers
                string strSQL1 = " select TF_Id from [dbo].[OfflineRecordServers] where ServerName=@ServerName ";
                DataTable dt1 = new DataTable();
                // Only the first returned server row is used as the pointer.
                if (Select(strSQL1, ref dt1, new SqlParameter("@ServerName", System.Environment.MachineName)))
                {
                    //有資料時
                    if (dt1.Rows.Count > 0)
                    {
                        //check tblHW64Config
                        string strSQL2 = " select TF_Id " +
                                         " from [dbo].[tblHW64Config] " +
                                         " where RecorderServerPointer=@ServerPointer and " +
                                         "       SubjectName = @SubjectName and " +
                                         "       CardJumper= @CardJumper and " +
                                         "       IndexNum= @IndexNum and " +
                                         "       DataName = @DataName ";
                        DataTable dt2 = new DataTable();
                        // Key columns are matched on trimmed values, the same trimmed form that
                        // the insert stores.
                        if (Select(strSQL2, ref dt2,
                                   new SqlParameter("@ServerPointer", dt1.Rows[0][0].ToString().Trim()),
                                   new SqlParameter("@SubjectName", strSubjectName.Trim()),
                                   new SqlParameter("@CardJumper", strCard.Trim()),
                                   new SqlParameter("@IndexNum", strIndex.Trim()),
                                   new SqlParameter("@DataName", strDataName.Trim())))
                        {
                            //無資料時
                            if (dt2.Rows.Count == 0)
                            {
                                // An insert trims every field, so values are stored without
                                // leading or trailing spaces. A null value or value name is
                                // stored as an empty string.
                                string strSQL3 = " insert into [dbo].[tblHW64Config] " +
                                                 " (RecorderServerPointer, SubjectName, CardJumper, IndexNum, DataName, DataValue, DataValueName) " +
                                                 " values " +
                                                 " (@ServerPointer, @SubjectName, @CardJumper, @IndexNum, @DataName, @DataValue, @DataValueName) ";
                                return Execut(strSQL3,
                                              new SqlParameter("@ServerPointer", dt1.Rows[0][0].ToString().Trim()),
                                              new SqlParameter("@SubjectName", strSubjectName.Trim()),
                                              new SqlParameter("@CardJumper", strCard.Trim()),
                                              new SqlParameter("@IndexNum", strIndex.Trim()),
                                              new SqlParameter("@DataName", strDataName.Trim()),
                                              new SqlParameter("@DataValue", (strDataValue ?? "").Trim()),
                                              new SqlParameter("@DataValueName", (strDataValueName ?? "").Trim()));
                            }
                            else
                            {
                                // Updates the first matching row by its TF_Id. Unlike the insert,
                                // it stores DataValue and DataValueName without trimming.
                                string strSQL4 = " update [dbo].[tblHW64Config] set " +
                                                 " DataValue=@DataValue, " +
                                                 " DataValueName=@DataValueName " +
                                                 " where TF_Id=@TF_Id";
                                return Execut(strSQL4,
                                              new SqlParameter("@DataValue", strDataValue ?? ""),
                                              new SqlParameter("@DataValueName", strDataValueName ?? ""),
                                              new SqlParameter("@TF_Id", dt2.Rows[0][0].ToString()));
                            }
                        }
                    }
                }
                // Reached when the server lookup fails or finds no row, or when the existence
                // check fails.
                return false;
            }
            /// <summary>
            /// Appends one SubjectModel to allConfig for each distinct (pointer, subject, card,
            /// index) group, then fills each from a second query, trimming values as they are read.
            /// The result is true only if every query succeeded.
            /// </summary>
            public bool ReadFromSql(ref List<CConfigXmlModel.SubjectModel> allConfig)
            {
                if (!m_bIsReaded)
                    return false;

                if (CConfig.m_logConfig != null)
                    CConfig.m_logConfig.AddReportLog("ReadFromSql()", 1, 3);
                bool bResult = true;

                //get server pointer in OfflineRecordServers
                string strSQL1 = " select TF_Id from [dbo].[OfflineRecordServers] where ServerName=@ServerName ";
                DataTable dt1 = new DataTable();
                // The &= operator evaluates its right side every time, so later Select calls still
                // run after one has failed.
                bResult &= Select(strSQL1, ref dt1, new SqlParameter("@ServerName", System.Environment.MachineName));

                if (bResult)
                {
                    //有資料時
                    if (dt1.Rows.Count > 0)
                    {
                        //get main block in tblHW64Config
                        string strSQL2 = " select RecorderServerPointer, subjectname, CardJumper, IndexNum " +
                                         " from [dbo].[tblHW64Config] " +
                                         " where RecorderServerPointer = @ServerPointer " +
                                         " group by RecorderServerPointer, subjectname, CardJumper, IndexNum ";
                        DataTable dt2 = new DataTable();
                        bResult &= Select(strSQL2, ref dt2, new SqlParameter("@ServerPointer", dt1.Rows[0][0].ToString().Trim()));
                        if (bResult)
                        {
                            for (int j = 0; j < dt2.Rows.Count; j++)
                            {
                                CConfigXmlModel.SubjectModel oSubject = new CConfigXmlModel.SubjectModel();

                                oSubject.Name = dt2.Rows[j]["subjectname"].ToString();
                                oSubject.CardJumper = dt2.Rows[j]["CardJumper"].ToString();
                                oSubject.Index = dt2.Rows[j]["IndexNum"].ToString();


                                //get value in tblHW64Config
                                string strSQL3 = " select DataName, DataValue, DataValueName " +
                                                " from [dbo].[tblHW64Config] " +
                                                " where RecorderServerPointer=@ServerPointer and " +
                                                "       subjectname=@SubjectName and " +
                                                "       CardJumper=@CardJumper and " +
                                                "       IndexNum=@IndexNum ";
                                DataTable dt3 = new DataTable();
                                // After any failed per-subject query, bResult stays false, so that
                                // subject and every later one are added with an empty DataList,
                                // and the caller receives false.
                                bResult &= Select(strSQL3, ref dt3,
                                                  new SqlParameter("@ServerPointer", dt2.Rows[j]["RecorderServerPointer"].ToString().Trim()),
                                                  new SqlParameter("@SubjectName", dt2.Rows[j]["subjectname"].ToString().Trim()),
                                                  new SqlParameter("@CardJumper", dt2.Rows[j]["CardJumper"].ToString().Trim()),
                                                  new SqlParameter("@IndexNum", dt2.Rows[j]["IndexNum"].ToString().Trim()));
                                if (bResult)
                                {
                                    for (int i = 0; i < dt3.Rows.Count; i++)
                                    {
                                        CConfigXmlModel.DataModel _oData = new CConfigXmlModel.DataModel();
                                        _oData.Name = dt3.Rows[i]["DataName"].ToString().Trim();
                                        _oData.Value = dt3.Rows[i]["DataValue"].ToString().Trim();
                                        _oData.ValueName = dt3.Rows[i]["DataValueName"].ToString().Trim();

                                        oSubject.DataList.Add(_oData);
                                    }
                                }
                                // The subject is appended whether or not its data query succeeded.
                                allConfig.Add(oSubject);
                            }
                        }
                    }
                }
                return bResult;
            }

            /// <summary>
            /// Returns true only when this machine has a server row and at least one tblHW64Config
            /// row points to it. A failed query counts as no rows.
            /// </summary>
            public bool HasRow()
            {
                //get server pointer in OfflineRecordServers
                string strSQL1 = " select TF_Id from [dbo].[OfflineRecordServers] where ServerName=@ServerName ";
                DataTable dt1 = new DataTable();

                if (Select(strSQL1, ref dt1, new SqlParameter("@ServerName", System.Environment.MachineName)))
                {
                    //有資料時
                    if (dt1.Rows.Count > 0)
                    {
                        //get main block in tblHW64Config
                        string strSQL2 = " select TF_Id " +
                                    " from [dbo].[tblHW64Config] " +
                                    " where RecorderServerPointer=@ServerPointer ";
                        DataTable dt2 = new DataTable();

                        if (Select(strSQL2, ref dt2, new SqlParameter("@ServerPointer", dt1.Rows[0][0].ToString())))
                        {
                            return dt2.Rows.Count > 0;
                        }

                    }
                }
                return false;
            }

            /// <summary>
            /// Empties the in-memory document and the file, then deletes the table rows. It returns
            /// true only when the delete ran; with no connection string it returns false, although
            /// memory and file are already cleared.
            /// </summary>
            public bool ClearConfigTable()
            {
                lock (CConfig._xmlLock)  // 重要: 鎖定主對象，防止與其他方法並發
                {
                    if (CConfig.m_logConfig != null)
                    {
                        CConfig.m_logConfig.AddReportLog("ClearTable() - tblHW64Config", 1, 3);
                        CConfig.m_logConfig.AddReportLog($"m_Xml Count: {CConfig.m_Xml?.SubjectList?.Count ?? 0}", 1, 3);
                    }
                    // 清空記憶體
                    if (CConfig.m_Xml?.SubjectList != null)
                    {
                        // Clears the shared list in place, so every holder of m_Xml sees the empty
                        // list.
                        CConfig.m_Xml.SubjectList.Clear();
                    }

                    // 清空檔案
                    CConfig.m_File.ClearFile();



					CConfig.m_File.EmptyConfigFile();

					if (CConfig.m_logConfig != null)
					{
						CConfig.m_logConfig.AddReportLog($"m_Xml Count: {CConfig.m_Xml?.SubjectList?.Count ?? 0}", 1, 3);
					}
					
                    // 刪除資料庫
                    if (m_bIsReaded)
                    {
                        try
                        {
                            // There is no WHERE clause, so rows of every server in the table are
                            // removed, not just this machine's.
                            string strSQL = " delete from tblHW64Config ";
                            using (System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand())
                            using (cmd.Connection = new System.Data.SqlClient.SqlConnection(m_strConnectionString))
                            {
                                cmd.Connection.Open();
                                cmd.CommandText = strSQL;
                                cmd.ExecuteNonQuery();
                            }
                            return true;
                        }
                        catch { return false; }
                    }
                    // Reached only when no connection string has been read yet.
                    return false;
                }
            }

            /// <summary>
            /// Only stops the reader thread; no connection is held open here, since each query
            /// opens and disposes its own.
            /// </summary>
            public void Close()
            {
				if (m_bDisposed)
					return;
				
				m_bDisposed = true;
                m_bContinue = false;
            }
        }

        /// <summary>
        /// Constructor (會初始化 Config.xml，若檔案已存在會直接讀取)
        /// 支援多執行緒安全存取
        /// </summary>
        public CConfig()
        {
            // The log object is static and is replaced every time a CConfig is built.
            m_logConfig = new clsLog("THW64\\THW_Config", false);
			m_logConfig.AddReportLog("start CConfig", 1, 3);
            
            // 無論如何都初始化 m_Sql，用於讀取資料庫中已存在的設定
            m_Sql = new CConfigSql();
            
            // The file must exist before EmptyConfigFile reads it.
            if (!m_File.ExistConfigFile())
            {
                m_File.CreateConfigFile();
            }

			

			// A newly created file is empty, so the first start on a machine rebuilds the document
			// from SQL.
			if (m_File.EmptyConfigFile())
			{
                // CConfigSql has read the connection string in its constructor; without one this
                // returns false and m_Xml may stay null.
                LoadSql2Xml();
			}
            else
            {
                // A failed load leaves m_Xml as it was; the null checks below then give an empty
                // document.
                m_File.LoadFile2Xml(ref m_Xml);
                
                // 確保 m_Xml 初始化完整
                if (m_Xml == null)
                {
                    m_Xml = new CConfig.CConfigXmlModel.SubjectXmlDoc();
                }
                if (m_Xml.SubjectList == null)
                {
                    m_Xml.SubjectList = new List<CConfigXmlModel.SubjectModel>();
                }
                m_logConfig.AddReportLog($"m_Xml Count: {m_Xml.SubjectList.Count}", 1, 3);
            }
            // The interval is 60000 ms, so the timer saves the file at most once a minute.
            m_timerWritToFile.Interval = 60000;
            m_timerWritToFile.Elapsed += TimerWritToFile_Elapsed;
            m_timerWritToFile.Start();
        }

        /// <summary>
        /// Saves the document only if WriteToXml flagged a change since the last save, and returns
        /// at once after Close has set m_bDisposed. Exceptions are logged rather than thrown onto
        /// the timer thread.
        /// </summary>
        private void TimerWritToFile_Elapsed(object sender, ElapsedEventArgs e)
        {
            if (m_bDisposed)
                return;

            try
            {
                lock (_xmlLock)  // 先鎖 Xml（與 ClearSql 順序一致，避免死鎖）
                {
                    // The flag is read and cleared under _xmlLock, which WriteToXml also holds
                    // when it sets the flag. A change is therefore either saved on this tick or
                    // leaves the flag set for the next one.
                    if (!NewConfigData)
                        return;

                    //timer 60S has New Config Data
                    NewConfigData = false;
                    m_logConfig.AddReportLog("timer 60S found new config data", 1, 3);

                    lock (_fileLock)  // 再鎖 File
                    {
                        // Writes the whole current document, not only the subjects that changed.
                        m_File.LoadXml2File(m_Xml);
                    }
                }
            }
            catch (Exception ex)
            {
                m_logConfig.AddReportLog($"Error in TimerWritToFile_Elapsed: {ex}", 2, 3);
            }
        }

        /// <summary>
        /// 將收到的每個 Message Data 紀錄於 Config.xml 中
        /// update old data or add new data
        /// </summary>
        /// <param name="strSubjectName"></param>
        /// <param name="iCard"></param>
        /// <param name="iIndex"></param>
        /// <param name="listData"></param>
        public bool WriteToXml(string strSubjectName, UInt64 iCard, int iIndex, List<CDataStructure> listData, bool toSQL)
        {
            lock (_xmlLock)  // 寫入前先鎖 ReadFromXml() 也會鎖的 Xml 鎖
            {
                //Check Action here
                bool bIsIgnore = false;
                // The card number in hex, used for logging and filtering; for example, 4096 gives
                // "0x1000".
                string strCardJumper = "0x" + iCard.ToString("X");
                // A card with fewer than three hex digits is ignored, which means any card below
                // 256. For example, 255 gives "0xFF" (length 4) and is ignored, while 256 gives
                // "0x100" (length 5) and is kept.
                if (strCardJumper.Length < 5)
                {
                    bIsIgnore = true;
                }
                else
                {
                    if (strCardJumper.Contains("fbfbfb") || strCardJumper.Contains("FBFBFB"))
                    {
                        bIsIgnore = true;
                    }
                }

                // Builds one log line listing every entry. It is written even for ignored packets,
                // which get a prefix.
                string strData1 = "";
                if (bIsIgnore)
                    strData1 = "ignor____ ";
                else
                    strData1 = "";
                string strData = "";
                for (int i = 0; i < listData.Count; i++)
                {
                    strData += $"{i}- Data: {listData[i].m_strName}, Name: {listData[i].m_strName}, Value: {listData[i].m_strValue}";
                }
                strData1 += ($"New__packet: {strCardJumper} - {iIndex} - {strSubjectName}" + strData);
                m_logConfig.AddReportLog(strData1, 1, 3);

                // An ignored packet returns false after logging and never touches m_Xml.
                if (bIsIgnore)
                    return false;

                try
                {
                    bool bIsCanSkip = true;

                    // A CardStruct message is dropped, returning true, unless it has at least one
                    // of the three channel-count entries and the value of the first list entry is
                    // not "0". Every other subject goes on to the merge below.
                    if (strSubjectName == "CardStruct")
                    {
                        for (int i = 0; i < listData.Count; i++)
                        {
                            if ((listData[i].m_strName == "RdVoiceChNumbers") ||
                                (listData[i].m_strName == "RdDataChNumbers") ||
                                (listData[i].m_strName == "WrVoiceChNumbers")
                                )
                            {
                                if (listData[0].m_strValue == "0")
                                {
                                    bIsCanSkip = bIsCanSkip;//失能時，不紀錄
                                }
                                else
                                {
                                    bIsCanSkip = false;
                                }
                            }
                        }
                        if (bIsCanSkip)
                        {
                            return true;//正常清除DO message
                        }
                    }


                    // Decides whether a new SubjectModel built from listData is appended at the
                    // end.
                    bool bNeedToAdd = false;
                    if (m_Xml == null)
                    {
                        m_Xml = new CConfig.CConfigXmlModel.SubjectXmlDoc();
                        // With no document yet, the subject is added without any comparison.
                        bNeedToAdd = true;
                    }
                    else
                    {
                        // Finds the first subject with the same name, decimal card and decimal
                        // index, the same key that ReadFromXml uses.
                        CConfig.CConfigXmlModel.SubjectModel msg = m_Xml.SubjectList
                        .FirstOrDefault(d =>
                        d.Name == strSubjectName &&
                        d.CardJumper == iCard.ToString() &&
                        d.Index == iIndex.ToString());
                        if (msg == null)
                        {
                            bNeedToAdd = true;
                            m_logConfig.AddReportLog("subject-index-data not exist in XML", 1, 3);
                        }
                        else
                        {
                            List<CDataStructure> dataList = new List<CDataStructure>();
                            // ReadFromXml takes _xmlLock again on this thread and returns the
                            // stored entries as CDataStructure copies for the comparison below.
                            if (ReadFromXml(strSubjectName, iCard, iIndex, ref dataList))
                            {
                                bool isSame = true;
                                for (int i = 0; i < dataList.Count && i < listData.Count; i++)
                                {
                                    // Only entries whose names line up at the same position, up to
                                    // the shorter of the two lists, are compared. A value that changed
                                    // under a different position or name does not mark the subject
                                    // as changed.
                                    if ((dataList[i].m_strName == listData[i].m_strName) &&
                                        (dataList[i].m_strValue != listData[i].m_strValue))
                                    {
                                        isSame = false;
                                    }
                                }
                                // An unchanged subject appends nothing and leaves NewConfigData as
                                // it was.
                                if (!isSame) // 不相同時
                                {
                                    m_logConfig.AddReportLog("replace in xml", 1, 3);
                                    //有資料，需更新
                                    //remove old data
                                    m_Xml.SubjectList.Remove(msg);
                                    bNeedToAdd = true;
                                }
                            }
                            else
                            {
                                m_logConfig.AddReportLog("subject-index-data isn't in config file", 1, 3);
                                // ReadFromXml returns false here only if the found subject has a
                                // null DataList or it throws, since the same lookup just
                                // succeeded.
                                bNeedToAdd = true;
                            }


                            // add for Fix Value Name 
                            if (msg.DataList.Count == listData.Count)//CardStruct 的  bit欄位會比 list多 2個
                            {
                                // When the stored and incoming counts match, values and value
                                // names are copied into the found subject in place. For a subject
                                // judged unchanged, this updates the document without setting
                                // NewConfigData, so the change reaches the file only with a later
                                // flagged save or with Close. Lists of different length are left
                                // as stored.
                                for (int i = 0; i < listData.Count; i++)
                                {
                                    msg.DataList[i].Value = listData[i].m_strValue;
                                    msg.DataList[i].ValueName = listData[i].m_strValueName;
                                }
                            }


                        }
                    }

                    if (bNeedToAdd)
                    {

                        // Marks the document as changed so the next timer tick saves it to the
                        // file.
                        NewConfigData = true;

                        CConfig.CConfigXmlModel.SubjectModel oMessage = new CConfig.CConfigXmlModel.SubjectModel();  //複寫或新寫入的內容
                        oMessage.Name = strSubjectName;//待寫入資料的訊息名稱
                        oMessage.Index = iIndex.ToString();     //待寫入資料的訊息序號
                        // CardJumper and Index are stored as decimal text, matching the lookup key
                        // used above.
                        oMessage.CardJumper = iCard.ToString();

                        //   ↓↓↓↓↓↓↓遇到 BitField 時會有很多筆資料將被While Loop 加入
                        string strDataLog = "";
                        for (int i = 0; i < listData.Count; i++)
                        {
                            CConfigXmlModel.DataModel _oData = new CConfigXmlModel.DataModel();    //封包內容
                            _oData.Name = listData[i].m_strName;       //hex
                            _oData.Value = listData[i].m_strValue;    //實際數值內容 value of PKT
                            _oData.ValueName = listData[i].m_strValueName; //DESC content


                            oMessage.DataList.Add(_oData);

                            // this loop will be processing while data have BitField},
                            strDataLog += $"-{_oData.Name}-{_oData.Value}-{_oData.ValueName}//";
                        }

                        //將新訊息寫入
                        m_Xml.SubjectList.Add(oMessage);
                        m_logConfig.AddReportLog($"add to m_xml: {strCardJumper} - {iIndex} - {strSubjectName}  Data: {strDataLog} - New config data - m_Xml Count: {m_Xml?.SubjectList?.Count ?? 0}", 1, 3);
                    }

                    // True means the packet was accepted, whether or not the document changed.
                    return true;
                }
                catch (Exception ex)
                {
                    m_logConfig.AddExceptionLog(ex.ToString(), 1, 3);
                    return false;
                }
            }
        }

        /// <summary>
        /// 從 Config.xml 讀取對應的 Message Data
        /// </summary>
        /// <param name="strSubjectName"></param>
        /// <param name="iCard"></param>
        /// <param name="iIndex"></param>
        /// <param name="listData"></param>
        public bool ReadFromXml(string strSubjectName, UInt64 iCard, int iIndex, ref List<CDataStructure> listData)
        {
            // WriteToXml also takes this lock and calls this method while already holding it.
            lock (_xmlLock)
            {
                // The hex form is used only in log lines; the lookup uses decimal text.
                string strCard = "0x" + iCard.ToString("X");

                try
                {
                    // 初始化 listData
                    if (listData == null)
                        listData = new List<CDataStructure>();
                    else
                        listData.Clear();

                    if (m_Xml == null)
                    {
                        m_logConfig.AddReportLog("ReadFromXml() m_Xml is NULL", 0, 3);
                        return false;
                    }

                    if (m_Xml.SubjectList == null)
                    {
                        m_logConfig.AddReportLog("ReadFromXml() SubjectList is NULL", 0, 3);
                        return false;
                    }

                    // 找出對應的訊息
                    var msg = m_Xml.SubjectList
                        .FirstOrDefault(d => 
                            d.Name == strSubjectName && 
                            d.CardJumper == iCard.ToString() && 
                            d.Index == iIndex.ToString());
                    
                    // On every false return after the clearing above, listData is left empty.
                    if (msg == null)
                    {
                        m_logConfig.AddReportLog($"ReadFromXml: {strCard} - {iIndex} - {strSubjectName} NOT FOUND", 1, 3);
                        return false;
                    }

                    if (msg.DataList == null)
                    {
                        m_logConfig.AddReportLog("ReadFromXml: DataList is NULL", 0, 3);
                        return false;
                    }

                    // 讀取數據
                    System.Text.StringBuilder sbDataLog = new System.Text.StringBuilder();
                    // Null entries are skipped. Each remaining entry becomes one CDataStructure
                    // with an empty bit-field list.
                    foreach (CConfigXmlModel.DataModel oData in msg.DataList)
                    {
                        if (oData == null)
                            continue;

                        listData.Add(new CDataStructure(oData.Name, oData.Value, oData.ValueName));
                        sbDataLog.Append(oData.Name + " " + oData.Value + " " + oData.ValueName + "; ");
                    }

                    m_logConfig.AddReportLog($"ReadFromXml: {strCard} - {iIndex} - {strSubjectName} - Data: {sbDataLog}", 1, 3);
                    return true;
                }
                catch (Exception ex)
                {
                    m_logConfig.AddReportLog($"ReadFromXml() EXCEPTION: {ex}", 0, 3);
                    return false;
                }
            }
        }

        /// <summary>
        /// Rebuilds m_Xml from SQL by passing each stored subject through WriteToXml, which adds it
        /// when absent or changed and sets NewConfigData. It returns false when there are no rows,
        /// a query fails, or any WriteToXml call returns false.
        /// </summary>
        public bool LoadSql2Xml()
        {
            lock (_xmlLock)  // 完整用鎖保護 SQL 讀取與 XML 寫入
            {
                m_logConfig.AddReportLog("LoadSql2Xml()", 1, 3);
                // HasRow and ReadFromSql both return false until a connection string has been
                // read.
                if (m_Sql.HasRow())
                {
                    List<CConfigXmlModel.SubjectModel> allConfig = new List<CConfigXmlModel.SubjectModel>();
                    bool bOK = m_Sql.ReadFromSql(ref allConfig);


                    if (bOK)
                    {
                        if (bOK)
                        {
                            foreach (var loop in allConfig)
                            {
                                List<CDataStructure> theDataList = new List<CDataStructure>();
                                foreach (var innerLoop in loop.DataList)
                                {

                                    theDataList.Add(new CDataStructure(innerLoop.Name, innerLoop.Value, innerLoop.ValueName));
                                }
                                // CardJumper and IndexNum must hold numeric text, or Convert
                                // throws and the exception leaves this method. A stored card below
                                // 256 is rejected by WriteToXml and makes the result false.
                                bOK &= WriteToXml(loop.Name, Convert.ToUInt64(loop.CardJumper), Convert.ToInt32(loop.Index), theDataList, false);
                            }

                        }
                    }
                    return bOK;
                }
                return false;
            }
        }

        /// <summary>
        /// Writes every data entry of every subject to SQL, one WriteToSql call per entry, and
        /// returns true only if all succeed. A failure does not stop the remaining entries.
        /// </summary>
        public bool LoadXml2Sql()
        {
            m_logConfig.AddReportLog("LoadXml2Sql()", 1, 3);
            if (m_Sql == null)
                return false;

            bool bResult = true;

            // 鎖住 Xml，避免在遍歷過程中被其他執行緒觀察到正在被修改的狀態
            lock (_xmlLock)
            {
                if (m_Xml == null || m_Xml.SubjectList == null)
                    return false;

                // 先取得快照，避免迭代中 SubjectList 被修改造成 InvalidOperationException
                var subjectsSnapshot = m_Xml.SubjectList.ToList();
                foreach (var subj in subjectsSnapshot)
                {
                    if (subj == null) continue;
                    var dataSnapshot = subj.DataList.ToList();
                    foreach (var d in dataSnapshot)
                    {
                        if (d == null) continue;
                        // 寫入 SQL 時以 _sqlLock 保護
                        lock (_sqlLock)
                        {
                            // _sqlLock is taken after _xmlLock, keeping the xml, file, sql order
                            // used elsewhere.
                            bResult &= m_Sql.WriteToSql(subj.CardJumper, subj.Index, subj.Name, d.Name, d.Value, d.ValueName);
                        }
                    }
                }
            }

            return bResult;
        }

        /// <summary>
        /// Clears memory, the file and the whole table; see ClearConfigTable for what the return
        /// value means.
        /// </summary>
        public bool ClearSql()
        {
            m_logConfig.AddReportLog("ClearSql()", 1, 3);
            return m_Sql.ClearConfigTable();
        }

        /// <summary>
        /// Runs only once, and the flag it sets also makes later timer ticks return early. It saves
        /// the document to the file and then to SQL, and only afterwards stops the timer and the
        /// reader thread.
        /// </summary>
        public void Close()
        {
            if (m_bDisposed)
                return;
            
            m_bDisposed = true;
            
            m_logConfig.AddReportLog("Start closing CConfig...", 1, 3);
            
            lock (_xmlLock)  // 先鎖 Xml（與 TimerWritToFile_Elapsed 順序一致）
            {
                lock (_fileLock)  // 再鎖 File
                {
                    // Writes the file even when NewConfigData is false.
                    m_File.LoadXml2File(m_Xml);
                }
                // LoadXml2Sql takes _xmlLock again on this thread. It needs m_Sql, which is set to
                // null only after this step.
                LoadXml2Sql();
            }

            // 停止并释放 Timer
            if (m_timerWritToFile != null)
            {
                m_timerWritToFile.Stop();
                m_timerWritToFile.Elapsed -= TimerWritToFile_Elapsed;
                m_timerWritToFile.Dispose();
                m_timerWritToFile = null;
            }
            
            // 关闭 SQL 连接
            if (m_Sql != null)
            {
                // Ends the connection-string reader thread.
                m_Sql.Close();
                m_Sql = null;
            }
            
            m_logConfig.AddReportLog("CConfig closed successfully", 1, 3);
        }

        /// <summary>
        /// Same as Close; calling it again has no further effect.
        /// </summary>
        public void Dispose()
        {
            Close();
        }
    }
}
