/*
 * Watches a record directory for text files sorted into year, month and day subfolders, and feeds
 * each line through the call decoder into the database and the service's outgoing channels. A
 * constructor picks the root, either a local path or a remote share found by GetTarget, and starts
 * CheckExistanceOfFile on its own thread. That loop walks the tree, hands each file to DecodeV7 or
 * DecodeV6 according to m_iVersion, and removes folders it finds empty. DecodeV7 deletes a file
 * only after every line has been read. Close clears m_bContinu, the flag shared by the walk and
 * the line loop, to stop both.
 */
using System;
using System.IO;
using System.Threading;
using System.Reflection;
using System.Linq;
using MSITelsaCoDBMng;
using MSIAuthentication;
using TelsaCallCenterDecoderEngine;
using BriraTix;

namespace JalvoVex
{
    class clsReadFromFile
    {
        /// <summary>
        /// Created only by the version 7 constructor; DecodeV7 uses it to decode each line.
        /// </summary>
        private clsMain m_CallCenterDecoderEngine;
        /// <summary>
        /// Fixed at construction, so one reader handles all its files the same way: 7 by default, 6
        /// through the four-argument constructor.
        /// </summary>
        private int m_iVersion = 7;
        /// <summary>
        /// Read on the reader thread by both the walk and DecodeV7's line loop, and cleared from
        /// another thread by Close.
        /// </summary>
        private bool m_bContinu = true;
        private string m_strDirectory = "";
        /// <summary>
        /// Passed to the decoder and stored with every row, whatever id a file line carries before
        /// "&gt;&gt;".
        /// </summary>
        private string m_strPhysicalLayerId = "";
        private string m_strPhysicalLayerType = "";
        private string m_strPhysicalLayerName = "";

        /// <summary>
        /// Builds the version 7 reader. The path given to clsAuthentication.GetLocalPath is the
        /// target followed by CallCenterRecord\ReadFromFile\&lt;type&gt;_&lt;name&gt;\, so a reader
        /// of type SerialPort on COM3 uses a folder ending in SerialPort_COM3\. Any failure in
        /// settings, path or folder creation is logged, and no thread is started.
        /// </summary>
        public clsReadFromFile(string strPhysicalLayerType, string strPhysicalLayerId, string strPhysicalLayerName)
        {
            try
            {
                // DecodeV7 calls this decoder, so it is built before the thread starts.
                m_CallCenterDecoderEngine = new clsMain(svrTelsaCallCenterPhsicalLayer.m_Log, svrTelsaCallCenterPhsicalLayer.m_strConnectionString);

                m_strPhysicalLayerId = strPhysicalLayerId;
                m_strPhysicalLayerName = strPhysicalLayerName;
                m_strPhysicalLayerType = strPhysicalLayerType;

                m_strDirectory = clsAuthentication.GetLocalPath(GetTarget()+ @"CallCenterRecord\ReadFromFile\" + strPhysicalLayerType + "_" + strPhysicalLayerName + @"\");
                if (!Directory.Exists(m_strDirectory))
                {
                    Directory.CreateDirectory(m_strDirectory);
                }
                // The poller runs on a background thread; it only stops after Close clears
                // m_bContinu, and then only between directory passes or file lines.
                Thread thr = new Thread(CheckExistanceOfFile);
                thr.IsBackground = true;
                m_bContinu = true;
                thr.Start();
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Directory for Read : " + m_strDirectory, (int)clsLog.level.normal, (int)clsLog.type.file);
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog("Directory for Read : " + m_strDirectory + ". ex: " + ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
            }
        }
        /// <summary>
        /// Choosing this overload selects version 6 and the fixed folder
        /// &lt;target&gt;CallCenterRecord\Read\V6\. The folder is not created here; when it is
        /// absent, no thread starts and nothing is read.
        /// </summary>
        public clsReadFromFile(string strPhysicalLayerType, string strPhysicalLayerId, string strPhysicalLayerName, bool bVer6)
        {
            try
            {
                m_iVersion = 6;
                m_strPhysicalLayerId = strPhysicalLayerId;
                m_strPhysicalLayerName = strPhysicalLayerName;
                m_strPhysicalLayerType = strPhysicalLayerType;

                m_strDirectory = GetTarget() + @"CallCenterRecord\Read\V6\";
                if (Directory.Exists(m_strDirectory))
                {
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Threre are some file of version 6 for reading.", (int)clsLog.level.normal, (int)clsLog.type.file);
                    Thread thr = new Thread(CheckExistanceOfFile);
                    m_bContinu = true;
                    thr.Start();
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Directory for Read : " + m_strDirectory, (int)clsLog.level.normal, (int)clsLog.type.file);
                }
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog("Directory for Read : " + m_strDirectory + ". ex: " + ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
            }
        }

        /// <summary>
        /// Directory.Delete without recursion throws if anything was written into the folder
        /// during the pause; that is logged and the folder kept for the next pass.
        /// </summary>
        private void DeleteEmptyFolder(string strFolder)
        {
            try { Directory.Delete(strFolder); }
            catch (Exception ex) { svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog("Delete Directory : " + strFolder + ". ex: " + ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file); }
        }

        /// <summary>
        /// Each pass joins the year, month and day folder names into the date for DecodeV7, then
        /// starts again at once. A tree therefore clears from the bottom up: the files go in one
        /// pass, the empty day folder in the next, then the month, then the year.
        /// </summary>
        private void CheckExistanceOfFile()
        {
            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Start file reader : " + m_strDirectory, (int)clsLog.level.normal, (int)clsLog.type.file);
            // Three levels are expected below the root, year, month and day, with record files in
            // the day folders. A folder found empty is removed after a 10 second pause; one that
            // something reached during the pause stays, and the next pass reads it.
            while (m_bContinu)
            {
                // Only folders are listed above the day level. Files placed directly in the root,
                // a year folder or a month folder are never read, and they make the non-recursive
                // Directory.Delete of that folder fail.
                string[] astrStates = Directory.GetDirectories(m_strDirectory);
                if(astrStates.Count() != 0) svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("There are " + astrStates.Count().ToString() + " year directories to read", (int)clsLog.level.normal, (int)clsLog.type.file);
                if (astrStates.Count() == 0)
                {
                    Thread.Sleep(10000);

                }
                else
                {
                    foreach (string strState in astrStates)
                    {
                        DirectoryInfo stateDir = new DirectoryInfo(strState);
                        string strstateDir = stateDir.Name;

                        string[] astrFolders = Directory.GetDirectories(strState);
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("There are " + astrFolders.Count().ToString() + " month directories to read", (int)clsLog.level.normal, (int)clsLog.type.file);
                        if (astrFolders.Count() == 0)
                        {
                            // Each empty folder costs its own 10 second pause, so three empty
                            // folders delay the rest of the pass by 30 seconds.
                            Thread.Sleep(10000);
                            DeleteEmptyFolder(strState);
                        }
                        else
                        {
                            foreach (string strFolder in astrFolders)
                            {
                                DirectoryInfo folder = new DirectoryInfo(strFolder);
                                string strFolderName = folder.Name;

                                string[] astrFolders2 = Directory.GetDirectories(strFolder);
                                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("There are " + astrFolders2.Count().ToString() + " day directories to read", (int)clsLog.level.normal, (int)clsLog.type.file);
                                if (astrFolders2.Count() == 0)
                                {
                                    Thread.Sleep(10000);
                                    DeleteEmptyFolder(strFolder);
                                }
                                else
                                {
                                    foreach (string strFolder2 in astrFolders2)
                                    {
                                        DirectoryInfo folder2 = new DirectoryInfo(strFolder2);
                                        string strFolderName2 = folder2.Name;

                                        string[] astrFiles = Directory.GetFiles(strFolder2);
                                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("There are " + astrFiles.Count().ToString() + " files to read", (int)clsLog.level.normal, (int)clsLog.type.file);
                                        if (astrFiles.Count() == 0)
                                        {
                                            Thread.Sleep(10000);
                                            DeleteEmptyFolder(strFolder2);
                                        }
                                        else
                                        {
                                            foreach (string astrFile in astrFiles)
                                            {
                                                // The names are joined as text. "2", "3", "4" give
                                                // 234, while "2", "03", "04" give 20304, which is
                                                // 2*10000+3*100+4. Only the two-digit form matches
                                                // the year*10000+month*100+day value that the serial
                                                // and TCP readers store.
                                                string strDate = strstateDir + strFolderName + strFolderName2;
                                                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("ver : " + m_iVersion + " " + strDate + ", " + astrFile, (int)clsLog.level.normal, (int)clsLog.type.file);

                                                if (m_iVersion == 7)
                                                    DecodeV7(strDate, astrFile);
                                                else
                                                    DecodeV6(astrFile);
                                            }
                                        }
                                    }

                                }
                            }
                        }

                    }
                }

            }
        }
        /// <summary>
        /// Returns a root path ending in a backslash. It reads four general settings by fixed keys
        /// on every call: server, user, password (read with decryption) and record directory. A
        /// server name equal to this machine's name, ignoring case, or containing "local", such as
        /// "localhost", means the record directory is used as a local path; otherwise the share on
        /// that server is used after authentication.
        /// </summary>
        private string GetTarget()
        {
            clsGeneralSetting generalSetting = new clsGeneralSetting(svrTelsaCallCenterPhsicalLayer.m_strConnectionString);
            string strDirSever = generalSetting.GetStrValue_WithoutEncription("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", 1);
            string strUser = generalSetting.GetStrValue_WithoutEncription("69be0beb-c101-4c00-99f3-cb5067f0bacd", 1);
            string strPassword = generalSetting.GetStrValue_WithEncription("342c0211-6e0d-49d4-a366-46946009584d", 1);
            string strDirRecord = generalSetting.GetStrValue_WithoutEncription("2b2a0262-6173-498d-aa83-bdc6980d12bd", 1);
            strDirRecord = (strDirRecord.EndsWith("\\")) ? strDirRecord : strDirRecord + "\\";

            if (strDirSever.ToLower() == Environment.MachineName.ToLower() || strDirSever.ToLower().Contains("local"))
            {
                return strDirRecord;
            }
            else
            {
                bool bAuthenticated = clsAuthentication.IsAuthenticated(strDirSever, strUser, strPassword, true, false);

                if (bAuthenticated == true)
                {
                    // Drive colons become "$" to address the drive share. For example, server
                    // "srv" with record directory "D:\Rec\" gives \\srv\D$\Rec\.
                    return "\\\\" + strDirSever + "\\" + strDirRecord.Replace(":", "$");
                }
                else
                {
                    // When the server cannot be reached, records are looked for under the folder
                    // that holds the running assembly.
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Can not connect to ArchiveServer ReadFromFile", (int)clsLog.level.normal, (int)clsLog.type.file);
                    string strPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
                    if (strPath[strPath.Length - 1] != '\\')
                    {
                        strPath = strPath + "\\";
                    }
                    return strPath;
                }
            }
        }
        private void DecodeV6(string strFileName) // version 6
        {

        }
        /// <summary>
        /// Each line that holds "&gt;&gt;" is decoded and stored under the date taken from the
        /// folder names. It is then sent to SendDecodedMessage, to the raw-message reporter as
        /// &lt;physical layer id&gt;||&lt;message&gt;, and to the client port. Lines without
        /// "&gt;&gt;" are logged and skipped.
        /// </summary>
        private void DecodeV7(string strDate, string strFileName) // version 7
        {
            StreamReader receiveStream = null;
            try
            {
                // A folder name that is not a whole number makes this throw before the file is
                // opened. The catch logs it and the file stays, so it is tried again on every
                // pass.
                int iDate = Convert.ToInt32(strDate);
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog(String.Format("Date : {0}", iDate), (int)clsLog.level.normal, (int)clsLog.type.file);
                receiveStream = new StreamReader(strFileName);
                // If Close is called while reading, the loop stops early and the file is kept; the
                // next reader reads it again from the start, so the lines read before Close come twice.
                while (!receiveStream.EndOfStream && m_bContinu)
                {
                    string strValue = receiveStream.ReadLine();
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Line : " + strValue, (int)clsLog.level.normal, (int)clsLog.type.file);
                    // An empty line fails the length test and is logged as incorrect, just like a
                    // line without ">>".
                    if (strValue.Length > 0 && strValue.Contains(">>"))
                    {
                        // Splits at the first ">>". For "12>> ab'c ", iPos is 2, the logged id is
                        // "12" and the message is "ab'c" after Trim.
                        int iPos = strValue.IndexOf(">>");
                        string strPhysicalLayerId = strValue.Substring(0, iPos);
                        string strRawMsg = strValue.Substring(iPos + 2, strValue.Length - iPos - 2).Trim();
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("PhysicalLayerId = " + strPhysicalLayerId + ", Raw Msg = " + strRawMsg, (int)clsLog.level.full, (int)clsLog.type.file);

                        svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog("Read data from File: " + strRawMsg, (int)clsLog.level.normal, (int)clsLog.type.file);
                        // Apostrophes become colons in the text that is decoded and stored, while
                        // the reporters below get the message with its apostrophes. Decoding and
                        // insertion use this reader's own physical layer id.
                        clsDecodedMessage objDecodedMessage = m_CallCenterDecoderEngine.Decode(strRawMsg.Replace("'", ":"), m_strPhysicalLayerId);
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Decoded Msg", (int)clsLog.level.full, (int)clsLog.type.file);
                        svrTelsaCallCenterPhsicalLayer.m_Database.InsertDecodedMsg(iDate, m_strPhysicalLayerId, strRawMsg.Replace("'", ":"), objDecodedMessage.m_iStatus, objDecodedMessage.m_iStartDate, objDecodedMessage.m_iStartTime,
                            objDecodedMessage.m_strExt, objDecodedMessage.m_strCo, objDecodedMessage.m_iDirection, objDecodedMessage.m_strCallNumber, objDecodedMessage.m_strCallerID, objDecodedMessage.m_iRing,
                            objDecodedMessage.m_iDuration, objDecodedMessage.m_bIsInternal, objDecodedMessage.m_bIsTransfer, objDecodedMessage.m_bIsNotAnswer);
                        
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Inserted in DB Msg", (int)clsLog.level.normal, (int)clsLog.type.file);

                        svrTelsaCallCenterPhsicalLayer.SendDecodedMessage(m_strPhysicalLayerId, m_strPhysicalLayerName, objDecodedMessage);
                        svrTelsaCallCenterPhsicalLayer.m_TcpRawMessageReporter.SendMsgToAllAuthenticationClient(m_strPhysicalLayerId + "||" + strRawMsg);
                        svrTelsaCallCenterPhsicalLayer.m_WriteToTcp.SendData(strRawMsg);
                    }
                    else
                    {
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Incorrect format in line", (int)clsLog.level.normal, (int)clsLog.type.file);
                    }
                }
                // The end state must be taken before Close, because EndOfStream cannot be read
                // once the reader is closed.
                bool bReadToEnd = receiveStream.EndOfStream;
                receiveStream.Close();
                // If a line fails partway, for example with a decoder or database exception,
                // control jumps to the catch and skips this delete. The whole file is then read
                // again from its first line on the next pass.
                if (bReadToEnd) File.Delete(strFileName);
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog("Read File : " + strFileName + ". ex: " + ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
            }
            finally
            {
                if (receiveStream != null) receiveStream.Close();
            }
        }   
        /// <summary>
        /// Only clears the flag. The walk checks it only between passes, so the current pass still
        /// runs to its end: each remaining file is opened and left unread, and empty folders still
        /// cost their 10 second pauses.
        /// </summary>
        public void Close()
        {
            m_bContinu = false;
        }
   }
}
