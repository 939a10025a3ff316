using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using AllaRo;
using Newtonsoft.Json.Linq;
using Xunit;

// 034 AllaRo: one pass of the transcript pipeline on the file server's Whisper folder, with the LLM stand-in.
public class AllaRoTests : IDisposable
{
    readonly string m_strRoot = Path.Combine(Path.GetTempPath(), "AllaRo.Tests." + Guid.NewGuid().ToString("N"));
    readonly LlmServer.clsLlmServer m_Llm;
    readonly int m_iPort;

    public AllaRoTests()
    {
        // Before Config reads it (the test names Config first): the file server's share is a folder under the share root.
        MSIAuthentication.clsAuthentication.ShareRoot = Path.Combine(m_strRoot, "shares");
        TcpListener l = new TcpListener(IPAddress.Loopback, 0);
        l.Start(); m_iPort = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
        m_Llm = new LlmServer.clsLlmServer(m_iPort);
        clsGlobal.m_LogFile = new BriraTix.clsLog("AllaRo");
    }

    public void Dispose()
    {
        m_Llm.Stop();
        clsGlobal.m_LogFile.Close();
        Process.Start("rm", "-rf " + m_strRoot).WaitForExit();
    }

    [Fact]
    public void ProcessFiles_ImprovesEachTranscript_IntoAiLlm_AndFailuresIntoError()
    {
        Config.llamaCPPip = "127.0.0.1";
        Config.llamaCppPort = m_iPort;
        string strShare = Path.Combine(m_strRoot, "shares", "fileserver.example", "z$");
        Assert.Equal(Path.Combine(strShare, "AI_Whisper") + "/", Config.InputPath);
        string strIn = Path.Combine(strShare, "AI_Whisper", "0");
        Directory.CreateDirectory(Path.Combine(strIn, "1404.ai"));
        Directory.CreateDirectory(Path.Combine(strIn, "empty"));
        File.WriteAllText(Path.Combine(strIn, "a.json"), "{\"text\":\"سلام سلام، از پیگیری شما ممنون هستم.\",\"gpu_time\":\"whisper=3s\"}");
        // A result sent back to be improved again: only its text and gpu_time stay; the folder keeps its name.
        File.WriteAllText(Path.Combine(strIn, "1404.ai", "b.ai"), "{\"text\":\"دستگاه خراب است\",\"gpu_time\":\"whisper=2s\",\"Summary\":\"old\"}");
        File.WriteAllText(Path.Combine(strIn, "bad.json"), "{\"gpu_time\":\"whisper=1s\"}");
        File.WriteAllText(Path.Combine(strIn, "c.wav"), "wave");

        typeof(Config).Assembly.GetType("AllaRo.Program").GetMethod("ProcessFiles", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null);

        JObject a = JObject.Parse(File.ReadAllText(Path.Combine(strShare, "AI_LLM", "0", "a.ai")));
        Assert.Equal("سلام سلام، از پیگیری شما ممنون هستم.", (string)a["text"]);
        Assert.StartsWith("whisper=3s, LLM_time=", (string)a["gpu_time"]);
        Assert.Contains("ممنون", (string)a["Improved"]);
        Assert.NotNull(a["Summary"]);
        Assert.NotNull(a["Sentiment"]);
        JObject b = JObject.Parse(File.ReadAllText(Path.Combine(strShare, "AI_LLM", "0", "1404.ai", "b.ai")));
        Assert.NotEqual("old", (string)b["Summary"]);
        Assert.True(File.Exists(Path.Combine(strShare, "Error", "AI_LLM", "0", "bad.json")));
        // Folders found empty are removed first; one emptied by this pass goes on the next.
        Assert.Empty(Directory.GetFiles(strIn, "*", SearchOption.AllDirectories));
        Assert.False(Directory.Exists(Path.Combine(strIn, "empty")));
    }
}
