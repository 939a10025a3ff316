// MSIAuthentication: the log-on to the archive file server's shares (missing from the first commit), written
// from its callers. On Windows a share is \\server\X$\path; here every server's shares are folders under one
// root folder, the appSetting "ShareRoot" of the host program (default /srv/shares): <root>/server/X$/path.
// Mounting a real share there (mount.cifs) is the machine's business; the log-on checks that the server's
// folder is there.
using System;
using System.Configuration;
using System.IO;

namespace MSIAuthentication
{
    public static class clsAuthentication
    {
        public static string ShareRoot = ConfigurationManager.AppSettings["ShareRoot"] ?? "/srv/shares";

        /// <summary>The folder that stands for a share path (\\server\X$\path); any other path with its backslashes turned into '/'.</summary>
        public static string GetLocalPath(string strPath)
        {
            if (string.IsNullOrEmpty(strPath)) return strPath;
            string strLocal = strPath.Replace('\\', '/');
            if (strLocal.StartsWith("//"))
                strLocal = Path.Combine(ShareRoot, strLocal.TrimStart('/'));
            return strLocal;
        }

        public static bool IsAuthenticated(string serverIP, string userName, string password, bool makeLog = false, bool writeLog_File = false)
        {
            bool bAuthenticated = !string.IsNullOrEmpty(serverIP) && Directory.Exists(Path.Combine(ShareRoot, serverIP));
            string strLog = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + userName + "@" + serverIP + ": " + (bAuthenticated ? "authenticated" : "no share folder under " + ShareRoot);
            if (makeLog) Console.WriteLine(strLog);
            if (writeLog_File)
            {
                try
                {
                    string strFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log");
                    Directory.CreateDirectory(strFolder);
                    File.AppendAllText(Path.Combine(strFolder, "MSIAuthentication.txt"), strLog + Environment.NewLine);
                }
                catch (IOException) { }
            }
            return bAuthenticated;
        }
    }
}
