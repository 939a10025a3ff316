// Network: the byte TCP server of the suite and its tools (written from the calls of 032 WelneNex).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Generals;

namespace Network
{
    /// <summary>
    /// One client of a CByteTrdTCPServer.
    /// </summary>
    public class CByteTCPConnectedClient
    {
        public TcpClient m_TcpClient;
        public string m_strRemoteEndPoint;

        public CByteTCPConnectedClient(TcpClient client)
        {
            m_TcpClient = client;
            // The remote end point is read once here, so the disconnect log can still name the
            // client after its socket is closed.
            m_strRemoteEndPoint = client.Client.RemoteEndPoint.ToString();
        }

        /// <summary>
        /// Writes on the calling thread and blocks until the stream takes the bytes; a write error
        /// is thrown to the caller, and SendJob answers it by disconnecting the client.
        /// </summary>
        public void Send(byte[] data, int iSize)
        {
            m_TcpClient.GetStream().Write(data, 0, iSize);
        }
    }

    /// <summary>
    /// A TCP server of raw bytes on its own threads: one accepts clients and reads what they send,
    /// one sends every packet pushed into the send buffer given to Start to all clients.
    /// </summary>
    public class CByteTrdTCPServer
    {
        /// <summary>
        /// Events are raised on whichever thread triggers them (the accept thread, a client's
        /// receive thread, the send thread, or the caller of Start or DisconnectAllClients), so
        /// handlers must marshal any UI work themselves.
        /// </summary>
        public event Action<CByteTCPConnectedClient> OnClientConnected;
        public event Action<CByteTCPConnectedClient> OnClientDisconnected;
        public event Action<byte[], int, CByteTCPConnectedClient> OnDataReceived;
        public event Action<CLogInfo> OnLog;

        private TcpListener m_Listener;
        private CGenericWriteBuffer<CBytePacket> m_SendBuffer;
        /// <summary>
        /// Shared by the accept, receive and send threads; every access holds its lock, and loops
        /// work on a copied array.
        /// </summary>
        private readonly List<CByteTCPConnectedClient> m_listClients = new List<CByteTCPConnectedClient>();
        /// <summary>
        /// Volatile so the worker loops see the write made by Stop without taking a lock.
        /// </summary>
        private volatile bool m_bContinue;

        /// <summary>
        /// Listens on strIp (every interface when empty) and port; false when the port can't be
        /// had.
        /// </summary>
        public bool Start(string strIp, int iPort, CGenericWriteBuffer<CBytePacket> sendBuffer)
        {
            try
            {
                // An empty strIp listens on all interfaces; an unparsable address or a port in use
                // throws here and is reported as false.
                m_Listener = new TcpListener(strIp.Length == 0 ? IPAddress.Any : IPAddress.Parse(strIp), iPort);
                m_Listener.Start();
            }
            catch (Exception ex)
            {
                Log(CLogType.LogType.Error, "Start " + iPort + ": " + ex.Message);
                return false;
            }
            m_SendBuffer = sendBuffer;
            m_bContinue = true;
            new Thread(AcceptJob) { IsBackground = true, Name = "CByteTrdTCPServer accept " + iPort }.Start();
            new Thread(SendJob) { IsBackground = true, Name = "CByteTrdTCPServer send " + iPort }.Start();
            return true;
        }

        private void AcceptJob()
        {
            while (m_bContinue)
            {
                try
                {
                    // AcceptTcpClient blocks; Stop closes the listener, which makes it throw, and
                    // the catch then ends this thread.
                    CByteTCPConnectedClient client = new CByteTCPConnectedClient(m_Listener.AcceptTcpClient());
                    lock (m_listClients)
                        m_listClients.Add(client);
                    Log(CLogType.LogType.Information, "Client connected: " + client.m_strRemoteEndPoint);
                    OnClientConnected?.Invoke(client);
                    new Thread(() => ReceiveJob(client)) { IsBackground = true }.Start();
                }
                catch (Exception)
                {
                    return;
                }
            }
        }

        private void ReceiveJob(CByteTCPConnectedClient client)
        {
            // The buffer is reused for every read, so an OnDataReceived handler must copy the
            // first iSize bytes before it returns.
            byte[] buffer = new byte[8192];
            try
            {
                int iSize;
                // Read returns 0 when the peer closes the connection, which ends the loop just as
                // an exception does.
                while (m_bContinue && (iSize = client.m_TcpClient.GetStream().Read(buffer, 0, buffer.Length)) > 0)
                    OnDataReceived?.Invoke(buffer, iSize, client);
            }
            catch (Exception)
            {
            }
            Disconnect(client);
        }

        private void SendJob()
        {
            CBytePacket packet;
            while (m_bContinue)
            {
                // The 100 ms timeout lets the loop check m_bContinue regularly; Pop also returns
                // false once the buffer is done.
                if (!m_SendBuffer.Pop(out packet, 100))
                    continue;
                // Sending works on a copy of the list, so a slow client does not hold the lock
                // against accepting or disconnecting; a client whose write fails is dropped and
                // the others still get the packet.
                CByteTCPConnectedClient[] arrClients;
                lock (m_listClients)
                    arrClients = m_listClients.ToArray();
                foreach (CByteTCPConnectedClient client in arrClients)
                {
                    try { client.Send(packet.m_Data, packet.m_iSize); }
                    catch (Exception) { Disconnect(client); }
                }
            }
        }

        private void Disconnect(CByteTCPConnectedClient client)
        {
            lock (m_listClients)
            {
                // The receive and send threads can both call this for one client; only the call
                // that removes it closes the socket, logs and raises OnClientDisconnected.
                if (!m_listClients.Remove(client))
                    return;
            }
            // Closing the socket unblocks that client's receive thread, whose own Disconnect call
            // then returns early.
            client.m_TcpClient.Close();
            Log(CLogType.LogType.Information, "Client disconnected: " + client.m_strRemoteEndPoint);
            OnClientDisconnected?.Invoke(client);
        }

        public void DisconnectAllClients()
        {
            CByteTCPConnectedClient[] arrClients;
            lock (m_listClients)
                arrClients = m_listClients.ToArray();
            foreach (CByteTCPConnectedClient client in arrClients)
                Disconnect(client);
        }

        /// <summary>
        /// Stop closes no clients itself; a receive thread ends after its next read returns, and
        /// DisconnectAllClients closes them at once.
        /// </summary>
        public void Stop()
        {
            m_bContinue = false;
            m_Listener?.Stop();
        }

        private void Log(CLogType.LogType type, string strMsg)
        {
            OnLog?.Invoke(new CLogInfo { Logtype = type, Sender = "CByteTrdTCPServer", Msg = strMsg });
        }
    }

    public static class NetworkTools
    {
        /// <summary>
        /// The first IPv4 address of this machine that is not the loopback, or 127.0.0.1.
        /// </summary>
        public static string GetLocalIpAddress()
        {
            IPAddress address = null;
            try
            {
                // A SocketException from the lookup is swallowed, so a failed lookup also falls
                // back to the loopback address.
                address = Dns.GetHostAddresses(Dns.GetHostName())
                    .FirstOrDefault(a => a.AddressFamily == AddressFamily.InterNetwork && !IPAddress.IsLoopback(a));
            }
            catch (SocketException)
            {
            }
            return (address ?? IPAddress.Loopback).ToString();
        }
    }
}
