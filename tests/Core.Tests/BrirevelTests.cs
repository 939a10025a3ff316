/*
 * These tests drive the BRIREVEL TCP server, client and display window over loopback on a free
 * port. Each test builds a server with a program name and password and waits until that port
 * listens. It then connects and polls with WaitFor until the expected login state or messages show
 * up in queues filled by the event handlers. The server is disposed in a finally block, so a
 * failed assertion still frees the port for the next test.
 */
using System.Collections.Concurrent;
using System.Linq;
using BRIREVEL;
using Xunit;

public class BrirevelTests
{
    [Fact]
    public void ServerAndClientExchangeLinesAfterPasswordLogin()
    {
        int port = TestUtil.FreePort();
        // Listening returns once the port appears among the active TCP listeners, or after
        // WaitFor's 10 s run out; the client must not connect before then.
        var server = TestUtil.Listening(new clsTcpServer(port, "Prog", "secret"), port);
        // The handlers add to these queues while the WaitFor conditions read them, hence
        // concurrent queues.
        var atServer = new ConcurrentQueue<string>();
        var atClient = new ConcurrentQueue<string>();
        server.m_eventReceived += (c, msg) => atServer.Enqueue(msg);
        try
        {
            var client = new clsTcpClient("127.0.0.1", port, "secret");
            client.m_eventReceived += msg => atClient.Enqueue(msg);
            // Only authenticated clients get broadcasts, so the client must reach eAuthenticated
            // before the broadcast below, or the broadcast could miss it.
            Assert.True(TestUtil.WaitFor(() => server.GetClientList().Any(c => c.m_State == clsAcceptableClient.eClientState.eAuthenticated)));
            client.SendMsg("hello server");
            server.SendMsgToAllAuthenticationClient("hello client");
            Assert.True(TestUtil.WaitFor(() => atServer.Contains("hello server") && atClient.Contains("hello client")));
            client.Dispose();
        }
        finally { server.Dispose(); }
    }

    [Fact]
    public void WrongPasswordStaysUnauthenticatedAndGetsNoBroadcast()
    {
        int port = TestUtil.FreePort();
        var server = TestUtil.Listening(new clsTcpServer(port, "Prog", "secret"), port);
        var atServer = new ConcurrentQueue<string>();
        var atClient = new ConcurrentQueue<string>();
        server.m_eventReceived += (c, msg) => atServer.Enqueue(msg);
        try
        {
            var client = new clsTcpClient("127.0.0.1", port, "wrong");
            client.m_eventReceived += msg => atClient.Enqueue(msg);
            // The test expects the password line to reach the server's receive event. Waiting for
            // it ensures the login attempt has arrived before the broadcast is sent.
            Assert.True(TestUtil.WaitFor(() => atServer.Contains("wrong")));
            server.SendMsgToAllAuthenticationClient("for members only");
            // The assertion is about something not arriving, so there is no condition to poll; the
            // pause gives a wrongly delivered broadcast time to show up.
            System.Threading.Thread.Sleep(500);
            // Single also checks that exactly one client is connected; a failed login leaves it in
            // eGetPass.
            Assert.Equal(clsAcceptableClient.eClientState.eGetPass, server.GetClientList().Single().m_State);
            Assert.DoesNotContain("for members only", atClient);
            client.Dispose();
        }
        finally { server.Dispose(); }
    }

    [Fact]
    public void TcpDisplayShowsTheLinesOfAProgramsConsole()
    {
        int port = TestUtil.FreePort();
        var server = TestUtil.Listening(new clsTcpServer(port, "Prog", "secret"), port);
        try
        {
            using (var form = new frmTcpDisplay("127.0.0.1", port, ucTcpDisplay.eType.eLive, "Prog", "secret"))
            {
                form.Show();
                Assert.NotNull(form.Icon);
                // The display's connection is expected to reach eOk, not eAuthenticated, before
                // lines are sent.
                Assert.True(TestUtil.WaitFor(() => server.GetClientList().Any(c => c.m_State == clsAcceptableClient.eClientState.eOk)));
                server.SendMsgToAllAuthenticationClient("live line");
                // The output is the first read-only text box found by a depth-first search of the
                // form's controls.
                var log = TestUtil.FindTextBox(form, t => t.ReadOnly);
                Assert.True(TestUtil.WaitFor(() => log.Text.Contains("live line")));
                form.Close();
            }
        }
        finally { server.Dispose(); }
    }
}
