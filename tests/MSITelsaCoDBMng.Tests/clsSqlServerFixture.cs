// Starts the SQL Server stand-in (bin/SqlServer.exe) on a free port with an empty data folder, creates the
// TelsaCo catalog (and others on request) and runs 037's TelsaCo.sql on it the way 037 does (split on "GO").
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace MSITelsaCoDBMng.Tests
{
    public class clsSqlServerFixture : IDisposable
    {
        public string m_strRoot;
        public string m_strScript;
        Process m_Process;
        string m_strData;
        int m_iPort;

        public clsSqlServerFixture()
        {
            m_strRoot = AppDomain.CurrentDomain.BaseDirectory;
            // Climbs from the test output folder to the first parent that holds
            // Directory.Build.props; the trailing slash is trimmed so GetDirectoryName drops a
            // whole folder level.
            while (!File.Exists(Path.Combine(m_strRoot, "Directory.Build.props")))
                m_strRoot = Path.GetDirectoryName(m_strRoot.TrimEnd('/'));
            m_strScript = Path.Combine(m_strRoot, "bin", "utility", "JalroTro", "Scripts", "TelsaCo", "TelsaCo.sql");

            // Port 0 lets the system choose a free port; the listener is stopped at once to
            // release the port for the server.
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start(); m_iPort = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
            m_strData = Path.Combine(Path.GetTempPath(), "MSITelsaCoDBMng.Tests." + Guid.NewGuid().ToString("N"));
            m_Process = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(m_strRoot, "bin", "SqlServer.exe") + "\" -port " + m_iPort + " -data \"" + m_strData + "\"")
            { UseShellExecute = false, RedirectStandardOutput = true });
            // Polls up to 100 times at 100 ms, about 10 seconds, until the server accepts a TCP
            // connection; if it never does, the loop just ends and the catalog creation below
            // meets the closed port.
            for (int i = 0; i < 100; i++)
            {
                try { using (TcpClient c = new TcpClient("127.0.0.1", m_iPort)) break; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            Errors = CreateCatalog("TelsaCo");
        }

        /// <summary>Creates a catalog and runs the script on it; returns the errors of its batches, as <see cref="Errors"/>.</summary>
        public string CreateCatalog(string strCatalog)
        {
            Execute(ConnectionString("master"), "CREATE DATABASE [" + strCatalog + "]");
            // Only the script's batch errors are returned; a failure of CREATE DATABASE itself
            // throws from Execute.
            return RunScript(ConnectionString(strCatalog));
        }

        /// <summary>The errors of the script's batches, one line each ("" when every batch ran).</summary>
        public string Errors;

        public string ConnectionString(string strCatalog)
        {
            // Pooling=false makes every call open a new session, so no pooled connection stays
            // open on a catalog.
            return "Data Source=127.0.0.1," + m_iPort + ";Initial Catalog=" + strCatalog + ";User Id=sa;Password=sa;Pooling=false";
        }

        public string RunScript(string strConnectionString)
        {
            string strErrors = "";
            // Splits on every occurrence of the text "GO", case-sensitive; empty pieces are
            // dropped here, and pieces holding only whitespace are skipped below.
            foreach (string strBatch in File.ReadAllText(m_strScript).Split(new[] { "GO" }, StringSplitOptions.RemoveEmptyEntries))
            {
                if (strBatch.Trim().Length == 0) continue;
                try { Execute(strConnectionString, strBatch); }
                catch (SqlException ex) { strErrors += ex.Message + " <- " + strBatch.Trim().Split('\n')[0] + Environment.NewLine; }
            }
            return strErrors;
        }

        public int Execute(string strConnectionString, string strSql, params object[] arrNameValue)
        {
            using (SqlConnection con = new SqlConnection(strConnectionString))
            using (SqlCommand cmd = new SqlCommand(strSql, con))
            {
                // Arguments come as name and value pairs; a final name with no value is ignored.
                for (int i = 0; i + 1 < arrNameValue.Length; i += 2)
                    cmd.Parameters.AddWithValue((string)arrNameValue[i], arrNameValue[i + 1]);
                con.Open();
                return cmd.ExecuteNonQuery();
            }
        }

        public object Scalar(string strConnectionString, string strSql)
        {
            using (SqlConnection con = new SqlConnection(strConnectionString))
            using (SqlCommand cmd = new SqlCommand(strSql, con))
            {
                con.Open();
                return cmd.ExecuteScalar();
            }
        }

        public void Dispose()
        {
            // Errors are swallowed so Dispose never throws, even when the server has already
            // exited.
            try { m_Process.Kill(); m_Process.WaitForExit(5000); } catch { }
            // Removes the server's data folder.
            try { Directory.Delete(m_strData, true); } catch { }
        }
    }
}
