/*
 * Drives the TelsaAiServer program entirely through reflection on its static fields and non-public
 * methods. The constructor writes two GeneralSetting rows and points the share root at a temporary
 * folder. It then runs Init_Folder_A_and_D, which derives the local folders and the customer id.
 * It starts an SSH server whose user is that id, points Config at it, and runs InitClient. Each
 * test then runs one upload or download pass and checks both sides' folders. Because the program's
 * state is static, every constructor rewrites it, and Dispose closes the logger, stops sshd and
 * deletes the temporary tree.
 */
using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using MSITelsaCoDBMng.Tests;
using Xunit;

// 028 TelsaAiServer behind its AI licence check: the folders and customer id from the settings and the licence
// modules, then one upload and one download pass against an OpenSSH server on loopback whose user is that id.
public class TelsaAiServerTests : IClassFixture<clsSqlServerFixture>, IDisposable
{
    static readonly Type m_Program = Type.GetType("ClientApp.Program, TelsaAiServer");
    static readonly Type m_Config = Type.GetType("ClientApp.Config, TelsaAiServer");
    readonly string m_strRoot = Path.Combine(Path.GetTempPath(), "TelsaAiServer.Tests." + Guid.NewGuid().ToString("N"));
    readonly string m_strRemote;
    readonly clsSshServer m_Ssh;

    public TelsaAiServerTests(clsSqlServerFixture sql)
    {
        string strCs = sql.ConnectionString("TelsaCo");
        // The old rows are deleted first because the database fixture is shared across tests, so
        // each constructor's inserts would otherwise pile up.
        sql.Execute(strCs, "DELETE FROM [dbo].[GeneralSetting] WHERE [SettingId] IN ('5c8c059c-b815-4c0b-9fc2-8f2d67289dbb', '2b2a0262-6173-498d-aa83-bdc6980d12bd')");
        sql.Execute(strCs, "INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Sequence], [StrValue]) VALUES ('5c8c059c-b815-4c0b-9fc2-8f2d67289dbb', 1, 'archive1')");
        // The drive path combines with the server name 'archive1' from the other setting. The Init
        // test shows D:\Arch\ ending up as shares/archive1/D$/Arch under the share root.
        sql.Execute(strCs, "INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Sequence], [StrValue]) VALUES ('2b2a0262-6173-498d-aa83-bdc6980d12bd', 1, @Path)", "@Path", @"D:\Arch\");
        MSIAuthentication.clsAuthentication.ShareRoot = Path.Combine(m_strRoot, "shares");
        Directory.CreateDirectory(Path.Combine(m_strRoot, "shares", "archive1"));
        m_strRemote = Path.Combine(m_strRoot, "remote");
        Directory.CreateDirectory(m_strRemote);

        // Set before Init_Folder_A_and_D, since the settings it reads come through this connection
        // string.
        Set(m_Program, "g_strConnectionString", strCs);
        Call("Init_Folder_A_and_D");
        // The SSH user can only be named after Init has set strCustomerId.
        m_Ssh = new clsSshServer((string)Get(m_Program, "strCustomerId"), ConfigurationManager.AppSettings["SSH_Password"]);
        Set(m_Config, "ServerHost", "127.0.0.1");
        Set(m_Config, "SSH_Port", m_Ssh.m_iPort);
        Set(m_Config, "Folder_B", m_strRemote + "/AI_Wave");
        // Unlike Folder_B, Folder_C is given with its leading '/' removed.
        Set(m_Config, "Folder_C", m_strRemote.TrimStart('/') + "/AI_LLM");
        // The `true` lets Activator use a non-public constructor.
        object init = Activator.CreateInstance(Type.GetType("ClientApp.InitClient, TelsaAiServer"), true);
        init.GetType().GetMethod("Run").Invoke(init, null);
    }

    public void Dispose()
    {
        // The program's log also serves itself on a TCP port; later tests log into the closed one.
        ((BriraTix.clsLog)Get(m_Program, "m_logger")).Close();
        m_Ssh.Dispose();
        Process.Start("rm", "-rf " + m_strRoot).WaitForExit();
    }

    /// <summary>
    /// Matches a static field whether it is public or not. Get and Set throw if the name is absent.
    /// </summary>
    static object Get(Type t, string strField) { return t.GetField(strField, BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).GetValue(null); }
    static void Set(Type t, string strField, object value) { t.GetField(strField, BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).SetValue(null, value); }
    /// <summary>
    /// Only non-public static methods of Program are found.
    /// </summary>
    static void Call(string strMethod) { m_Program.GetMethod(strMethod, BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null); }

    /// <summary>The SSH user writes where the test (root) made the folders.</summary>
    void OpenRemote() { Process.Start("chmod", "-R 777 " + m_strRemote).WaitForExit(); }

    [Fact]
    public void Init_FindsTheFoldersOnTheArchiveShare_AndTheCustomerIdOfTheAiModule()
    {
        // Without a licence the AI module's number is 0: the SSH user "0".
        Assert.Equal("0", Get(m_Program, "strCustomerId"));
        Assert.Equal(Path.Combine(m_strRoot, "shares", "archive1", "D$", "Arch", "AI_0"), Get(m_Program, "strFolder_A"));
        Assert.Equal(Path.Combine(m_strRoot, "shares", "archive1", "D$", "Arch", "AI_LLM"), Get(m_Program, "strFolder_D"));
    }

    [Fact]
    public void Upload_SendsFolderA_ToFolderB_OverScp_DeletesTheFiles_AndPrunesTheFolders()
    {
        string strA = (string)Get(m_Program, "strFolder_A");
        Directory.CreateDirectory(Path.Combine(strA, "1404", "07"));
        File.WriteAllText(Path.Combine(strA, "1404", "07", "a.wav"), "wave");
        // A transcript sent back from AI_LLM goes to the Whisper folder to be improved again.
        Directory.CreateDirectory(Path.Combine(strA, "AI_LLM", "1404"));
        File.WriteAllText(Path.Combine(strA, "AI_LLM", "1404", "b.ai"), "{}");
        OpenRemote();

        Call("Upload_from_Folder_A_to_Folder_B");

        // The relative path 1404/07 is kept under the customer folder 0 of Folder_B.
        Assert.Equal("wave", File.ReadAllText(Path.Combine(m_strRemote, "AI_Wave", "0", "1404", "07", "a.wav")));
        // A file under AI_LLM lands in AI_Whisper/0 with the AI_LLM level dropped and 1404 kept.
        Assert.Equal("{}", File.ReadAllText(Path.Combine(m_strRemote, "AI_Whisper", "0", "1404", "b.ai")));
        Assert.True(Directory.Exists(strA));
        // Folder A itself stays, but it is emptied of both files and subfolders.
        Assert.Empty(Directory.GetFileSystemEntries(strA));
    }

    [Fact]
    public void Download_MovesFolderC_ToFolderD_AndPrunesTheRemoteFolders()
    {
        string strC = Path.Combine(m_strRemote, "AI_LLM", "0");
        Directory.CreateDirectory(Path.Combine(strC, "1404", "07"));
        File.WriteAllText(Path.Combine(strC, "1404", "07", "c.ai"), "improved");
        OpenRemote();

        Call("Download_from_Folder_C_to_Folder_D");

        Assert.Equal("improved", File.ReadAllText(Path.Combine((string)Get(m_Program, "strFolder_D"), "1404", "07", "c.ai")));
        // The customer folder 0 on the remote side is removed, while its parent AI_LLM remains.
        Assert.False(Directory.Exists(strC));
        Assert.True(Directory.Exists(Path.Combine(m_strRemote, "AI_LLM")));
    }
}
