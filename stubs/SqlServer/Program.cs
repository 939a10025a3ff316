// Stand-in for Microsoft SQL Server (stubs/SqlServer): the program. Listens on 127.0.0.1 at the port of the
// setting "Port" (default 1433) and keeps its catalogs in the folder of the setting "DataFolder" (default
// SqlServerData beside the exe). Both settings are read from SqlServer.exe.config and can be given on the
// command line: mono bin/SqlServer.exe [-port N] [-data DIR]. With [-script FILE -catalog NAME ...] it first
// creates each named catalog that is missing and runs the T-SQL script on it, split on its GO lines.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data.SqlClient;
using System.IO;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServer
{
    static class Program
    {
        static int Main(string[] args)
        {
            string strPort = ConfigurationManager.AppSettings["Port"];
            string strData = ConfigurationManager.AppSettings["DataFolder"];
            string strScript = null;
            List<string> lstCatalogs = new List<string>();
            for (int i = 0; i + 1 < args.Length; i++)
            {
                if (args[i] == "-port") strPort = args[++i];
                else if (args[i] == "-data") strData = args[++i];
                else if (args[i] == "-script") strScript = args[++i];
                else if (args[i] == "-catalog") lstCatalogs.Add(args[++i]);
            }
            int iPort = string.IsNullOrEmpty(strPort) ? 1433 : int.Parse(strPort);
            if (string.IsNullOrEmpty(strData)) strData = "SqlServerData";
            if (!Path.IsPathRooted(strData)) strData = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strData);
            clsTdsServer server = new clsTdsServer(iPort, strData);
            server.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1," + server.m_iPort + ", data in " + server.m_Catalogs.m_strFolder);
            foreach (string strCatalog in lstCatalogs)
            {
                RunScript(server.m_iPort, strCatalog, File.ReadAllText(strScript));
                Console.WriteLine("Ran " + strScript + " on " + strCatalog);
            }
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        private static void RunScript(int iPort, string strCatalog, string strScript)
        {
            using (SqlConnection conn = new SqlConnection("Data Source=127.0.0.1," + iPort + ";Initial Catalog=master;User Id=sa;Password=sa;"))
            {
                conn.Open();
                SqlCommand cmd = new SqlCommand("IF NOT EXISTS (SELECT * FROM sysdatabases WHERE name = @name) CREATE DATABASE [" + strCatalog + "]", conn);
                cmd.Parameters.AddWithValue("@name", strCatalog);
                cmd.ExecuteNonQuery();
                conn.ChangeDatabase(strCatalog);
                foreach (string strBatch in Regex.Split(strScript, @"^\s*GO\s*$", RegexOptions.Multiline))
                {
                    // A batch that switches the catalog (as 037 reads the script) is skipped: this one stays on its catalog.
                    if (strBatch.Trim().Length > 0 && !strBatch.Trim().StartsWith("USE ", StringComparison.OrdinalIgnoreCase)) new SqlCommand(strBatch, conn).ExecuteNonQuery();
                }
            }
        }
    }
}
