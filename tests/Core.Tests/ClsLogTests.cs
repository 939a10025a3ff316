/*
 * These tests check clsLog's daily log file and its TCP console. Lines go to a file under Log, the
 * project name and the day beside the assembly, skipping levels above the current one and masking
 * passwords. Over TCP a client can raise the level, sees log lines masked the same way, and has
 * other commands handed to m_eventTcpReceived.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Linq;
using BriraTix;
using BRIREVEL;
using Xunit;

public class ClsLogTests
{
    /// <summary>
    /// The expected folder is Log, then the project name, then today's date as yyyy.MM.dd, under
    /// the folder holding the clsLog assembly.
    /// </summary>
    private static string DayFolder(string project) =>
        Path.Combine(Path.GetDirectoryName(typeof(clsLog).Assembly.Location), "Log", project, DateTime.Now.ToString("yyyy.MM.dd"));

    [Fact]
    public void LogLinesLandInTheDailyFileFilteredAndMasked()
    {
        // A GUID in "N" form adds 32 hex digits, so each run gets its own folder and never reads
        // lines from an earlier run.
        string project = "Tests_" + Guid.NewGuid().ToString("N");
        var log = new clsLog(project);
        log.AddReportLog("kept line");
        log.AddReportLog("detailed line", 2);
        log.AddErrorLog("login with password = abc1;done");
        log.AddReportLog("by filter", clsLog.FilterLevel.Log, clsLog.LoggingLevel.BothFileAndDB);
        string text = "";
        // The file is polled until it holds the last line logged. It is opened with
        // FileShare.ReadWrite because the log may still have it open for writing.
        Assert.True(TestUtil.WaitFor(() =>
        {
            var file = Directory.Exists(DayFolder(project)) ? Directory.GetFiles(DayFolder(project), "*.log").FirstOrDefault() : null;
            if (file == null) return false;
            using (var r = new StreamReader(new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))) text = r.ReadToEnd();
            return text.Contains("by filter");
        }));
        log.Close();
        // Each line is expected as level, message with a period added, then the calling class and
        // method in brackets.
        Assert.Contains("Info > kept line. > [ClsLogTests].[LogLinesLandInTheDailyFileFilteredAndMasked]", text);
        // The level-2 line is left out at the default level; compare the TCP test, where raising
        // the level lets it through.
        Assert.DoesNotContain("detailed line", text);
        // The value after "password = " up to the semicolon is replaced by four stars.
        Assert.Contains("password = ****;done", text);
        Assert.DoesNotContain("abc1", text);
    }

    [Fact]
    public void TcpConsoleSetsTheLevelAndPassesOtherCommandsOn()
    {
        int port = TestUtil.FreePort();
        var log = TestUtil.Listening(new clsLog("Tests_Tcp", true, port), port);
        var commands = new ConcurrentQueue<string>();
        log.m_eventTcpReceived += (c, msg) => commands.Enqueue(msg);
        var atClient = new ConcurrentQueue<string>();
        var client = new clsTcpClient("127.0.0.1", port, "<tcp-password>");
        client.m_eventReceived += msg => atClient.Enqueue(msg);
        try
        {
            // The help banner is the sign that the client is connected and the console is
            // answering.
            Assert.True(TestUtil.WaitFor(() => atClient.Any(m => m.Contains("? -> Help"))));
            // "LogLevel:2!" is handled by the log itself and confirmed with "LogLevel set to 2";
            // the level-2 report that follows must then reach the client.
            client.SendMsg("LogLevel:2!");
            Assert.True(TestUtil.WaitFor(() => atClient.Contains("LogLevel set to 2")));
            log.AddReportLog("now detailed", 2);
            Assert.True(TestUtil.WaitFor(() => atClient.Any(m => m.Contains("now detailed"))));
            // The live console gets a line with a password masked, as the file does.
            log.AddErrorLog("login with password = abc1;done");
            Assert.True(TestUtil.WaitFor(() => atClient.Any(m => m.Contains("login with password = ****;done"))));
            Assert.DoesNotContain(atClient, m => m.Contains("abc1"));
            client.SendMsg("status?");
            // A command the console does not handle is passed on to m_eventTcpReceived.
            Assert.True(TestUtil.WaitFor(() => commands.Contains("status?")));
        }
        finally { client.Dispose(); log.Close(); }
    }
}
