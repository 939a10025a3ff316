// Stand-in for the recorders' centralizer service (NorvivexCentralizer): its recorders, cards and channels, read
// from the OfflineRecordServers / OfflineCard / OfflineChannel rows of the database, with the small state a
// recorder reports (hook, recording, save mode, settings) and the TCP streams it serves for each card and channel:
// a channel's raw PCM (a steady tone, 16-bit, 8000 samples a second), the card's Channel Zero (A-law bytes), its
// Channel 16 (the DC levels of its channels in the frame layout PellaZo's CDC2 decodes) and its HDLC text.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace RecorderCentralizer
{
    /// <summary>A TCP port on 127.0.0.1 that sends each client what its source gives every 20 ms.</summary>
    public class clsStream
    {
        public readonly int m_iPort;
        private readonly TcpListener m_Listener = new TcpListener(IPAddress.Loopback, 0);
        private readonly Func<Func<byte[]>> m_NewSource;

        public clsStream(Func<Func<byte[]>> newSource)
        {
            m_NewSource = newSource;
            m_Listener.Start();
            m_iPort = ((IPEndPoint)m_Listener.LocalEndpoint).Port;
            new Thread(Accept) { IsBackground = true }.Start();
        }

        private void Accept()
        {
            while (true)
            {
                TcpClient client = m_Listener.AcceptTcpClient();
                Func<byte[]> source = m_NewSource();
                new Thread(() =>
                {
                    try
                    {
                        using (client)
                        {
                            NetworkStream stream = client.GetStream();
                            while (true)
                            {
                                byte[] arData = source();
                                if (arData.Length > 0) stream.Write(arData, 0, arData.Length);
                                Thread.Sleep(20);
                            }
                        }
                    }
                    catch (Exception) { }
                }) { IsBackground = true }.Start();
            }
        }
    }

    public class clsChannel
    {
        public int m_iNum;
        public string m_strName = "";
        /// <summary>0 off hook, 1 on hook, 2 online, 3 ringing (ALLCHANNELSTATUS' field 2).</summary>
        public int m_iHook = 1;
        public bool m_bRecording;
        public int m_iSaveMode;
        public bool m_bDisWatcher;
        public int m_iHookLevel = 90;
        public int m_iVoxAvg = 20, m_iVoxSensitivity = 50, m_iSilenceTimeOut = 10;
        public string m_strNumber = "";
        public clsStream m_Pcm;

        /// <summary>The tone of this channel: 300 Hz plus 100 Hz a channel, 20 ms (160 samples) a call.</summary>
        public Func<byte[]> NewTone()
        {
            long lSample = 0;
            double dFrequency = 300 + 100 * m_iNum;
            return () =>
            {
                byte[] arData = new byte[320];
                for (int i = 0; i < 160; i++, lSample++)
                {
                    short s = (short)(8000 * Math.Sin(2 * Math.PI * dFrequency * lSample / 8000));
                    arData[2 * i] = (byte)s;
                    arData[2 * i + 1] = (byte)(s >> 8);
                }
                return arData;
            };
        }
    }

    public class clsCard
    {
        public int m_iNum;
        public List<clsChannel> m_lstChannels = new List<clsChannel>();
        public clsStream m_Zero, m_Ch16, m_Hdlc;
        /// <summary>The signalling messages of the card's channels, which its HDLC port sends.</summary>
        public List<string> m_lstHdlc = new List<string>();

        public void Start()
        {
            m_Zero = new clsStream(NewAlaw);
            m_Ch16 = new clsStream(NewDc);
            m_Hdlc = new clsStream(NewHdlc);
        }

        private Func<byte[]> NewAlaw()
        {
            long lSample = 0;
            return () =>
            {
                byte[] arData = new byte[160];
                for (int i = 0; i < arData.Length; i++, lSample++)
                    arData[i] = (byte)(128 + 100 * Math.Sin(2 * Math.PI * 1000 * lSample / 8000));
                return arData;
            };
        }

        /// <summary>
        /// Blocks of a 0xFF marker and 128 bytes of records; a record holds (channel number, DC level) for each
        /// channel, the level a mu-law byte: high on hook, low off hook.
        /// </summary>
        private Func<byte[]> NewDc()
        {
            long lByte = 0;
            return () =>
            {
                List<byte> lst = new List<byte>();
                lock (this)
                {
                    int iCount = Math.Max(1, m_lstChannels.Count);
                    while (lst.Count < 258)
                    {
                        if (lByte % 128 == 0) lst.Add(0xFF);
                        int iIndex = (int)(lByte / 2 % iCount);
                        if (lByte % 2 == 0) lst.Add((byte)(iIndex + 1));
                        else lst.Add(m_lstChannels.Count == 0 || m_lstChannels[iIndex].m_iHook == 1 ? (byte)0xCF : (byte)0xFA);
                        lByte++;
                    }
                }
                return lst.ToArray();
            };
        }

        private Func<byte[]> NewHdlc()
        {
            int iSent;
            lock (this) iSent = m_lstHdlc.Count;
            return () =>
            {
                StringBuilder sb = new StringBuilder();
                lock (this)
                {
                    for (; iSent < m_lstHdlc.Count; iSent++) sb.Append(m_lstHdlc[iSent]).Append("\r\n");
                }
                return Encoding.ASCII.GetBytes(sb.ToString());
            };
        }
    }

    public class clsRecorder
    {
        public string m_strName;
        public List<clsCard> m_lstCards = new List<clsCard>();
        /// <summary>The settings SETTING? lists, in the order the client reads them.</summary>
        public List<KeyValuePair<string, string>> m_lstSettings = new List<KeyValuePair<string, string>>
        {
            new KeyValuePair<string, string>("FLASHTIME", "400"),
            new KeyValuePair<string, string>("STATECLEAR", "600"),
            new KeyValuePair<string, string>("NUMBERCLEAR", "600"),
            new KeyValuePair<string, string>("CIDTIMEOUT", "6"),
            new KeyValuePair<string, string>("MAXRECORDTIME", "6000"),
            new KeyValuePair<string, string>("OFFLINEDETECTION", "FALSE"),
            new KeyValuePair<string, string>("USBWATCHER", "FALSE"),
            new KeyValuePair<string, string>("RESETMSPTIME", "-1"),
            new KeyValuePair<string, string>("REALIGHNTIME", "-1"),
            new KeyValuePair<string, string>("STEREO", "FALSE"),
            new KeyValuePair<string, string>("HOOKLEVEL", "90"),
            new KeyValuePair<string, string>("RINGPATTERNCOUNT", "12"),
        };

        public clsCard Card(string strNum)
        {
            return m_lstCards.Find(c => c.m_iNum.ToString() == strNum.Trim());
        }

        public clsChannel Channel(string strCard, string strChannel)
        {
            clsCard card = Card(strCard);
            return card == null ? null : card.m_lstChannels.Find(ch => ch.m_iNum.ToString() == strChannel.Trim());
        }

        /// <summary>Reads the recorders, their cards and channels; each card serves its channels in ChannelNum order.</summary>
        public static List<clsRecorder> Load(string strConnectionString)
        {
            List<clsRecorder> lstRecorders = new List<clsRecorder>();
            Dictionary<int, clsRecorder> dicServers = new Dictionary<int, clsRecorder>();
            Dictionary<int, clsCard> dicCards = new Dictionary<int, clsCard>();
            using (SqlConnection conn = new SqlConnection(strConnectionString))
            {
                conn.Open();
                using (SqlDataReader dr = new SqlCommand("SELECT ServerID, ServerName FROM OfflineRecordServers ORDER BY ServerID", conn).ExecuteReader())
                    while (dr.Read())
                    {
                        clsRecorder rec = new clsRecorder { m_strName = Convert.ToString(dr[1]) };
                        dicServers[Convert.ToInt32(dr[0])] = rec;
                        lstRecorders.Add(rec);
                    }
                using (SqlDataReader dr = new SqlCommand("SELECT CardID, RecordServerID, CardNum FROM OfflineCard ORDER BY CardNum", conn).ExecuteReader())
                    while (dr.Read())
                    {
                        clsRecorder rec;
                        if (!dicServers.TryGetValue(Convert.ToInt32(dr[1]), out rec)) continue;
                        clsCard card = new clsCard { m_iNum = Convert.ToInt32(dr[2]) };
                        dicCards[Convert.ToInt32(dr[0])] = card;
                        rec.m_lstCards.Add(card);
                    }
                using (SqlDataReader dr = new SqlCommand("SELECT CardID, ChannelNum, Name, SaveMode FROM OfflineChannel ORDER BY ChannelNum", conn).ExecuteReader())
                    while (dr.Read())
                    {
                        clsCard card;
                        if (!dicCards.TryGetValue(Convert.ToInt32(dr[0]), out card)) continue;
                        card.m_lstChannels.Add(new clsChannel
                        {
                            m_iNum = Convert.ToInt32(dr[1]),
                            m_strName = Convert.ToString(dr[2]),
                            m_iSaveMode = dr[3] is DBNull ? 0 : Convert.ToInt32(dr[3]),
                        });
                    }
            }
            foreach (clsCard card in dicCards.Values)
            {
                card.Start();
                foreach (clsChannel ch in card.m_lstChannels) ch.m_Pcm = new clsStream(ch.NewTone);
            }
            return lstRecorders;
        }
    }
}
