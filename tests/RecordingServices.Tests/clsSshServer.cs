// Starts Debian's OpenSSH server on a free loopback port for one user with a password. The user is made in a copy
// of /etc that only this sshd sees (a mount namespace of its own), so the machine's own users stay as they are.
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

class clsSshServer : IDisposable
{
    public readonly int m_iPort;
    public readonly StringBuilder m_Log = new StringBuilder();
    readonly string m_strFolder = Path.Combine(Path.GetTempPath(), "sshd." + Guid.NewGuid().ToString("N"));
    readonly Process m_Process;

    public clsSshServer(string strUser, string strPassword)
    {
        TcpListener l = new TcpListener(IPAddress.Loopback, 0);
        l.Start(); m_iPort = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
        Directory.CreateDirectory(m_strFolder);
        string strKey = Path.Combine(m_strFolder, "host_key"), strConfig = Path.Combine(m_strFolder, "sshd_config");
        Process.Start(new ProcessStartInfo("ssh-keygen", "-q -t ed25519 -N \"\" -f " + strKey) { UseShellExecute = false }).WaitForExit();
        File.WriteAllText(strConfig, "Port " + m_iPort + "\nListenAddress 127.0.0.1\nHostKey " + strKey + "\nPidFile " + m_strFolder + "/sshd.pid\n" +
            "UsePAM no\nPasswordAuthentication yes\nKbdInteractiveAuthentication no\nPermitRootLogin no\nStrictModes no\nSubsystem sftp internal-sftp\n");
        string strScript = "cp -a /etc " + m_strFolder + "/etc && mkdir -p /run/sshd && mount --bind " + m_strFolder + "/etc /etc" +
            " && useradd -M -d / -s /bin/sh " + strUser + " && echo '" + strUser + ":" + strPassword + "' | chpasswd" +
            " && exec /usr/sbin/sshd -D -e -f " + strConfig;
        m_Process = Process.Start(new ProcessStartInfo("unshare", "-m sh -c \"" + strScript + "\"") { UseShellExecute = false, RedirectStandardError = true });
        m_Process.ErrorDataReceived += (s, e) => { lock (m_Log) m_Log.AppendLine(e.Data); };
        m_Process.BeginErrorReadLine();
        for (int i = 0; i < 100 && !m_Process.HasExited; i++)
        {
            try { using (new TcpClient("127.0.0.1", m_iPort)) return; }
            catch (SocketException) { Thread.Sleep(100); }
        }
        throw new InvalidOperationException("sshd did not start: " + m_Log);
    }

    public void Dispose()
    {
        try { m_Process.Kill(); m_Process.WaitForExit(5000); } catch (InvalidOperationException) { }
        // rm, which leaves the targets of the copy's symbolic links alone.
        Process.Start("rm", "-rf " + m_strFolder).WaitForExit();
    }
}
