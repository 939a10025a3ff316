// Starts the SQL Server stand-in (bin/SqlServer.exe) on a free port with an empty data folder and makes the NorvivexCo
// catalog from 037's schema script; answers the message boxes the windows open.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace TorriNia.Tests
{
    public class clsSqlFixture : IDisposable
    {
        Process m_Process;
        string m_strData;
        public readonly string Connect;

        public clsSqlFixture()
        {
            string strRoot = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(strRoot, "Directory.Build.props")))
                strRoot = Path.GetDirectoryName(strRoot.TrimEnd('/'));
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start(); int iPort = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
            m_strData = Path.Combine(Path.GetTempPath(), "TorriNia.Tests." + Guid.NewGuid().ToString("N"));
            string strScript = Path.Combine(strRoot, "bin", "utility", "JalroTro", "Scripts", "TelsaCo", "TelsaCo.sql");
            m_Process = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(strRoot, "bin", "SqlServer.exe") + "\" -port " + iPort + " -data \"" + m_strData +
                "\" -script \"" + strScript + "\" -catalog NorvivexCo") { UseShellExecute = false, RedirectStandardOutput = true });
            Connect = "Data Source=127.0.0.1," + iPort + ";Initial Catalog=NorvivexCo;User Id=sa;Password=sa;";
            // The stand-in says when it has run the script.
            for (string strLine = ""; strLine != null && !strLine.StartsWith("Ran "); )
                strLine = m_Process.StandardOutput.ReadLine();
        }

        public int Execute(string strSql)
        {
            using (SqlConnection cn = new SqlConnection(Connect))
            {
                cn.Open();
                return new SqlCommand(strSql, cn).ExecuteNonQuery();
            }
        }

        public object Scalar(string strSql)
        {
            using (SqlConnection cn = new SqlConnection(Connect))
            {
                cn.Open();
                return new SqlCommand(strSql, cn).ExecuteScalar();
            }
        }

        public void Dispose()
        {
            SqlConnection.ClearAllPools();
            try { m_Process.Kill(); m_Process.WaitForExit(5000); } catch (Exception) { }
            try { Directory.Delete(m_strData, true); } catch (Exception) { }
        }
    }

    /// <summary>Answers the message boxes the code opens with the given answers in turn (OK once they run out), and keeps their texts.</summary>
    public class clsAnswerer : IDisposable
    {
        public readonly List<string> m_listTexts = new List<string>();
        readonly Queue<DialogResult> m_Answers;
        readonly System.Windows.Forms.Timer m_Timer = new System.Windows.Forms.Timer { Interval = 100 };

        public clsAnswerer(params DialogResult[] arrAnswers)
        {
            m_Answers = new Queue<DialogResult>(arrAnswers);
            m_Timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    if (f.Modal && f.GetType().DeclaringType == typeof(MessageBox))
                    {
                        m_listTexts.Add(string.Join(" ", f.GetType().GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                            .Where(fi => fi.FieldType == typeof(string)).Select(fi => fi.GetValue(f))) + " " + f.Text);
                        f.DialogResult = m_Answers.Count > 0 ? m_Answers.Dequeue() : DialogResult.OK;
                    }
            };
            m_Timer.Start();
        }

        public void Dispose() { m_Timer.Dispose(); }
    }

    static class clsReflect
    {
        public static T Field<T>(object o, string strName)
        {
            return (T)o.GetType().GetField(strName, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance).GetValue(o);
        }

        public static void Call(object o, string strName, params object[] args)
        {
            o.GetType().GetMethod(strName, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance).Invoke(o, args);
        }
    }
}
