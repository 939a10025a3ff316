using System.Configuration;

namespace ClientApp
{
    /// <summary>
    /// Readies the SSH client before the transfer threads start: the password of the AI server's user is the
    /// setting SSH_Password, read again from the program's settings at each run.
    /// </summary>
    internal class InitClient
    {
        public static string CurrentPassword;

        public void Run()
        {
            ConfigurationManager.RefreshSection("appSettings");
            CurrentPassword = ConfigurationManager.AppSettings["SSH_Password"];
        }
    }
}
