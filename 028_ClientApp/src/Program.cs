/*
 * Runs as a long-lived process that checks a licence and then moves files in both directions
 * between a network archive share and an SSH server. Main reads the connection string from the
 * first argument and fills the static customer id and the two share paths. It then runs InitClient
 * and starts two endless background loops. One loop sends files from Folder_A to the server's
 * Folder_B tree and deletes the local copies. The other pulls batches of up to ten files from the
 * server's Folder_C tree into Folder_D and deletes the remote copies. Both loops open their SCP
 * and SFTP sessions with the Config host and port, strCustomerId as user name and
 * InitClient.CurrentPassword, so the folder setup and InitClient.Run must finish before the
 * threads start.
 */
using BriraTix;
using System;
using System.IO;
using System.Linq;
using System.Threading;
using Renci.SshNet;
using Telsa4Archive;
using MSIAuthentication;
using System.Collections.Generic;
using TFLicenceGeneralTools;
using MSITelsaCoDBMng;

namespace ClientApp
{
    internal class Program
    {
        /// <summary>
        /// Single logger shared by Main and both worker threads, so messages from the two loops are
        /// interleaved in one log.
        /// </summary>
        public static clsLog m_logger = new clsLog("TelsaAI", true, Config.LOG_Port);
        /// <summary>
        /// Taken from args[0]. It stays null when no argument is given, and is then passed to the
        /// licence check and every settings call as is.
        /// </summary>
        public static string g_strConnectionString;

        /// <summary>
        /// Set by Init_Folder_A_and_D. It is the suffix of Folder_A, a segment of every remote path
        /// and the SSH user name. It becomes "error" if reading the modules throws, and stays null
        /// if no module has data "AI".
        /// </summary>
        public static string strCustomerId;
        /// <summary>
        /// Both folder paths are written once, before the worker threads start, and are only read
        /// after that.
        /// </summary>
        public static string strFolder_A = "";
        public static string strFolder_D = "";

        static void Main(string[] args)
        {
            m_logger.AddReportLog("Start TelsaAiServer...", 1, 3);

            // A missing argument is only logged. Execution still reaches the licence check, with
            // g_strConnectionString null.
            if (args.Length > 0)
            {
                // Only the argument count is logged, so the connection string itself never reaches
                // the log.
                m_logger.AddReportLog("Arguments: (hidden)", 1, 3);
                m_logger.AddReportLog("Arguments: " + args.Length.ToString() + " arguments", 1, 3);
                g_strConnectionString = args[0];
                m_logger.AddReportLog("g_strConnectionString: " + (string.IsNullOrEmpty(g_strConnectionString) ? "(empty)" : "(hidden)"), 1, 3);
            }
            else
            {
                m_logger.AddReportLog("Error in calling the program, arguments is not correct", 1, 3);
            }

            // All work happens only when CheckAI returns true. Otherwise the program logs, waits
            // ten seconds and returns from Main.
            if (clsCheck.CheckAI(g_strConnectionString,false))
            {
                // Initialize folder paths
                Program.Init_Folder_A_and_D();

                // Runs after the folder paths and customer id are set. CreateScp and CreateSftp
                // later read InitClient.CurrentPassword and give up when it is empty.
                InitClient init = new InitClient();
                init.Run();
                m_logger.AddReportLog("InitClient is done", 1, 3);


                // Start upload thread (Folder_A to Folder_B)
                Thread uploadThread = new Thread(() =>
                {
                    m_logger.AddReportLog("UPLOAD: Upload thread started", 1, 3);
                    // Each exception that escapes a pass is logged and the loop carries on. Passes
                    // are spaced by this one-second pause, plus the 30-second wait inside the
                    // upload when Folder_A is empty.
                    while (true)
                    {
                        try
                        {
                            Upload_from_Folder_A_to_Folder_B();
                        }
                        catch (Exception ex)
                        {
                            m_logger.AddReportLog("UPLOAD: Error - " + ex.Message, 2, 3);
                        }
                        Thread.Sleep(1000); // Check every second
                    }
                });
                // Background threads do not keep the process alive on their own, but Main joins
                // both below.
                uploadThread.IsBackground = true;
                uploadThread.Name = "UploadThread";
                uploadThread.Start();


                // Start download thread (Folder_C to Folder_D)
                Thread downloadThread = new Thread(() =>
                {
                    m_logger.AddReportLog("DOWNLOAD: Download thread started", 1, 3);
                    // This loop has no pause of its own. Pacing comes from inside
                    // Download_from_Folder_C_to_Folder_D, which sleeps 30 seconds when no files
                    // are found or when its outer catch fires.
                    while (true)
                    {
                        try
                        {
                            Download_from_Folder_C_to_Folder_D();
                        }
                        catch (Exception ex)
                        {
                            m_logger.AddReportLog("DOWNLOAD: Error - " + ex.Message, 2, 3);
                        }
                    }
                });

                downloadThread.IsBackground = true;
                downloadThread.Name = "DownloadThread";
                downloadThread.Start();

                // Wait for both threads
                uploadThread.Join();
                // Neither loop ever exits, so Main stays blocked here for the life of the process.
                downloadThread.Join();
            }
            else
            {
                m_logger.AddReportLog("no AI License: exit", 1, 3);
                // Ten-second pause before Main returns and the process ends.
                Thread.Sleep(10000);
            }
        }

        /// <summary>
        /// Fills strCustomerId, strFolder_A and strFolder_D from the archive settings and the
        /// module list, then tests the archive credentials. Each stage catches and logs its own
        /// errors, so later stages still run on whatever earlier ones produced.
        /// </summary>
        private static void Init_Folder_A_and_D()
        {
            // Initialize folder paths from archive settings
            clsArchiveSetting setting = new clsArchiveSetting(g_strConnectionString);
            try
            {
                // If ReadSetting throws, the getters below are still called on the same setting
                // object.
                setting.ReadSetting();
            }
            catch (System.Exception ex)
            {
                m_logger.AddExceptionLog("ReadSetting failed: " + ex.Message, 1, 3);
                m_logger.AddExceptionLog("Stack trace: " + ex.StackTrace, 1, 3);
            }
            m_logger.AddReportLog("ArchiveServerName = " + setting.GetArchiveServerName(), 1, 3);
            m_logger.AddReportLog("ArchiveServerUsername = " + setting.GetArchiveServerUsername(), 1, 3);
            // The password is only reported as empty or hidden, never written out.
            m_logger.AddReportLog("ArchiveServerPassword = " + (string.IsNullOrEmpty(setting.GetArchiveServerPassword()) ? "(empty)" : "(hidden)"), 1, 3);
            m_logger.AddReportLog("ArchivePath = " + setting.GetArchivePath(), 1, 3);


            try
            {
                // Scans every module row. Only a row whose m_strData equals "AI" sets
                // strCustomerId. If several rows match, the last one wins.
                List<clsSharedColumnTelsaFrameWork_CacheRow> saveSiteInfo = clsTFTools.GetAllModule(g_strConnectionString);

                for (int i = 0; i < saveSiteInfo.Count; i++)
                {
                    string strFullPath = "";
                    string strSoft_Id = saveSiteInfo[i].m_strId;
                    string strSoft_Data = saveSiteInfo[i].m_strData;
                    string strSoft_Number = clsCheck.GetNumber(g_strConnectionString, strSoft_Id, ref strFullPath).ToString();
                    string strMessage = clsTFTools.GetFarsiModule(g_strConnectionString, saveSiteInfo[i].m_strId);
                    string strProjectId = clsTFTools.GetProjectIdWithLicenceRelation(g_strConnectionString, saveSiteInfo[i].m_strId);

                    // The number comes from clsCheck.GetNumber for this row's id and is stored in
                    // its string form.
                    if (strSoft_Data == "AI") strCustomerId = strSoft_Number;
                }

                m_logger.AddReportLog("TelsaAiServer: strCustomerId= " + strCustomerId, 1,3);
            }
            catch (System.Exception ex)
            {
                m_logger.AddExceptionLog("TelsaAiServer: strAILicenseNumber: " + ex.Message, 1, 3);
                // With this value Folder_A ends in "AI_error" and the SSH sessions log in as user
                // "error".
                strCustomerId = "error";
            }



            // Example: server "srv" and archive path "D:\Archive\" give "\\srv\D:\Archive\AI_42",
            // which becomes "\\srv\D$\Archive\AI_42" after every colon is replaced by "$". The
            // archive path is joined with no separator, so its trailing backslash decides whether
            // "AI_" starts a new segment.
            strFolder_A = @"\\" + setting.GetArchiveServerName() + @"\" + setting.GetArchivePath() + @"AI_" + strCustomerId;
            if (strFolder_A.Contains(":")) strFolder_A = strFolder_A.Replace(":", "$");
            strFolder_A = clsAuthentication.GetLocalPath(strFolder_A);
            m_logger.AddReportLog("strFolder_A: " + strFolder_A, 1, 3);


            // Built the same way as Folder_A but with the fixed name "AI_LLM", so it does not
            // depend on strCustomerId.
            strFolder_D = @"\\" + setting.GetArchiveServerName() + @"\" + setting.GetArchivePath() + @"AI_LLM";
            if (strFolder_D.Contains(":")) strFolder_D = strFolder_D.Replace(":", "$");
            strFolder_D = clsAuthentication.GetLocalPath(strFolder_D);
            m_logger.AddReportLog("strFolder_D: "+ strFolder_D, 1, 3);


            try
            {
                // The result is only logged. A false result or an exception does not stop the
                // worker threads from starting.
                bool isAuthenticated = clsAuthentication.IsAuthenticated(
                    serverIP: setting.GetArchiveServerName(),
                    userName: setting.GetArchiveServerUsername(),
                    password: setting.GetArchiveServerPassword(),
                    makeLog: true,
                    writeLog_File: true
                );

                if (isAuthenticated)
                {
                    m_logger.AddReportLog("Folder_A is Authenticated", 1, 3);
                }
                else
                {
                    m_logger.AddReportLog("Folder_A is not Authenticated", 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("connect to the Folder_A " + ex.Message, 1, 1);
            }
        }


        /// <summary>
        /// One download pass. It lists at most ten files under /Folder_C/customer/, writes each
        /// into Folder_D under the same relative subfolders and deletes the server copy once the
        /// download has succeeded. Afterwards a separate SFTP session removes remote directories
        /// left empty. Files beyond the ten are fetched in later passes.
        /// </summary>
        private static void Download_from_Folder_C_to_Folder_D()
        {
            // Download AI data from Folder_C on the server to Folder_D (move + clean up)

            try
            {
                m_logger.AddReportLog("DOWNLOAD: Start Download_from_Folder_C_to_Folder_D...", 1, 3);

                try
                {
                    using (var scp = CreateScp())
                    {
                        try
                        {
                            scp.Connect();
                        }
                        catch (Exception ex)
                        {
                            m_logger.AddReportLog("DOWNLOAD: Error in scp.Connect() - " + ex.Message, 1, 3);
                            // A failed SCP connect is only logged. The SFTP client below reuses
                            // scp.ConnectionInfo, the same host, port, user and password, and
                            // opens its own connection.
                            if (ex.Message.ToLower().Contains("password"))
                            {
                                m_logger.AddReportLog("DOWNLOAD: Password used for connection: (hidden)", 1, 3);
                            }
                            // Continue with SFTP even if SCP connect fails, as SFTP might work with different auth
                        }

                        // SFTP is needed here for Exists, listing and deleting. Only this client
                        // has to connect for the download to work.
                        using (var sftp = new Renci.SshNet.SftpClient(scp.ConnectionInfo))
                        {
                            // Test SFTP connection
                            try
                            {
                                m_logger.AddReportLog($"DOWNLOAD: SFTP connection params - Host: {Config.ServerHost}, Port: {Config.SSH_Port}, User: {strCustomerId}, Passwd: (hidden)", 1, 3);
                                sftp.Connect();
                                m_logger.AddReportLog("DOWNLOAD: SFTP connection established successfully", 1, 3);
                            }
                            catch (Exception ex)
                            {
                                m_logger.AddReportLog("DOWNLOAD: SFTP connection failed - " + ex.Message, 1, 3);
                                // An SFTP failure ends the pass. The using blocks dispose both
                                // clients, and empty-directory pruning is skipped for this pass.
                                return;
                            }

                            // Define remote path
                            string remotePath = "/" + Config.Folder_C + "/" + strCustomerId+ "/";
                            m_logger.AddReportLog("DOWNLOAD: RemotePath: " + remotePath + ", LocalPath: " + Program.strFolder_D, 1, 3);

                            if (sftp.Exists(remotePath))
                            {
                                // Get all files recursively
                                m_logger.AddReportLog("DOWNLOAD: Listing all files and folders recursively...", 1, 3);
                                // The cap of ten keeps each pass short. Because the loop repeats
                                // at once, the remaining files are picked up right away.
                                var allFiles = GetAllFilesRecursive(sftp, remotePath,10);
                                m_logger.AddReportLog($"DOWNLOAD: Found {allFiles.Count} files to download (max 10)", 1, 3);

                                // An empty batch is the only normal pause in the download loop, 30
                                // seconds.
                                if (allFiles.Count==0) Thread.Sleep(30000);

                                // Download each file
                                foreach (var file in allFiles)
                                {
                                    try
                                    {
                                        // Calculate relative path from remote base path
                                        string relativePath = file.RemoteDirectoryName.Replace(remotePath, "").TrimStart('/');
                                        // With an empty relativePath this is simply Folder_D plus
                                        // the file name. Forward slashes in relativePath are
                                        // accepted as separators on Windows.
                                        string localPath = Path.Combine(Program.strFolder_D, relativePath, file.Name);

                                        // Create local directory if it doesn't exist
                                        string localDir = Path.GetDirectoryName(localPath);
                                        // CreateDirectory creates every missing level of the path
                                        // at once.
                                        if (!Directory.Exists(localDir))
                                        {
                                            Directory.CreateDirectory(localDir);
                                        }

                                      
                                        // Download file
                                        using (var fileStream = new FileStream(localPath, FileMode.Create))
                                        {
                                            sftp.DownloadFile(file.FullName, fileStream);
                                        }

                                        m_logger.AddReportLog("DOWNLOAD: Successfully downloaded - " + relativePath + "/" + file.Name, 1, 3);

                                        // Delete file from server after successful download
                                        try
                                        {
                                            // Reached only after the download completed and the
                                            // stream closed without error. A failed delete leaves
                                            // the file on the server, so it is downloaded again
                                            // next pass and overwrites the local copy.
                                            sftp.DeleteFile(file.FullName);
                                            m_logger.AddReportLog("DOWNLOAD: Successfully deleted from server - " + relativePath + "/" + file.Name, 1, 3);
                                        }
                                        catch (Exception deleteEx)
                                        {
                                            m_logger.AddReportLog("DOWNLOAD: Error deleting file " + file.Name + ": " + deleteEx.Message, 1, 3);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        m_logger.AddReportLog("DOWNLOAD: Error downloading file " + file.Name + ": " + ex.Message, 1, 3);
                                    }
                                }
                            }
                            else
                            {
                                m_logger.AddReportLog("DOWNLOAD: Remote path does not exist: " + remotePath, 1, 3);
                            }
                            // Both sessions are closed before pruning, which opens a fresh SFTP
                            // session through CreateSftp.
                            sftp.Disconnect();
                        }

                        scp.Disconnect();

                        // Delete all empty directories from server recursively
                        m_logger.AddReportLog("DOWNLOAD: Starting deletion of empty directories from server...", 1, 3);
                        // No trailing slash here. The recursive pruning also deletes this customer
                        // folder itself once it is empty.
                        string remoteBasePath = "/" + Config.Folder_C+"/"+strCustomerId;
                        m_logger.AddReportLog("DOWNLOAD: DeleteRemoteEmptyDirectories called with path: " + remoteBasePath, 1, 3);
                        DeleteRemoteEmptyDirectories(remoteBasePath);
                        m_logger.AddReportLog("DOWNLOAD: Empty directory deletion completed", 1, 3);
                    }
                }
                catch (Exception ex)
                {
                    m_logger.AddReportLog("DOWNLOAD: Error - " + ex.Message, 2, 3);
                }

                m_logger.AddReportLog("AI data synchronization cycle completed", 1, 3);
            }
            catch (Exception ex)
            {
                // Any error that escapes the inner handling adds a 30-second pause before the loop
                // retries.
                m_logger.AddReportLog("Error in AI data synchronization: " + ex.Message, 2, 3);
                m_logger.AddReportLog("Stack trace: " + ex.StackTrace, 2, 3);
                Thread.Sleep(30000);
            }
        }

        /// <summary>
        /// One upload pass. It scans Folder_A recursively and, when nothing is there, waits 30
        /// seconds. Otherwise, for each file it builds the remote path under Folder_B/customer/,
        /// creates the remote directories over SFTP, uploads the file over SCP and deletes the
        /// local copy. Finally it removes empty local subfolders and keeps Folder_A itself.
        /// </summary>
        private static void Upload_from_Folder_A_to_Folder_B()
        {
            // Upload AI Zipped_waveform data from Folder_A to Folder_B (move + clean up)

            m_logger.AddReportLog("UPLOAD: Starting upload of AI Zipped_waveform data from Folder_A to Folder_B", 1, 3);

            // A missing source folder returns at once without sleeping, so only the loop's
            // one-second pause applies.
            if (!Directory.Exists(Program.strFolder_A))
            {
                m_logger.AddReportLog("Source folder does not exist: " + Program.strFolder_A, 1, 3);
                return;
            }

            try
            {
                // Both lists are snapshots taken at the start. Files that arrive later wait for
                // the next pass.
                string[] directories = Directory.GetDirectories(Program.strFolder_A, "*", SearchOption.AllDirectories);
                string[] files = Directory.GetFiles(Program.strFolder_A, "*.*", SearchOption.AllDirectories);

                m_logger.AddReportLog(directories.Length.ToString() + " Directories existed in " + Program.strFolder_A, 1, 3);
                m_logger.AddReportLog(files.Length.ToString() + " Files existed in " + Program.strFolder_A, 1, 3);

                // A folder holding only empty subdirectories does not count as idle. The pass
                // uploads nothing, and the final cleanup removes those subdirectories.
                if (files.Length == 0&&directories.Length==0)
                {
                    m_logger.AddReportLog("UPLOAD: No files found, waiting 30 seconds before retry", 1, 3);
                    Thread.Sleep(30000);
                    return;
                }


                // Upload all files and folders recursively
                using (var scp = CreateScp())
                {
                    // Null when there is no password or the constructor threw. This return leaves
                    // the method, so the local cleanup at the end is skipped for this pass.
                    if (scp == null)
                    {
                        m_logger.AddReportLog("UPLOAD: SCP connection failed to create, skipping upload", 1, 3);
                        return;
                    }

                    // A connect failure here jumps to the outer catch, after which the
                    // empty-directory cleanup still runs.
                    scp.Connect();
                    m_logger.AddReportLog("UPLOAD: Starting upload from " + Program.strFolder_A + " to server", 1, 3);

                    // SFTP client for directory creation using dynamic password
                    using (var sftp = new Renci.SshNet.SftpClient(scp.ConnectionInfo))
                    {
                        sftp.Connect();
                        m_logger.AddReportLog("SFTP client connected for directory creation", 1, 3);

                        foreach (string filePath in files)
                        {
                            try
                            {
                                // The file may have vanished since the snapshot, for example if
                                // another process moved it, so existence is checked again before
                                // use.
                                if (string.IsNullOrEmpty(filePath))
                                {
                                    m_logger.AddReportLog("Skipping: File path is null or empty", 1, 3);
                                    continue;
                                }

                                if (!File.Exists(filePath))
                                {
                                    m_logger.AddReportLog("Skipping: File does not exist: " + filePath, 1, 3);
                                    continue;
                                }

                                FileInfo fileInfo = new FileInfo(filePath);
                                if (!fileInfo.Exists)
                                {
                                    m_logger.AddReportLog("File does not exist: " + filePath, 1, 3);
                                    continue;
                                }
                                // Calculate the relative path from the source folder
                                string relativePath = filePath.Substring(Program.strFolder_A.Length).TrimStart('\\', '/');

                                // Convert backslashes to forward slashes for Unix path
                                string unixRelativePath = relativePath.Replace('\\', '/');

                                // Fix double slashes if any
                                unixRelativePath = unixRelativePath.Replace("//", "/");

                                // Combine source folder name with destination folder
                                string remoteFilePath = Config.Folder_B +"/"+strCustomerId+"/"+unixRelativePath;

                                // Ensure the final path uses forward slashes
                                remoteFilePath = remoteFilePath.Replace('\\', '/').Replace("//", "/");

                                // Create remote directory directly in the final location
                                string remoteDir = Path.GetDirectoryName(remoteFilePath).Replace('\\', '/');

                                // Example: "in/42/AI_LLM/AI_Wave/x.zip" becomes
                                // "in/42/AI_Whisper/x.zip", and its directory becomes
                                // "in/42/AI_Whisper". Both Replace calls act on every occurrence
                                // anywhere in the path.
                                if(remoteFilePath.Contains("/AI_LLM"))
                                {
                                    m_logger.AddReportLog("found LLM reproccessing", 1, 3);
                                    remoteFilePath = remoteFilePath.Replace("/AI_LLM", "");
                                    remoteFilePath = remoteFilePath.Replace("AI_Wave", "AI_Whisper");
                                    remoteDir= remoteDir.Replace("/AI_LLM", "");
                                    remoteDir=remoteDir.Replace("AI_Wave", "AI_Whisper");
                                }
                                

                                m_logger.AddReportLog("Creating remote directory: " + remoteDir, 1, 3);
                                // CreateRemoteDirectory logs and swallows its own errors. A
                                // directory that could not be made shows up as an upload error for
                                // this file only.
                                CreateRemoteDirectory(sftp, remoteDir);

                                // Upload the file using SCP directly
                                m_logger.AddReportLog("UPLOAD: Uploading file: " + filePath + " to " + remoteFilePath, 1, 3);

                                // The local file is deleted only if this upload returns without
                                // throwing.
                                scp.Upload(fileInfo, remoteFilePath);
                                m_logger.AddReportLog("UPLOAD: Successfully uploaded: " + fileInfo.Name, 1, 3);

                                // Delete local file after successful upload
                                try
                                {
                                    // If the delete fails the file stays in Folder_A and is
                                    // uploaded again on the next pass.
                                    fileInfo.Delete();
                                    m_logger.AddReportLog("UPLOAD: Deleted local file after upload: " + filePath, 1, 3);
                                }
                                catch (Exception deleteEx)
                                {
                                    m_logger.AddReportLog("UPLOAD: Error deleting file " + filePath + ": " + deleteEx.Message, 1, 3);
                                }
                            }
                            catch (Exception ex)
                            {
                                m_logger.AddReportLog("UPLOAD: Error uploading file " + filePath + ": " + ex.Message, 1, 3);
                            }
                        }

                        sftp.Disconnect();
                        m_logger.AddReportLog("SFTP client disconnected", 1, 3);
                    }

                    // Ensure proper connection closure
                    if (scp.IsConnected)
                    {
                        scp.Disconnect();
                        m_logger.AddReportLog("SCP disconnected successfully", 1, 3);
                    }
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("UPLOAD: Error - " + ex.Message, 1, 3);
                if (ex.InnerException != null)
                {
                    m_logger.AddReportLog("UPLOAD: Inner exception - " + ex.InnerException.Message, 1, 3);
                }
            }

            // Clean up empty directories after upload
            string strRootFolder = Program.strFolder_A;
            // Runs after a normal pass or a caught error. Folder_A itself is passed as the root so
            // it is never removed.
            DeleteEmptySubDirectories(Program.strFolder_A, strRootFolder);
        }


        
        /// <summary>
        /// Works bottom-up: children are processed first, so a parent emptied by their removal is
        /// deleted in the same pass. Each level catches its own errors, so a failing child does not
        /// stop its siblings. Example: in A\x\y with y empty, y goes first, then x, while A is kept
        /// because it matches the root case-insensitively.
        /// </summary>
        private static void DeleteEmptySubDirectories(string path, string strRootFolder)
        {
            try
            {
                if (!Directory.Exists(path))
                    return;

                // First, recursively process all subdirectories
                foreach (string dir in Directory.GetDirectories(path))
                {
                    DeleteEmptySubDirectories(dir, strRootFolder);
                }

                // After deleting empty subdirectories, check if current directory is now empty
                // (Don't delete the root folder)
                string[] remainingFiles = Directory.GetFiles(path);
                string[] remainingDirs = Directory.GetDirectories(path);

                if (remainingFiles.Length == 0 && remainingDirs.Length == 0 && !path.Equals(strRootFolder, StringComparison.OrdinalIgnoreCase))
                {
                    // The non-recursive delete throws if a file appeared after the check, so that
                    // content is kept.
                    Directory.Delete(path, false);
                    m_logger.AddReportLog("Deleted empty directory: " + path, 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("Error deleting empty directories: " + ex.Message, 1, 3);
            }
        }

        /// <summary>
        /// Returns whatever was collected even when the walk fails partway. Files come in
        /// depth-first listing order.
        /// </summary>
        private static List<RemoteFileInfo> GetAllFilesRecursive(SftpClient sftp, string remotePath, int maxFiles)
        {
            List<RemoteFileInfo> result = new List<RemoteFileInfo>();

            try
            {
                GetAllFilesRecursiveHelper(sftp, remotePath, remotePath, result, maxFiles);
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("DOWNLOAD: Error getting files recursively: " + ex.Message, 1, 3);
            }

            return result;
        }

        /// <summary>
        /// Depth-first walk that appends plain files to result until maxFiles is reached. The cap
        /// is checked on entry and before each entry, so with maxFiles 10 the walk stops right
        /// after the tenth file, even in the middle of a directory.
        /// </summary>
        private static void GetAllFilesRecursiveHelper(SftpClient sftp, string currentPath, string rootPath, List<RemoteFileInfo> result, int maxFiles)
        {
            // Stop if we've reached the maximum file count
            if (result.Count >= maxFiles)
                return;

            try
            {
                var files = sftp.ListDirectory(currentPath);

                foreach (var file in files)
                {
                    // Stop if we've reached the maximum file count
                    if (result.Count >= maxFiles)
                        return;

                    // Skipping these entries keeps the walk from recursing into the same directory
                    // or its parent without end.
                    if (file.Name.Equals(".") || file.Name.Equals(".."))
                        continue;

                    if (file.IsDirectory)
                    {
                        // Recursively traverse subdirectories
                        GetAllFilesRecursiveHelper(sftp, file.FullName, rootPath, result, maxFiles);
                    }
                    else
                    {
                        // Add file to list
                        result.Add(new RemoteFileInfo
                        {
                            Name = file.Name,
                            FullName = file.FullName,
                            RemoteDirectoryName = currentPath
                        });
                        // Logs the path relative to the base, for example "sub/x/name", or "/name"
                        // for a file at the top level.
                        m_logger.AddReportLog("DOWNLOAD: Found file - " + currentPath.Replace(rootPath, "").TrimStart('/') + "/" + file.Name, 1, 3);
                    }
                }
            }
            catch (Exception ex)
            {
                // A directory that cannot be listed is skipped, and the walk continues with its
                // siblings in the parent call.
                m_logger.AddReportLog("DOWNLOAD: Error listing directory " + currentPath + ": " + ex.Message, 1, 3);
            }
        }

        /// <summary>
        /// Opens its own SFTP session for pruning, separate from the one used for downloading. Any
        /// failure is logged and ends this pass's pruning.
        /// </summary>
        private static void DeleteRemoteEmptyDirectories(string remotePath)
        {
            try
            {
                m_logger.AddReportLog("DOWNLOAD: DeleteRemoteEmptyDirectories called with path: " + remotePath, 1, 3);
                using (var sftp = CreateSftp())
                {
                    sftp.Connect();
                    m_logger.AddReportLog("DOWNLOAD: SFTP connected for directory deletion", 1, 3);
                    DeleteRemoteEmptyDirectoriesRecursive(sftp, remotePath);
                    sftp.Disconnect();
                    m_logger.AddReportLog("DOWNLOAD: SFTP disconnected after directory deletion", 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("DOWNLOAD: Error deleting remote empty directories: " + ex.Message, 1, 3);
            }
        }

        /// <summary>
        /// Bottom-up like the local version. The directory is listed once to find its children and
        /// listed again afterwards, because the first listing predates any child deletions.
        /// </summary>
        private static void DeleteRemoteEmptyDirectoriesRecursive(SftpClient sftp, string path)
        {
            try
            {
                m_logger.AddReportLog("DOWNLOAD: Checking directory: " + path, 1, 3);

                if (!sftp.Exists(path))
                {
                    m_logger.AddReportLog("DOWNLOAD: Directory does not exist: " + path, 1, 3);
                    return;
                }

                var files = sftp.ListDirectory(path);
                var directories = files.Where(f => f.IsDirectory && !f.Name.Equals(".") && !f.Name.Equals("..")).ToList();
                m_logger.AddReportLog($"DOWNLOAD: Found {directories.Count} subdirectories in: {path}", 1, 3);

                // Recursively process all subdirectories first
                foreach (var dir in directories)
                {
                    m_logger.AddReportLog("DOWNLOAD: Processing subdirectory: " + dir.FullName, 1, 3);
                    DeleteRemoteEmptyDirectoriesRecursive(sftp, dir.FullName);
                }

                // After processing subdirectories, check if current directory is now empty
                // Get fresh file list to check if it's empty
                var remainingFiles = sftp.ListDirectory(path).Where(f => !f.Name.Equals(".") && !f.Name.Equals("..")).ToList();
                m_logger.AddReportLog($"DOWNLOAD: Directory {path} has {remainingFiles.Count} items after processing", 1, 3);

                // If directory is empty after processing, delete it
                if (!remainingFiles.Any())
                {
                    // The base path passed in is treated like any other directory here, so the
                    // customer folder is removed as well when nothing is left in it.
                    sftp.DeleteDirectory(path);
                    m_logger.AddReportLog("DOWNLOAD: Successfully deleted empty directory: " + path, 1, 3);
                }
                else
                {
                    m_logger.AddReportLog("DOWNLOAD: Directory not empty, skipping: " + path, 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("Error deleting remote empty directories recursively: " + ex.Message, 1, 3);
            }
        }

        /// <summary>
        /// Builds the path one segment at a time and creates each missing level. Example:
        /// "in/42/AI_Whisper" is checked and created as "/in", "/in/42" and "/in/42/AI_Whisper", so
        /// the created levels always start with a slash. Errors are logged and not passed to the
        /// caller.
        /// </summary>
        private static void CreateRemoteDirectory(SftpClient sftp, string remoteDirectory)
        {
            try
            {
                if (!sftp.Exists(remoteDirectory))
                {
                    // Split the path by slashes and create each directory level
                    string[] directories = remoteDirectory.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
                    string currentPath = "";

                    for (int i = 0; i < directories.Length; i++)
                    {
                        // A leading drive letter is kept in the path but not created
                        if (i == 0 && directories[i].EndsWith(":"))
                        {
                            currentPath = "/" + directories[i]; // Start with drive letter like "/G:"
                        }
                        else
                        {
                            if (string.IsNullOrEmpty(currentPath))
                            {
                                currentPath = "/" + directories[i];
                            }
                            else
                            {
                                currentPath += "/" + directories[i];
                            }

                            if (!sftp.Exists(currentPath))
                            {
                                m_logger.AddReportLog("UPLOAD: Creating directory: " + currentPath, 1, 3);
                                sftp.CreateDirectory(currentPath);
                            }
                        }
                    }
                }
                else
                {
                    m_logger.AddReportLog("UPLOAD: Directory already exists: " + remoteDirectory, 1, 3);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("Error creating remote directory: " + ex.Message, 1, 3);
            }
        }




        /// <summary>
        /// Returns an unconnected client, or null when there is no password or construction fails.
        /// The caller connects, disconnects and disposes it.
        /// </summary>
        private static ScpClient CreateScp()
        {
            m_logger.AddReportLog("Creating SCP connection with password authentication...", 1, 3);

            // Check if current password is null or empty
            if (string.IsNullOrEmpty(InitClient.CurrentPassword))
            {
                m_logger.AddReportLog("Info: CurrentPassword is null or empty, cannot create SCP connection", 1, 3);
                return null;
            }


            m_logger.AddReportLog("Using dynamic password for SCP authentication", 1, 3);

            try
            {
                // The SSH.NET constructor only stores the settings. The network connection happens
                // later in Connect.
                return new ScpClient(Config.ServerHost, Config.SSH_Port, strCustomerId, InitClient.CurrentPassword);
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("UPLOAD: Error creating SCP client - " + ex.Message, 1, 3);
                m_logger.AddReportLog("Password used: (hidden)", 1, 3);
                m_logger.AddReportLog("Stack trace: " + ex.StackTrace, 1, 3);
                return null;
            }
        }

        /// <summary>
        /// Same contract as CreateScp but for SFTP. Only the remote pruning uses it.
        /// </summary>
        private static SftpClient CreateSftp()
        {
            m_logger.AddReportLog("Creating SFTP connection...", 1, 3);

            // Check if current password is null or empty
            if (string.IsNullOrEmpty(InitClient.CurrentPassword))
            {
                m_logger.AddReportLog("Info: CurrentPassword is null or empty, cannot create SFTP connection", 1, 3);
                return null;
            }

            try
            {
                return new Renci.SshNet.SftpClient(Config.ServerHost, Config.SSH_Port, strCustomerId, InitClient.CurrentPassword);
            }

            catch (Exception ex)
            {
                m_logger.AddReportLog("Error creating SFTP client: " + ex.Message, 1, 3);
                m_logger.AddReportLog("Password used: (hidden)", 1, 3);
                return null;
            }
        }

        /// <summary>
        /// Uploads every file under sourceDirectory to destinationDirectory plus its relative path.
        /// The relative part keeps Windows backslashes. No remote directories are created and no
        /// local files are deleted, and any file that fails is logged and skipped.
        /// </summary>
        private static void UploadAllFilesRecursive(ScpClient scp, string sourceDirectory, string destinationDirectory)
        {
            // Upload all files from source directory to destination using SCP
            try
            {
                if (scp == null)
                {
                    m_logger.AddReportLog("UPLOAD: SCP connection is null, skipping upload", 1, 3);
                    return;
                }

                string[] files = Directory.GetFiles(sourceDirectory, "*.*", SearchOption.AllDirectories);
             
                m_logger.AddReportLog($"Files found in {sourceDirectory}: {files.Length}", 1, 3);

                foreach (string file in files)
                {
                    try
                    {
                        // Calculate relative path from sourceDirectory to current file
                        string relativePath = file.Substring(sourceDirectory.Length).TrimStart('\\', '/');

                        // Construct destination path
                        string remoteFilePath = destinationDirectory + "/" + relativePath;

                        m_logger.AddReportLog("UPLOAD: Uploading file: " + file + " to " + remoteFilePath, 1, 3);

                        scp.Upload(new FileInfo(file), remoteFilePath);
                        m_logger.AddReportLog("UPLOAD: Successfully uploaded: " + Path.GetFileName(file), 1, 3);
                    }
                    catch (Exception ex)
                    {
                        m_logger.AddReportLog("UPLOAD: Error uploading file " + file + ": " + ex.Message, 1, 3);
                    }
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("UPLOAD: Error - " + ex.Message, 2, 3);
            }
        }

        /// <summary>
        /// Uploads the top-level files of sourceDirectory to destinationDirectory plus "/" plus the
        /// file name, then repeats for each subdirectory with the same destinationDirectory. Files
        /// from every level therefore go to one remote folder.
        /// </summary>
        private static void UploadDirectoryRecursive(ScpClient scp, string sourceDirectory, string destinationDirectory)
        {
            // Recursively upload all files and folders from source directory to destination using SCP
            try
            {
                // Use simple path combination to avoid directory issues
                string fullDestPath = destinationDirectory;
                if (!string.IsNullOrEmpty(fullDestPath) && !fullDestPath.EndsWith("/"))
                {
                    fullDestPath += "/";
                }
                fullDestPath += Path.GetFileName(sourceDirectory.TrimEnd('\\', '/'));

                // Get all subdirectories and files
                string[] directories = Directory.GetDirectories(sourceDirectory, "*", SearchOption.TopDirectoryOnly);
                string[] files = Directory.GetFiles(sourceDirectory, "*", SearchOption.TopDirectoryOnly);

                // Upload files first using SCP
                foreach (string file in files)
                {
                    try
                    {
                        string fileName = file.Substring(sourceDirectory.Length).TrimStart('\\', '/');
                        string remoteFilePath = destinationDirectory + "/" + fileName;
                        m_logger.AddReportLog("UPLOAD: Uploading file: " + file + " to " + remoteFilePath, 1, 3);

                        scp.Upload(new FileInfo(file), remoteFilePath);
                        m_logger.AddReportLog($"Successfully uploaded: {Path.GetFileName(file)}", 1, 3);
                    }
                    catch (Exception ex)
                    {
                        m_logger.AddReportLog($"Error uploading file {file}: {ex.Message}", 1, 3);
                    }
                }

                // Recursively upload subdirectories
                foreach (string dir in directories)
                {
                    try
                    {
                        UploadDirectoryRecursive(scp, dir, destinationDirectory);
                    }
                    catch (Exception ex)
                    {
                        m_logger.AddReportLog("UPLOAD: Error processing directory " + dir + ": " + ex.Message, 1, 3);
                    }
                }
            }
            catch (Exception ex)
            {
                m_logger.AddReportLog("UPLOAD: Error - " + ex.Message, 2, 3);
            }
        }

        /// <summary>
        /// Carries listing results from GetAllFilesRecursiveHelper to the download loop.
        /// RemoteDirectoryName is the path that was listed, including the base path's trailing
        /// slash at the top level, which is what the relative-path Replace expects.
        /// </summary>
        private class RemoteFileInfo
        {
            public string Name { get; set; }
            public string FullName { get; set; }
            public string RemoteDirectoryName { get; set; }
        }
    }


}
