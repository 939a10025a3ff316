using System;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;

// Forms and the sockets of one test must not meet another test's: the tests run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

static class TestUtil
{
    public static int FreePort()
    {
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return port;
    }

    /// <summary>A server listens from its own thread: clients may connect once the port is open.</summary>
    public static T Listening<T>(T server, int port)
    {
        WaitFor(() => System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpListeners().Any(e => e.Port == port));
        return server;
    }

    /// <summary>Waits for a condition, pumping window messages meanwhile.</summary>
    public static bool WaitFor(Func<bool> condition, int timeoutMs = 10000)
    {
        var sw = Stopwatch.StartNew();
        while (sw.ElapsedMilliseconds < timeoutMs)
        {
            Application.DoEvents();
            if (condition()) return true;
            Thread.Sleep(50);
        }
        return condition();
    }

    public static TextBox FindTextBox(Control root, Func<TextBox, bool> which)
    {
        foreach (Control c in root.Controls)
        {
            if (c is TextBox t && which(t)) return t;
            var inner = FindTextBox(c, which);
            if (inner != null) return inner;
        }
        return null;
    }
}
