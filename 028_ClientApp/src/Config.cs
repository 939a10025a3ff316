using System;
using System.Configuration;

namespace ClientApp
{
    /// <summary>
    /// The AI server (SSH host and port), its upload folder (Folder_B) and download folder (Folder_C), and the
    /// log's TCP port: the program's settings (appSettings of TelsaAiServer.exe.config).
    /// </summary>
    internal static class Config
    {
        public static string ServerHost = ConfigurationManager.AppSettings["ServerHost"] ?? "aiserver.example";
        public static int SSH_Port = Convert.ToInt32(ConfigurationManager.AppSettings["SSH_Port"] ?? "22");
        public static string Folder_B = ConfigurationManager.AppSettings["Folder_B"] ?? "Z:/AI_Wave";
        public static string Folder_C = ConfigurationManager.AppSettings["Folder_C"] ?? "Z:/AI_LLM";
        public static int LOG_Port = Convert.ToInt32(ConfigurationManager.AppSettings["LOG_Port"] ?? "2028");
    }
}
