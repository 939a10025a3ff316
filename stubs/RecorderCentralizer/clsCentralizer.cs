// Stand-in for the recorders' centralizer service (NorvivexCentralizer) that 012 ZalreRio logs into; the service
// and the recorder servers behind it are not in this suite and can't be had. It speaks 012's line protocol: text in
// code page 1256, requests ending in CR, frames ending in '.'. It asks for a user name and a password (any are
// taken), sends the welcome line, answers "CMD?" / "server:CMD(args)?" / "...!" requests from its recorders' state,
// and sends every logged-in client "server>=**EVENT|0|card|channel|data" lines when a channel's state changes.
// Start: mono bin/RecorderCentralizer.exe [-port N] [-connection "..."] [-calls SECONDS]; the settings Port,
// ConnectionString and CallInterval in RecorderCentralizer.exe.config are the defaults. With -calls, a call is
// placed or ended on one of its channels every SECONDS, as a recorder's lines would.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace RecorderCentralizer
{
    public class clsCentralizer
    {
        private static readonly Encoding m_Encoding = Encoding.GetEncoding(1256);
        private readonly List<clsRecorder> m_lstRecorders;
        private readonly List<NetworkStream> m_lstClients = new List<NetworkStream>();
        private readonly TcpListener m_Listener;
        private readonly Random m_Random = new Random();

        public clsCentralizer(List<clsRecorder> lstRecorders, int iPort)
        {
            m_lstRecorders = lstRecorders;
            m_Listener = new TcpListener(IPAddress.Loopback, iPort);
            m_Listener.Start();
            new Thread(Accept) { IsBackground = true }.Start();
        }

        static int Main(string[] args)
        {
            string strPort = ConfigurationManager.AppSettings["Port"] ?? "2022";
            string strConnection = ConfigurationManager.AppSettings["ConnectionString"];
            string strCalls = ConfigurationManager.AppSettings["CallInterval"] ?? "0";
            for (int i = 0; i + 1 < args.Length; i++)
            {
                if (args[i] == "-port") strPort = args[++i];
                else if (args[i] == "-connection") strConnection = args[++i];
                else if (args[i] == "-calls") strCalls = args[++i];
            }
            clsCentralizer centralizer = new clsCentralizer(clsRecorder.Load(strConnection), int.Parse(strPort));
            Console.WriteLine("Recorder centralizer stand-in on 127.0.0.1," + strPort + ": " +
                string.Join(", ", centralizer.m_lstRecorders.Select(r => r.m_strName + " (" + r.m_lstCards.Count + " cards)")));
            int iCalls = int.Parse(strCalls);
            while (true)
            {
                Thread.Sleep(iCalls > 0 ? iCalls * 1000 : Timeout.Infinite);
                centralizer.NextCall();
            }
        }

        private void Accept()
        {
            while (true)
            {
                TcpClient client = m_Listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        /// <summary>One client: the login prompts, then its requests until it closes.</summary>
        private void Serve(TcpClient client)
        {
            NetworkStream stream = client.GetStream();
            int iLogin = 0;
            string strPending = "";
            byte[] arData = new byte[1024];
            try
            {
                Send(stream, "*Please Enter your UserName");
                int n;
                while ((n = stream.Read(arData, 0, arData.Length)) > 0)
                {
                    strPending += m_Encoding.GetString(arData, 0, n);
                    int iEnd;
                    while ((iEnd = strPending.IndexOf('\r')) >= 0)
                    {
                        string strLine = strPending.Substring(0, iEnd).Trim();
                        strPending = strPending.Substring(iEnd + 1);
                        if (strLine.Length == 0 || strLine == "#0#RESET!") continue;
                        if (iLogin == 0) Send(stream, "*Please Enter your Password");
                        else if (iLogin == 1)
                        {
                            Send(stream, "*----WellCome To NorvivexCentralizer Service----");
                            lock (m_lstClients) m_lstClients.Add(stream);
                        }
                        else Request(stream, strLine);
                        iLogin++;
                    }
                }
            }
            catch (Exception) { }
            lock (m_lstClients) m_lstClients.Remove(stream);
            client.Close();
        }

        /// <summary>A frame ends with '.', so a recorder's name goes out with '$' for each '.' in it.</summary>
        private static string Frame(clsRecorder rec, string strBody)
        {
            return (rec == null ? "" : rec.m_strName.Replace(".", "$") + ">=") + strBody.Replace(".", ",") + ".";
        }

        private void Send(NetworkStream stream, string strFrame)
        {
            byte[] arData = m_Encoding.GetBytes(strFrame.EndsWith(".") ? strFrame : strFrame + ".");
            lock (stream) stream.Write(arData, 0, arData.Length);
        }

        private void Event(clsRecorder rec, clsCard card, clsChannel ch, string strEvent, string strData)
        {
            lock (card) card.m_lstHdlc.Add(DateTime.Now.ToString("HH:mm:ss") + " " + strEvent + " channel " + ch.m_iNum + " " + strData);
            string strFrame = Frame(rec, "**" + strEvent + "|0|" + card.m_iNum + "|" + ch.m_iNum + "|" + strData);
            lock (m_lstClients)
                foreach (NetworkStream stream in m_lstClients.ToArray())
                    try { Send(stream, strFrame); } catch (Exception) { m_lstClients.Remove(stream); }
        }

        private void Request(NetworkStream stream, string strLine)
        {
            int iColon = strLine.IndexOf(':');
            clsRecorder rec = null;
            if (iColon > 0)
            {
                string strName = strLine.Substring(0, iColon).Replace(" ", "").ToUpper();
                rec = m_lstRecorders.Find(r => r.m_strName.Replace(" ", "").ToUpper() == strName);
                if (rec == null) return;
            }
            Match m = Regex.Match(strLine.Substring(iColon + 1), @"^\s*([A-Za-z ]+?)\s*(\((.*)\))?\s*([?!])$");
            string strCommand = m.Groups[1].Value.ToUpper();
            string[] arArgs = m.Groups[3].Value.Split(',');
            string strReply;
            lock (this) strReply = rec == null ? Answer(strCommand) : Answer(rec, strCommand, arArgs);
            Send(stream, Frame(rec, strReply));
        }

        /// <summary>The requests to the centralizer itself.</summary>
        private string Answer(string strCommand)
        {
            switch (strCommand)
            {
                case "SERVERSSTATUS":
                    return "Archive Server RECORDS SERVERS STATUS:\r\n" + string.Join("\r\n", m_lstRecorders.Select(r => r.m_strName + ",CONNECTED"));
                case "ABOUT":
                    return "NorvivexCentralizer stand-in version 1";
                default:
                    return strCommand + ":Unknown Command";
            }
        }

        /// <summary>The requests to one recorder, from its state.</summary>
        private string Answer(clsRecorder rec, string strCommand, string[] arArgs)
        {
            clsCard card = rec.Card(arArgs[0]);
            clsChannel ch = arArgs.Length > 1 ? rec.Channel(arArgs[0], arArgs[1]) : null;
            switch (strCommand)
            {
                case "CARDS":
                    return "CARDS:\r\n" + string.Join("\r\n", rec.m_lstCards.Select(c => c.m_iNum + "," + c.m_lstChannels.Count));
                case "SETTING":
                    return "SETTING:\r\n" + string.Join("\r\n", rec.m_lstSettings.Select(s => s.Key + ":" + s.Value));
                case "FLASHTIME": case "STATECLEAR": case "NUMBERCLEAR": case "CIDTIMEOUT": case "MAXRECORDTIME":
                case "OFFLINEDETECTION": case "USBWATCHER": case "RESETMSPTIME": case "REALIGHNTIME": case "STEREO":
                case "RINGPATTERNCOUNT":
                    int iSetting = rec.m_lstSettings.FindIndex(s => s.Key == strCommand);
                    string strValue = arArgs[0].Trim().ToUpper();
                    // The yes/no settings come as a list index (0/1) or as TRUE/FALSE and are kept as TRUE/FALSE.
                    if (rec.m_lstSettings[iSetting].Value == "TRUE" || rec.m_lstSettings[iSetting].Value == "FALSE")
                        strValue = strValue == "1" || strValue == "TRUE" ? "TRUE" : "FALSE";
                    rec.m_lstSettings[iSetting] = new KeyValuePair<string, string>(strCommand, strValue);
                    return strCommand + ":SUCCESS";
            }
            if (card == null) return strCommand + ":Unknown Card";
            switch (strCommand)
            {
                case "ALLCHANNELSSTATUS":
                    // The ports of Channel Zero and Channel 16 of both spans (a second span only from 30 channels),
                    // then a line a channel: number, recording, hook, save mode, line watch, hook level, PCM port.
                    return "ALLCHANNELSTATUS:[" + card.m_Zero.m_iPort + "," + card.m_Ch16.m_iPort + ",0,0]\r\n" +
                        string.Join("\r\n", card.m_lstChannels.Select(c => c.m_iNum + "," + (c.m_bRecording ? 1 : 0) + "," + c.m_iHook + "," +
                            c.m_iSaveMode + "," + (c.m_bDisWatcher ? 1 : 0) + "," + c.m_iHookLevel + "," + c.m_Pcm.m_iPort));
                case "CARDSSTRUCT":
                    return "CARDS STRUCT:\r\nJumber ID:" + card.m_iNum + "\r\nModel: THW64 stand-in\r\nCardSignallingType: Analog\r\n" +
                        "SampleCoding: Alaw\r\nCardDspType: 1\r\nUsb Index: " + (card.m_iNum - 1) + "\r\nAvailableIoModes: 3\r\n" +
                        "DataChannel Count: " + card.m_lstChannels.Count + "\r\nE1 Chip Type 0: None\r\nE1 Chip Type 1: None\r\n" +
                        "Channel Count: " + card.m_lstChannels.Count + "\r\nfeature: Recording|Caller ID|DTMF\r\nFirmware: 7\r\n" +
                        "Fpga: 3\r\nTms: 2\r\nData TCP Port: " + string.Join(" ", card.m_lstChannels.Select(c => c.m_Pcm.m_iPort)) + "\r\n" +
                        "Led State: 0\r\nWatchDog: 0\r\nChannel Special0: " + card.m_Zero.m_iPort + "\r\n" +
                        "Channel Special16 Count: 1\r\nChannel Special16 Port: " + card.m_Ch16.m_iPort + "\r\nLoopback: 0\r\n" +
                        "Sync: 1\r\nClock: Internal\r\nHDLC Port: " + card.m_Hdlc.m_iPort;
            }
            if (ch == null) return strCommand + ":Unknown Channel";
            switch (strCommand)
            {
                case "STARTSAVE":
                case "STOPSAVE":
                    ch.m_bRecording = strCommand == "STARTSAVE";
                    Event(rec, card, ch, strCommand, ch.m_strNumber);
                    return strCommand + ":SUCCESS";
                case "SAVEMODE":
                    ch.m_iSaveMode = int.Parse(arArgs[2]);
                    Event(rec, card, ch, "SAVEMODECHANGED", arArgs[2].Trim());
                    return strCommand + ":SUCCESS";
                case "DISWATCHER":
                    ch.m_bDisWatcher = arArgs[2].Trim() == "1";
                    return strCommand + ":SUCCESS";
                case "VOXSENSITIVITY":
                    return "VOXSENSITIVITY:" + ch.m_iVoxAvg + "," + ch.m_iVoxSensitivity + "," + ch.m_iSilenceTimeOut;
                case "VOXSENSIVITY":
                    ch.m_iVoxAvg = int.Parse(arArgs[2]);
                    ch.m_iVoxSensitivity = int.Parse(arArgs[3]);
                    return strCommand + ":SUCCESS";
                case "SLIENCETIMEOUT":
                    ch.m_iSilenceTimeOut = int.Parse(arArgs[2]);
                    return strCommand + ":SUCCESS";
                case "ONLINEINFO":
                    return "ONLINEINFO:\r\nChannel: " + ch.m_strName + "\r\nHook: " + (ch.m_iHook == 0 ? "Off hook" : "On hook") +
                        "\r\nRecording: " + ch.m_bRecording + "\r\nNumber: " + ch.m_strNumber + "\r\nSave mode: " + ch.m_iSaveMode +
                        "\r\nHook level: " + ch.m_iHookLevel + "\r\nPort: " + ch.m_Pcm.m_iPort;
                default:
                    return strCommand + ":Unknown Command";
            }
        }

        /// <summary>
        /// Places a call on an idle channel, or ends one: off hook with the number dialled, recording unless the save
        /// mode is "none" (3); then on hook, recording stopped.
        /// </summary>
        public void NextCall()
        {
            lock (this)
            {
                var all = m_lstRecorders.SelectMany(r => r.m_lstCards.SelectMany(c => c.m_lstChannels.Select(ch => new { r, c, ch }))).ToList();
                if (all.Count == 0) return;
                var one = all[m_Random.Next(all.Count)];
                if (one.ch.m_iHook != 0)
                {
                    one.ch.m_iHook = 0;
                    one.ch.m_strNumber = "09" + m_Random.Next(100000000, 999999999);
                    Event(one.r, one.c, one.ch, "OFFHOOK", one.ch.m_strNumber);
                    if (one.ch.m_iSaveMode == 3) return;
                    one.ch.m_bRecording = true;
                    Event(one.r, one.c, one.ch, "STARTSAVE", one.ch.m_strNumber);
                }
                else
                {
                    one.ch.m_iHook = 1;
                    Event(one.r, one.c, one.ch, "ONHOOK", "");
                    if (!one.ch.m_bRecording) return;
                    one.ch.m_bRecording = false;
                    Event(one.r, one.c, one.ch, "STOPSAVE", one.ch.m_strNumber);
                }
            }
        }
    }
}
