/*
 * Runs as a Windows service that finds recorded calls not yet classified in the database, checks
 * each audio file for a fax, and writes the result back. OnStart reads the connection string from
 * cs.txt beside the assembly, then starts Job on its own thread. Job waits for a working database
 * connection, a passing licence check and a successful login to the file server, then hands off to
 * ClassifyCalls, which loops until OnStop clears m_bContinue. For each row, the file path is
 * turned into a network share path when the file server is remote. DetectFax then converts the
 * file with bsp_m_api and maps the page count to a status code, which clsSql records. The m_Log,
 * m_Sql and m_strConnectionString fields are set in OnStart and then read by the worker thread.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using System.ServiceProcess;
using System.Text;
using System.Threading;
using TFLicenceGeneralTools;
using bsp_m_api;
using BriraTix;
using MSITelsaCoDBMng;


namespace TelsaFaxDetection
{
    public class FaxService : ServiceBase
    {
        /// <summary>
        /// Folder of the running assembly with a trailing separator, from GetTarget; cs.txt is read
        /// from here.
        /// </summary>
        private string m_strTarget;
        private string m_strConnectionString;
        /// <summary>
        /// Created in OnStart, written by both the service thread and the worker thread, and closed
        /// in OnStop.
        /// </summary>
        private clsLog m_Log;
        /// <summary>
        /// Holds the connection string for every database query made by Job and ClassifyCalls.
        /// </summary>
        private clsSql m_Sql;
        /// <summary>
        /// Stop flag checked by the licence, authentication and classification loops; OnStop sets
        /// it to false so each loop exits at its next check.
        /// </summary>
        private bool m_bContinue = true;

        private System.ComponentModel.IContainer components = null;


        public FaxService()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Does the setup synchronously and leaves all waiting and polling to a background thread.
        /// </summary>
        protected override void OnStart(string[] args)
        {
            m_strTarget = GetTarget();

            // Must be created before GetConnectionString, whose catch block writes to this log.
            m_Log = new clsLog("TelsaFaxDetection", true, (int)LogApplications.TelsaFaxDetection);

            m_strConnectionString = GetConnectionString(m_strTarget);
            // An unreadable cs.txt also ends up here, because GetConnectionString returns an empty
            // string on any exception. Returning without starting Job leaves the service started
            // but doing no work.
            if (m_strConnectionString.Length == 0)
            {
                m_Log.AddReportLog("Connection String is empty.", (int)LogLevel.Level_1, (int)LogItems.General);
                return;
            }

            // Only the password is masked, so the server and database names stay visible in the
            // log.
            m_Log.AddReportLog("ConnectionString = " + MaskConnectionString(m_strConnectionString), (int)LogLevel.Level_1, (int)LogItems.General);

            m_Sql = new clsSql(m_strConnectionString);

            // Job runs on its own thread so OnStart can return promptly, as the service controller
            // expects.
            Thread thread = new Thread(Job);
            thread.Start();
        }

        protected override void OnStop()
        {
            m_Log.Close();

            // The row loop in ClassifyCalls does not check this flag, so the current batch of rows
            // is finished before the outer loop exits.
            m_bContinue = false;
        }

        /// <summary>
        /// Returns the connection string with any password replaced by asterisks, e.g.
        /// "Server=s;Password=x" comes back with Password=*****. If the string cannot be parsed at
        /// all, the whole value is hidden instead of being logged raw.
        /// </summary>
        private string MaskConnectionString(string strCs)
        {
            try
            {
                SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(strCs);
                if (builder.Password.Length > 0)
                    builder.Password = "*****";
                return builder.ConnectionString;
            }
            catch (System.Exception)
            {
                return "*****";
            }
        }

        /// <summary>
        /// Folder of the running assembly, with a trailing separator so file names can be appended
        /// directly. This keeps file lookups independent of the service's working directory.
        /// </summary>
        private string GetTarget()
        {
            string strTarget = "";
            Assembly currentAssem = Assembly.GetExecutingAssembly();
            strTarget = Path.GetDirectoryName(currentAssem.Location);
            // Skips the separator check when the directory name is empty.
            if (strTarget.Length > 0)
                if (!strTarget.EndsWith(Path.DirectorySeparatorChar.ToString()))
                    strTarget += Path.DirectorySeparatorChar;

            return strTarget;
        }

        /// <summary>
        /// Returns the whole text of cs.txt in strTarget as the connection string. When the file
        /// cannot be opened or read, it logs the error and returns an empty string.
        /// </summary>
        private string GetConnectionString(string strTarget)
        {
            try
            {
                StreamReader rd = new StreamReader(strTarget + "cs.txt");
                string strCs = rd.ReadToEnd();
                rd.Close();

                return strCs;
            }
            catch (System.Exception ex)
            {
                m_Log.AddExceptionLog(ex.Message, (int)LogLevel.Level_1, (int)LogItems.General);
                return "";
            }
        }

        /// <summary>
        /// Passes three gates in order (database, licence, file server login) before classification
        /// starts; each gate retries until it passes.
        /// </summary>
        private void Job()
        {
            string strLog = "";

            // Retries every 4 seconds until a connection opens; strLog carries the last connection
            // error into the log line.
            while (!m_Sql.CheckConnectionString(ref strLog))
            {
                m_Log.AddReportLog("Connection String not correct : " + strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                Thread.Sleep(4000);
            }
            m_Log.AddReportLog("Connection String is Ok", (int)LogLevel.Level_1, (int)LogItems.General);

            m_Log.AddReportLog("Start...", (int)LogLevel.Level_1, (int)LogItems.General);

            m_Log.AddReportLog("Check License...", (int)LogLevel.Level_1, (int)LogItems.General);
            strLog = "";
            // Polls the licence check once a second until it passes or m_bContinue turns false.
            while (m_bContinue)
            {
                if (TFLicenceGeneralTools.clsCheck.CheckFax(m_strConnectionString, false))
                {
                    m_Log.AddReportLog("License is Ok", (int)LogLevel.Level_1, (int)LogItems.General);
                    break;
                }
                m_Log.AddReportLog("Licence is not OK, " + strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                Thread.Sleep(1000);
            }

            m_Log.AddReportLog("Authentication to File Server...", (int)LogLevel.Level_1, (int)LogItems.General);

            string strServerName = "";
            string strServerUsername = "";
            string strServerPassword = "";
            // If the stop flag is cleared while waiting here, the loop ends without
            // authenticating, and ClassifyCalls returns at once because its own loop checks the
            // same flag.
            while (m_bContinue)
            {
                // Settings are reread on each attempt, so a server name or credentials corrected
                // in the database are picked up without a restart.
                clsGeneralSetting GS = new clsGeneralSetting(m_strConnectionString);

                // The three settings are looked up by fixed keys; only the password goes through
                // the decrypting getter.
                strServerName = GS.GetStrValue_WithoutEncription("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", 1);
                strServerUsername = GS.GetStrValue_WithoutEncription("69be0beb-c101-4c00-99f3-cb5067f0bacd", 1);
                strServerPassword = GS.GetStrValue_WithEncription("342c0211-6e0d-49d4-a366-46946009584d", 1);

                m_Log.AddReportLog("Server Name : " + strServerName, (int)LogLevel.Level_1, (int)LogItems.General);
                m_Log.AddReportLog("Server Username : " + strServerUsername, (int)LogLevel.Level_1, (int)LogItems.General);
                // Logs only whether a password exists, never its value.
                m_Log.AddReportLog("Server Password : " + (string.IsNullOrEmpty(strServerPassword) ? "" : "*****"), (int)LogLevel.Level_1, (int)LogItems.General);

                if (MSIAuthentication.clsAuthentication.IsAuthenticated(strServerName, strServerUsername, strServerPassword, true, false))
                {
                    m_Log.AddReportLog("Is authenticated", (int)LogLevel.Level_1, (int)LogItems.General);
                    break;
                }
                else
                {
                    m_Log.AddReportLog("No authenticated", (int)LogLevel.Level_1, (int)LogItems.General);
                }
                Thread.Sleep(1000);
            }

            // ClassifyCalls uses strServerName to decide whether file paths must be turned into
            // network paths.
            ClassifyCalls(strServerName);
        }

        /// <summary>
        /// Runs until stopped. Each pass fetches every call whose IsFax is still null, classifies
        /// each row and stores a status code, so a row whose update fails or throws stays null and
        /// comes back in the next pass.
        /// </summary>
        private void ClassifyCalls(string strServerName)
        {
            string strLog = "";
            while (m_bContinue)
            {
                // strLog doubles as the success flag: GetCallInfo leaves it empty on success, so
                // it must be reset after every logged error or the next pass would also count as
                // failed.
                DataTable tbl = m_Sql.GetCallInfo(ref strLog);
                if (strLog.Length == 0)
                {
                    m_Log.AddReportLog("Thera are " + tbl.Rows.Count.ToString() + " rows to process.", (int)LogLevel.Level_1, (int)LogItems.General);

                    // Waits only when nothing is pending; when rows were found, the next query
                    // follows straight after the batch.
                    if (tbl.Rows.Count == 0)
                    {
                        Thread.Sleep(5000);
                    }

                    for (int i = 0; i < tbl.Rows.Count; i++)
                    {
                        try
                        {
                            // Column names match the aliases selected in clsSql.GetCallInfo, where
                            // Path is already the full file name with its extension.
                            string strId = tbl.Rows[i]["TF_Id"].ToString();
                            int iChannelID = Convert.ToInt32(tbl.Rows[i]["ChannelID"].ToString());
                            string strPath = tbl.Rows[i]["Path"].ToString();
                            int iSaveType = Convert.ToInt32(tbl.Rows[i]["SaveType"].ToString());

                            //Local
                            if (strServerName.ToUpper() == Environment.MachineName.ToUpper() || strServerName.ToUpper().Contains("LOCAL"))
                            {
                            }
                            else
                            // remote
                            {
                                // Reached when the server name is neither this machine's name nor
                                // contains LOCAL in any case. A drive path becomes a share on that
                                // server, e.g. server FS1 and path D:\Rec\a.WAV give
                                // \\FS1\D$\Rec\a.WAV; paths already starting with \\FS1 are kept.
                                string strMachinePath = @"\\" + strServerName;

                                if (!strPath.StartsWith(strMachinePath))
                                {
                                    strPath = strMachinePath + @"\" + strPath.Replace(":", "$");
                                }
                            }
                            strPath = MSIAuthentication.clsAuthentication.GetLocalPath(strPath);

                            // A channel without fax detection enabled, or a failed settings query,
                            // gets NoFaxSetting so that the row is no longer fetched.
                            if (m_Sql.GetFaxDetectionSetting(iChannelID, ref strLog))
                            {
                                m_Log.AddReportLog("Path : " + strPath, (int)LogLevel.Level_1, (int)LogItems.General);
                                m_Log.AddReportLog("FaxDetection Setting is ok for ChannelId " + iChannelID.ToString(), (int)LogLevel.Level_1, (int)LogItems.General);

                                // SaveType 6 maps to the .MP3 extension in GetCallInfo, so these
                                // files are marked NoFax without running detection.
                                if (iSaveType == 6)
                                {
                                    if (m_Sql.SetIsFax(strId, clsIsFaxStatus.m_cNoFax, "", 0, "", ref strLog))
                                        m_Log.AddSuccessfullyLog("Update DB row to NoFax : File is mp3", (int)LogLevel.Level_1, (int)LogItems.General);
                                    else
                                    {
                                        m_Log.AddExceptionLog(strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                                        strLog = "";
                                    }
                                }
                                else
                                {
                                    int iPageNumber = 0;
                                    string strErrorDescription = "";
                                    string strProtocol = "";
                                    m_Log.AddReportLog("Start FaxDetection", (int)LogLevel.Level_1, (int)LogItems.General);
                                    // Page count and protocol are filled by the converter;
                                    // strErrorDescription only feeds the Error log line.
                                    int iRet = DetectFax(strPath, ref iPageNumber, ref strProtocol, ref strErrorDescription);

                                    m_Log.AddReportLog("End FaxDetection, return value : " + iRet.ToString(), (int)LogLevel.Level_1, (int)LogItems.General);

                                    if (iRet == clsIsFaxStatus.m_cNoFax)
                                    {
                                        if (m_Sql.SetIsFax(strId, clsIsFaxStatus.m_cNoFax, "", 0, "", ref strLog))
                                            m_Log.AddSuccessfullyLog("Update DB row to NoFax", (int)LogLevel.Level_1, (int)LogItems.General);
                                        else
                                        {
                                            m_Log.AddExceptionLog(strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                                            strLog = "";
                                        }
                                    }
                                    else if (iRet == clsIsFaxStatus.m_cIsFax)
                                    {
                                        // Only the IsFax case passes a new GUID as fax id, which
                                        // makes SetIsFax insert an OfflineFax row before updating
                                        // the call; the protocol becomes the call's comment.
                                        if (m_Sql.SetIsFax(strId, clsIsFaxStatus.m_cIsFax, MSISQL.clsGeneralTools.CreateGuid(), iPageNumber, strProtocol, ref strLog))
                                            m_Log.AddSuccessfullyLog("Update DB row to IsFax", (int)LogLevel.Level_1, (int)LogItems.General);
                                        else
                                        {
                                            m_Log.AddExceptionLog(strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                                            strLog = "";
                                        }
                                    }
                                    else if (iRet == clsIsFaxStatus.m_cError)
                                    {
                                        if (m_Sql.SetIsFax(strId, clsIsFaxStatus.m_cError, "", 0, "", ref strLog))
                                            m_Log.AddSuccessfullyLog("Update DB row to Error : " + strErrorDescription, (int)LogLevel.Level_1, (int)LogItems.General);
                                        else
                                        {
                                            m_Log.AddExceptionLog(strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                                            strLog = "";
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // strLog is non-empty only when the settings query itself failed;
                                // clearing it keeps that text out of the error from SetIsFax.
                                if (strLog.Length != 0)
                                {
                                    m_Log.AddExceptionLog("Getting Setting for ChannelId " + iChannelID.ToString() + ". ex: " + strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                                    strLog = "";
                                }
                                if (m_Sql.SetIsFax(strId, clsIsFaxStatus.m_cNoFaxSetting, "", 0, "", ref strLog))
                                    m_Log.AddSuccessfullyLog("Update IsFax to NoFaxSetting > " + strPath, (int)LogLevel.Level_1, (int)LogItems.General);
                                else
                                {
                                    m_Log.AddExceptionLog("Update IsFax to NoFaxSetting : > " + strPath + ". ex: " + strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                                    strLog = "";
                                }
                            }
                        }
                        catch (System.Exception ex)
                        {
                            // A bad value in one row, e.g. a non-numeric ChannelID, skips only
                            // that row; the batch continues.
                            m_Log.AddExceptionLog(ex.Message, (int)LogLevel.Level_1, (int)LogItems.General);
                        }

                    }
                }
                else
                {
                    // After a failed query the loop retries at once on its next pass, without the
                    // 5-second wait.
                    m_Log.AddExceptionLog(strLog, (int)LogLevel.Level_1, (int)LogItems.General);
                    strLog = "";
                }
            }

        }

        /// <summary>
        /// Returns a clsIsFaxStatus code for one audio file: NoFax or IsFax when the converter
        /// succeeds, Error when it fails or anything throws. iPageNumber, strProtocol and strError
        /// are outputs.
        /// </summary>
        private int DetectFax(string strWavAlaw, ref int iPageNumber, ref string strProtocol, ref string strError)
        {
            try
            {
                m_Log.AddReportLog("wav :" + strWavAlaw, (int)LogLevel.Level_1, (int)LogItems.General);
                // A new converter is created for every file, with the assembly folder as its
                // second argument.
                bsp_m_api.bsp_m_api bspm = new bsp_m_api.bsp_m_api(13630222, GetTarget());

                // Replaces the last three characters with Tif, so a.WAV becomes a.Tif beside the
                // input; a name shorter than three characters throws and is reported as Error.
                string strTif = strWavAlaw.Remove(strWavAlaw.Length - 3, 3) + "Tif";

                m_Log.AddReportLog("tif :" + strTif, (int)LogLevel.Level_1, (int)LogItems.General);
                string strFaxPageNumber = "";
                int iRet = bspm.Convert(strWavAlaw, strTif, ref strFaxPageNumber, ref strProtocol, ref strError);
                m_Log.AddReportLog("ret=" + iRet + " " + strError, (int)LogLevel.Level_1, (int)LogItems.General);
                // Zero from Convert means success; the page count then decides the outcome.
                if (iRet == 0)
                {
                    // A page count that is not a whole number throws and is caught below as Error.
                    iPageNumber = Convert.ToInt32(strFaxPageNumber);
                    // E.g. "0" gives NoFax, while "3" gives IsFax with iPageNumber 3.
                    if (iPageNumber == 0)
                    {
                        m_Log.AddReportLog("No Fax", (int)LogLevel.Level_1, (int)LogItems.General);
                        return clsIsFaxStatus.m_cNoFax;
                    }
                    else
                    {
                        m_Log.AddReportLog("Fax", (int)LogLevel.Level_1, (int)LogItems.General);
                        return clsIsFaxStatus.m_cIsFax;
                    }
                }
                else
                {
                    m_Log.AddReportLog("Error in FaxDetection : " + strWavAlaw + " : " + strError, (int)LogLevel.Level_1, (int)LogItems.General);
                    return clsIsFaxStatus.m_cError;
                }
            }
            catch (System.Exception ex)
            {
                m_Log.AddExceptionLog("FaxDetection : " + strWavAlaw + ". ex: " + ex.Message, (int)LogLevel.Level_1, (int)LogItems.General);
                return clsIsFaxStatus.m_cError;
            }
        }

        /// <summary>
        /// Disposes the designer container if one exists, then the base service.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Uses the same name as the ServiceInstaller in ProjectInstaller.
        /// </summary>
        private void InitializeComponent()
        {
            this.ServiceName = "TelsaFaxDetection";
        }
    }
}
