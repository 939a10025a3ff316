/*
 * Runs as a polling worker that takes speech-to-text transcripts as .json files from an input
 * share, sends each text to an LLM through TextImprovementService, and files the result under an
 * output or error share with the same relative path. Main sets the shared log in clsGlobal first,
 * since every other method writes to it, then reads a connection string and checks access to the
 * file server before entering an endless loop. Each pass of ProcessFiles tidies the input tree,
 * turns .ai files back into .json and processes every .json file. The loop waits only when no
 * .json file is found.
 */
using System;
using System.IO;
using System.Threading;
using System.Net.Http;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Collections.Generic;
using System.Linq;
using ZendeZa;
using MSITelsaCoDBMng;
using MSIAuthentication;

namespace AllaRo
{
    internal class Program
    {
        /// <summary>
        /// Filled once by Main from GetLastConnectionstring_Xml and read by
        /// ValidateServerConnection; it stays empty when the lookup throws.
        /// </summary>
        private static string g_strConnectionString = "";
        static void Main(string[] args)
        {
            // Created before anything else because GetLastConnectionstring_Xml,
            // ValidateServerConnection and every later step log through clsGlobal.m_LogFile.
            clsGlobal.m_LogFile = new BriraTix.clsLog("AllaRo",true, clsGlobal.m_LogModuleId);
            g_strConnectionString = GetLastConnectionstring_Xml();

            // A failed check ends the program here, before the loop starts.
            if (!ValidateServerConnection())
            {
                clsGlobal.m_LogFile.AddReportLog("AllaRo stopped due to invalid server SQL connection.", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                return;
            }

            clsGlobal.m_LogFile.AddReportLog("AllaRo started successfully.", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);

            try
            {
                RunContinuousMode();
            }
            catch (Exception ex)
            {
                // Reached only if an exception escapes RunContinuousMode, whose own handlers catch
                // the exceptions of each pass; the program then ends.
                Console.WriteLine($"Error: {ex.Message}");
                if (clsGlobal.m_LogFile != null)
                {
                    clsGlobal.m_LogFile.AddExceptionLog($"Critical error in Main: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                }
            }
        }

        static void RunContinuousMode()
        {
            clsGlobal.m_LogFile.AddReportLog("Start RunContinuousMode...", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);

            // Never exits on its own. Pacing comes from the 30-second sleep inside ProcessFiles
            // when the input holds no .json files, so while files are present the passes run back
            // to back.
            while (true)
            {
                try
                {
                    try
                    {
                        ProcessFiles();
                    }
                    catch (Exception ex)
                    {
                        clsGlobal.m_LogFile.AddExceptionLog($"Error in continuous execution: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    }
                }
                catch (Exception ex)
                {
                    clsGlobal.m_LogFile.AddExceptionLog($"Error in continuous mode: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                }
            }
        }

        /// <summary>
        /// Returns the connection string from clsXmlSearch, or an empty string when the lookup
        /// throws; an empty or null result is only logged as a warning and is still returned.
        /// </summary>
        private static string GetLastConnectionstring_Xml()
        {
            try
            {
                clsXmlSearch objclsXmlSearch = new clsXmlSearch();
                string connectionString = objclsXmlSearch.GetLastConnectionString();

                if (string.IsNullOrEmpty(connectionString))
                {
                    clsGlobal.m_LogFile.AddReportLog($"Warning: Connection string is empty or null", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                }

                return connectionString;
            }
            catch (Exception ex)
            {
                clsGlobal.m_LogFile.AddExceptionLog($"Error retrieving connection string: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                return "";
            }
        }

        private static bool ValidateServerConnection()
        {
            try
            {
                // User name and password come from general settings under fixed keys, the password
                // through the decrypting getter.
                MSITelsaCoDBMng.clsGeneralSetting clsGSetting = new MSITelsaCoDBMng.clsGeneralSetting(g_strConnectionString);
                string userName = clsGSetting.GetStrValue_WithoutEncription("69be0beb-c101-4c00-99f3-cb5067f0bacd", 1);
                string passWordServer = clsGSetting.GetStrValue_WithEncription("342c0211-6e0d-49d4-a366-46946009584d", 1);
                // Authentication is skipped, returning true, when the configured server is this
                // machine or its name contains "local", compared case-insensitively; for example
                // "LOCALHOST" or "fs.local" skip it. Any exception, including a failed settings
                // read, returns false and stops Main.
                if (Config.ServerName.ToLower()!= Environment.MachineName.ToLower() && !Config.ServerName.ToLower().Contains("local"))
                {
                    return MSIAuthentication.clsAuthentication.IsAuthenticated(Config.ServerName, userName, passWordServer, true, false);
                }
                return true;
            }
            catch (Exception ex)
            {
                clsGlobal.m_LogFile.AddExceptionLog(ex.Message, (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                return false;
            }
        }

        /// <summary>
        /// Deletes each folder under inputPath that holds no files and no subfolders. A folder
        /// whose only content is an empty subfolder is still not empty if it is checked before that
        /// subfolder goes, and is then removed on a later pass. An error on one folder is logged
        /// and the rest continue.
        /// </summary>
        private static void CleanEmptyFolders(string inputPath)
        {
            try
            {
                if (!Directory.Exists(inputPath))
                {
                    clsGlobal.m_LogFile.AddReportLog($"Input path does not exist: {inputPath}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    return;
                }

                // The list covers nested folders at any depth but not inputPath itself, so the
                // input root is never removed.
                string[] directories = Directory.GetDirectories(inputPath, "*", SearchOption.AllDirectories);
                int deletedCount = 0;

                foreach (string directory in directories)
                {
                    try
                    {
                        string[] filesInOtherFolder = Directory.GetFiles(directory);
                        string[] foldersInProcess = Directory.GetDirectories(directory);

                        if (filesInOtherFolder.Length == 0 && foldersInProcess.Length == 0)
                        {
                            // Without the recursive flag this only removes an empty folder, so a
                            // file arriving between the check and the call makes it throw and the
                            // folder is kept.
                            Directory.Delete(directory);
                            deletedCount++;
                            clsGlobal.m_LogFile.AddReportLog($"Removed empty folder: {directory}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                        }
                    }
                    catch (Exception ex)
                    {
                        clsGlobal.m_LogFile.AddReportLog($"Error checking/deleting directory {directory}: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    }
                }

                if (deletedCount > 0)
                {
                    clsGlobal.m_LogFile.AddReportLog($"Cleaned {deletedCount} empty folders from input path", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                }
            }
            catch (Exception ex)
            {
                clsGlobal.m_LogFile.AddReportLog($"Error in CleanEmptyFolders: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
            }
        }

        /// <summary>
        /// Each file is handled inside its own try, so one bad file is logged and the rest still
        /// run. A file whose move fails stays in the input and is picked up again on the next pass.
        /// </summary>
        static void ProcessFiles()
        {
            try
            {
                string uploadsPath = Config.InputPath;
                string improvedPath = Config.OutputPath;
                string errorPath = Config.ErrorPath;

                if (!Directory.Exists(uploadsPath))
                {
                    clsGlobal.m_LogFile.AddReportLog($"Input path does not exist: {uploadsPath}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    return;
                }

                // Clean up empty folders first
                CleanEmptyFolders(uploadsPath);

                // Delete files that don't have the required extensions (.ai or .json)
                string[] allFiles = Directory.GetFiles(uploadsPath, "*", SearchOption.AllDirectories);
                foreach (string file in allFiles)
                {
                    try
                    {
                        string extension = Path.GetExtension(file);
                        // The comparison is exact and case-sensitive, so "a.JSON" or "a.Ai" is
                        // deleted, as are files with no extension.
                        if (string.IsNullOrEmpty(extension) || (extension != ".ai" && extension != ".json"))
                        {
                            clsGlobal.m_LogFile.AddReportLog($"Deleting file with invalid extension: {file}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                            File.Delete(file);
                        }
                    }
                    catch (Exception ex)
                    {
                        clsGlobal.m_LogFile.AddExceptionLog($"Error deleting file {file}: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    }
                }

                // .ai files found here are outputs put back for another run. Each one is rewritten
                // as a .json of the same name holding only its "text" and "gpu_time" fields, so
                // fields added by an earlier LLM run are dropped. An existing .json of that name
                // is overwritten, and the .ai file is deleted only after the write succeeds.
                string[] processingFiles = Directory.GetFiles(uploadsPath, "*.ai", SearchOption.AllDirectories);
                if (processingFiles.Count() != 0)
                {
                    clsGlobal.m_LogFile.AddReportLog($"{processingFiles.Count()} *.ai file(S) -reproccessing- in {uploadsPath}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    foreach (string file in processingFiles)
                    {
                        try
                        {
                            clsGlobal.m_LogFile.AddReportLog($"*.ai file(S) -reproccessing-:  {file}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                            string currentJson = File.ReadAllText(file);
                            Dictionary<string, object> resultData1 = JsonConvert.DeserializeObject<Dictionary<string, object>>(currentJson);

                            Dictionary<string, object> resultData = new Dictionary<string, object>();
                            if (resultData1.ContainsKey("text"))
                                resultData["text"] = resultData1["text"];
                            if (resultData1.ContainsKey("gpu_time"))
                                resultData["gpu_time"] = resultData1["gpu_time"];

                            string jsonPath = Path.ChangeExtension(file, ".json");
                            File.WriteAllText(jsonPath, JsonConvert.SerializeObject(resultData));
                            File.Delete(file);
                        }
                        catch (Exception ex)
                        {
                            clsGlobal.m_LogFile.AddExceptionLog($"*.ai file(S) -reproccessing-: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                        }
                    }
                }

                string[] jsonFiles = Directory.GetFiles(uploadsPath, "*.json", SearchOption.AllDirectories);
                // With no .json files the pass sleeps 30000 ms (30 s) before returning, so an idle
                // loop polls about twice a minute.
                if (jsonFiles.Count() == 0)
                {
                    clsGlobal.m_LogFile.AddReportLog($"{jsonFiles.Count()} *.json file(S) in {uploadsPath}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    Thread.Sleep(30000);
                    return;
                }

                foreach (string jsonFile in jsonFiles)
                {
                    try
                    {
                        // A new service is made for each file, and all of them share the one
                        // global log.
                        TextImprovementService textImprovement = new TextImprovementService(clsGlobal.m_LogFile);

                        clsGlobal.m_LogFile.AddReportLog($"Start LLM of: {jsonFile}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                        // True once the LLM step and the file writes complete, even when the LLM
                        // call failed and its fallback text was not merged. False means the file
                        // was unreadable, lacked a non-blank "text" field, or could not be
                        // written.
                        if (textImprovement.ImproveTextInJsonFile(jsonFile))
                        {
                            // Keeps the subfolder layout: with uploadsPath "D:\in\" and jsonFile
                            // "D:\in\sub\a.json" the relative path is "sub\a.json", so the output
                            // becomes "sub\a.ai" under OutputPath. TrimStart lets an input path
                            // without its trailing backslash work too, and it keeps Path.Combine
                            // from treating "\sub\a.json" as rooted.
                            string relativePath = jsonFile.Substring(uploadsPath.Length).TrimStart('\\');
                            string improvedDir = Path.Combine(improvedPath, relativePath);

                            Directory.CreateDirectory(Path.GetDirectoryName(improvedDir));
                            // The successful output is renamed from .json to .ai, which marks it
                            // as processed.
                            improvedDir = Path.ChangeExtension(improvedDir, ".ai");

                            // An older output of the same name is deleted first because File.Move
                            // throws when the destination exists.
                            if (File.Exists(improvedDir))
                            {
                                File.Delete(improvedDir);
                            }
                            File.Move(jsonFile, improvedDir);

                            clsGlobal.m_LogFile.AddReportLog($"End LLM of: {improvedDir}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                        }
                        else
                        {
                            // Move the file that could not be improved to the error path
                            string relativePath = jsonFile.Substring(uploadsPath.Length).TrimStart('\\');
                            string errorDest = Path.Combine(errorPath, relativePath);
                            Directory.CreateDirectory(Path.GetDirectoryName(errorDest));
                            // Error copies keep their .json name. File.Move throws if that name
                            // already sits in the error folder, and the file then stays in the
                            // input and is retried on the next pass.
                            File.Move(jsonFile, errorDest);
                        }
                    }
                    catch (Exception ex)
                    {
                        clsGlobal.m_LogFile.AddExceptionLog($"Error processing file {jsonFile}: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
                    }
                }
            }
            catch (Exception ex)
            {
                clsGlobal.m_LogFile.AddExceptionLog($"Error in ProcessFiles: {ex.Message}", (int)enuLogBasicNumber.Log_Root_Start_1, (int)enuLogPrimaryLeve.Log_3);
            }
        }
    }
}
