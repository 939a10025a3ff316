// Stand-in for Microsoft SQL Server (stubs/SqlServer): the TDS listener. Packets, PRELOGIN (encryption not
// supported), LOGIN7 (any SQL login), SQL batches, RPC sp_executesql with parameters, transaction-manager
// requests and attention.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServer
{
    public class clsTdsServer
    {
        TcpListener m_Listener;
        public clsCatalogManager m_Catalogs;
        public int m_iPort;
        long m_lTransaction;

        public clsTdsServer(int iPort, string strDataFolder)
        {
            m_Catalogs = new clsCatalogManager(strDataFolder);
            // Binds only the loopback address, so no other machine can connect; SQL Server listens
            // on the addresses its network configuration names.
            m_Listener = new TcpListener(IPAddress.Loopback, iPort);
        }

        public void Start()
        {
            m_Listener.Start();
            m_iPort = ((IPEndPoint)m_Listener.LocalEndpoint).Port;
            Thread th = new Thread(() =>
            {
                while (true)
                {
                    TcpClient client;
                    try { client = m_Listener.AcceptTcpClient(); }
                    catch (Exception) { return; }
                    Thread thClient = new Thread(() => Serve(client)) { IsBackground = true };
                    thClient.Start();
                }
            }) { IsBackground = true };
            th.Start();
        }

        public void Stop() { m_Listener.Stop(); }

        static bool ReadFull(Stream s, byte[] b, int iOff, int iLen)
        {
            while (iLen > 0)
            {
                int n = s.Read(b, iOff, iLen);
                if (n <= 0) return false;
                iOff += n; iLen -= n;
            }
            return true;
        }

        /// <summary>One whole message (all packets up to EOM); null when the client has gone.</summary>
        static byte[] ReadMessage(Stream s, out byte type, out bool bReset)
        {
            MemoryStream ms = new MemoryStream();
            byte[] hdr = new byte[8];
            type = 0; bReset = false;
            while (true)
            {
                if (!ReadFull(s, hdr, 0, 8)) return null;
                type = hdr[0];
                if ((hdr[1] & 0x08) != 0 || (hdr[1] & 0x10) != 0) bReset = true;
                int iLen = (hdr[2] << 8 | hdr[3]) - 8;
                byte[] body = new byte[iLen];
                if (!ReadFull(s, body, 0, iLen)) return null;
                ms.Write(body, 0, iLen);
                if ((hdr[1] & 0x01) != 0) return ms.ToArray();
            }
        }

        void Serve(TcpClient client)
        {
            clsSession session = new clsSession(m_Catalogs);
            clsTdsWriter w = new clsTdsWriter();
            int iPacketSize = 4096;
            byte[] descriptor = new byte[8];
            try
            {
                using (client)
                using (NetworkStream s = client.GetStream())
                {
                    while (true)
                    {
                        byte type; bool bReset;
                        byte[] msg = ReadMessage(s, out type, out bReset);
                        if (msg == null) return;
                        if (bReset && type != 0x10) session.Reset();
                        switch (type)
                        {
                            case 0x12: PreLogin(w); break;
                            case 0x10:
                                if (!Login(msg, session, w, ref iPacketSize)) { w.Send(s, 4, iPacketSize); return; }
                                break;
                            case 0x01:
                                {
                                    int iHeaders = BitConverter.ToInt32(msg, 0);
                                    session.Run(Encoding.Unicode.GetString(msg, iHeaders, msg.Length - iHeaders), null, w, false);
                                    break;
                                }
                            case 0x03: Rpc(msg, session, w); break;
                            case 0x0E: TransactionRequest(msg, session, w, ref descriptor); break;
                            // Only answers the attention with a DONE that has the attention bit
                            // set; each batch here has already run to its end, so nothing is
                            // cancelled, whereas SQL Server stops the running request.
                            case 0x06: w.Done(0xFD, 0x20, 0, 0); break;
                            default: return;
                        }
                        w.Send(s, 4, iPacketSize);
                    }
                }
            }
            catch (Exception) { }   // the client has gone, or sent what the stand-in does not take: the connection ends
            finally { session.Close(); }
        }

        static void PreLogin(clsTdsWriter w)
        {
            // VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS; then the data
            byte[][] opts = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            int iOffset = opts.Length * 5 + 1;
            for (int i = 0; i < opts.Length; i++)
            {
                w.Byte((byte)i); w.Byte((byte)(iOffset >> 8)); w.Byte((byte)iOffset); w.Byte(0); w.Byte((byte)opts[i].Length);
                iOffset += opts[i].Length;
            }
            w.Byte(0xFF);
            foreach (byte[] o in opts) w.Bytes(o);
        }

        static string LoginString(byte[] msg, int iField)
        {
            int iOff = BitConverter.ToUInt16(msg, iField), iLen = BitConverter.ToUInt16(msg, iField + 2);
            return Encoding.Unicode.GetString(msg, iOff, iLen * 2);
        }

        /// <summary>
        /// Accepts any login name and password without checking them; SQL Server checks the
        /// credentials and refuses wrong ones with error 18456.
        /// </summary>
        static bool Login(byte[] msg, clsSession session, clsTdsWriter w, ref int iPacketSize)
        {
            int iRequested = BitConverter.ToInt32(msg, 8);
            string strDatabase = LoginString(msg, 68);
            if (strDatabase.Length == 0) strDatabase = "master";
            try
            {
                session.m_strLoginDatabase = strDatabase;
                session.Open(strDatabase, true);
            }
            catch (clsSqlError ex)
            {
                w.Message(true, ex.m_iNumber, ex.m_bClass, ex.Message, clsSession.SERVER);
                w.Message(true, 18456, 14, "Login failed for user '" + LoginString(msg, 40) + "'.", clsSession.SERVER);
                w.Done(0xFD, clsTdsWriter.DONE_ERROR, 0, 0);
                return false;
            }
            if (iRequested >= 512 && iRequested <= 32767) iPacketSize = iRequested;
            w.EnvChange(1, session.Database, "master");
            w.EnvChange(7, clsTdsWriter.m_Collation, new byte[0]);
            w.EnvChange(2, "us_english", "");
            w.LoginAck();
            w.EnvChange(4, iPacketSize.ToString(), "4096");
            w.Done(0xFD, 0, 0, 0);
            return true;
        }

        void TransactionRequest(byte[] msg, clsSession session, clsTdsWriter w, ref byte[] descriptor)
        {
            int iPos = BitConverter.ToInt32(msg, 0);
            int iRequest = BitConverter.ToUInt16(msg, iPos);
            try
            {
                // Handles only begin, commit and rollback, and does not read the isolation level
                // or name in a begin request; any other request type gets a plain DONE and does
                // nothing, unlike SQL Server, which carries out savepoints and the other
                // transaction-manager requests.
                if (iRequest == 5)
                {
                    session.Transaction("BEGIN");
                    descriptor = BitConverter.GetBytes(Interlocked.Increment(ref m_lTransaction));
                    w.EnvChange(8, descriptor, new byte[0]);
                }
                else if (iRequest == 7 || iRequest == 8)
                {
                    session.Transaction(iRequest == 7 ? "COMMIT" : "ROLLBACK");
                    w.EnvChange((byte)(iRequest == 7 ? 9 : 10), new byte[0], descriptor);
                }
                w.Done(0xFD, 0, 0, 0);
            }
            catch (clsSqlError ex)
            {
                w.Message(true, ex.m_iNumber, ex.m_bClass, ex.Message, clsSession.SERVER);
                w.Done(0xFD, clsTdsWriter.DONE_ERROR, 0, 0);
            }
        }

        // ---------------- RPC ----------------
        static void Rpc(byte[] msg, clsSession session, clsTdsWriter w)
        {
            BinaryReader r = new BinaryReader(new MemoryStream(msg), Encoding.Unicode);
            r.BaseStream.Position = r.ReadInt32();
            int iNameLen = r.ReadUInt16();
            string strProc = iNameLen == 0xFFFF ? (r.ReadUInt16() == 10 ? "sp_executesql" : "") : Encoding.Unicode.GetString(r.ReadBytes(iNameLen * 2));
            r.ReadUInt16();
            List<KeyValuePair<string, object>> listParams = new List<KeyValuePair<string, object>>();
            while (r.BaseStream.Position < r.BaseStream.Length)
            {
                string strName = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2));
                r.ReadByte();
                listParams.Add(new KeyValuePair<string, object>(strName, ReadValue(r)));
            }
            // Runs no procedure but sp_executesql, whether given by name or by ID 10, and answers
            // any other with error 2812; SQL Server runs any procedure that exists.
            if (!string.Equals(strProc, "sp_executesql", StringComparison.OrdinalIgnoreCase) || listParams.Count == 0)
            {
                w.Message(true, 2812, 16, "Could not find stored procedure '" + strProc + "'.", clsSession.SERVER);
                w.Done(0xFE, clsTdsWriter.DONE_ERROR, 0, 0);
                return;
            }
            Dictionary<string, object> dic = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            // The second parameter, the declaration list, is skipped, so values keep the type they
            // arrived with rather than the declared type SQL Server would convert them to.
            for (int i = 2; i < listParams.Count; i++) dic[listParams[i].Key] = listParams[i].Value;
            session.Run(listParams[0].Value as string ?? "", dic, w, true);
        }

        static object ReadValue(BinaryReader r)
        {
            byte type = r.ReadByte();
            switch (type)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        r.ReadByte();
                        int n = r.ReadByte();
                        if (n == 0) return null;
                        byte[] b = r.ReadBytes(n);
                        if (type == 0x26) return n == 1 ? b[0] : n == 2 ? BitConverter.ToInt16(b, 0) : n == 4 ? BitConverter.ToInt32(b, 0) : (object)BitConverter.ToInt64(b, 0);
                        if (type == 0x68) return b[0] != 0;
                        if (type == 0x6D) return n == 4 ? BitConverter.ToSingle(b, 0) : BitConverter.ToDouble(b, 0);
                        if (type == 0x6E) return n == 4 ? BitConverter.ToInt32(b, 0) / 10000m : (((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m;
                        if (type == 0x24) return new Guid(b);
                        if (n == 4) return new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2));
                        return new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3));
                    }
                case 0x6A: case 0x6C:
                    {
                        r.ReadByte(); r.ReadByte(); int iScale = r.ReadByte();
                        int n = r.ReadByte();
                        if (n == 0) return null;
                        bool bPositive = r.ReadByte() == 1;
                        byte[] b = new byte[16];
                        Array.Copy(r.ReadBytes(n - 1), b, n - 1);
                        decimal d = new decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), !bPositive, (byte)iScale);
                        return d;
                    }
                case 0x28: case 0x29: case 0x2A: case 0x2B:
                    {
                        int iScale = type == 0x28 ? 0 : r.ReadByte();
                        int n = r.ReadByte();
                        if (n == 0) return null;
                        byte[] b = r.ReadBytes(n);
                        int iTimeLen = type == 0x28 ? 0 : (iScale <= 2 ? 3 : iScale <= 4 ? 4 : 5);
                        long lTime = 0;
                        for (int i = iTimeLen - 1; i >= 0; i--) lTime = lTime << 8 | b[i];
                        for (int i = iScale; i < 7; i++) lTime *= 10;
                        if (type == 0x29) return new TimeSpan(lTime);
                        int iDays = b[iTimeLen] | b[iTimeLen + 1] << 8 | b[iTimeLen + 2] << 16;
                        return new DateTime(1, 1, 1).AddDays(iDays).AddTicks(lTime);
                    }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                    {
                        int iMax = r.ReadUInt16();
                        bool bText = type != 0xA5 && type != 0xAD;
                        if (bText) r.ReadBytes(5);
                        byte[] b;
                        if (iMax == 0xFFFF)
                        {
                            ulong lTotal = r.ReadUInt64();
                            if (lTotal == ulong.MaxValue) return null;
                            MemoryStream ms = new MemoryStream();
                            int iChunk;
                            while ((iChunk = r.ReadInt32()) != 0) ms.Write(r.ReadBytes(iChunk), 0, iChunk);
                            b = ms.ToArray();
                        }
                        else
                        {
                            int n = r.ReadUInt16();
                            if (n == 0xFFFF) return null;
                            b = r.ReadBytes(n);
                        }
                        if (!bText) return b;
                        return type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(b) : Latin(b);
                    }
                case 0x63: case 0x23: case 0x22:
                    {
                        r.ReadInt32();
                        if (type != 0x22) r.ReadBytes(5);
                        int n = r.ReadInt32();
                        if (n == -1) return null;
                        byte[] b = r.ReadBytes(n);
                        return type == 0x63 ? Encoding.Unicode.GetString(b) : type == 0x23 ? Latin(b) : (object)b;
                    }
            }
            // Parameter types not listed above, such as sql_variant or table-valued parameters,
            // end the connection here, while SQL Server accepts them.
            throw new InvalidDataException("TDS type 0x" + type.ToString("X2") + " is not taken by the SQL Server stand-in.");
        }

        static string Latin(byte[] b)
        {
            try { return Encoding.GetEncoding(1252).GetString(b); }
            catch (Exception) { return Encoding.GetEncoding(28591).GetString(b); }
        }
    }
}
