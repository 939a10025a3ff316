/*
 * Runs a TCP listener on a background thread that accepts connections on every local address,
 * wraps each accepted socket in a clsAcceptableClient with a sequential id and the server
 * password, and keeps them in a list guarded by m_lock. The server relays each client's received,
 * sent and disconnect events through its own events. A disconnect removes the client from the list
 * and unhooks the server's handlers from it. Callers can send to one client, send and wait up to
 * 5000 ms for a reply, or broadcast to every client in state eOk, and any send exception is logged
 * rather than thrown. The constructors start listening at once, and Dispose stops the listener,
 * disposes all clients and waits briefly for the accept thread.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using System.Net;
using System.Net.Sockets;


using BriraTix;
using System.Linq;

namespace BRIREVEL
{
    public class clsTcpServer: IDisposable
    {
        /// <summary>
        /// Static, so every clsTcpServer instance in the process writes to this one log.
        /// </summary>
        public static clsLog m_logger = new clsLog("BRIREVEL_Server", false, 0);

        protected Thread m_thListen;
        protected TcpListener m_TCPServer;

        #region Log
        public event LogHandler m_eventLog = null;

        /// <summary>
        /// Prefixes the message with a millisecond timestamp and the managed thread id. For level 1
        /// or 2 it also adds the process thread count, so a level 3 call omits TotalThreads. It
        /// then passes only the bare message, without the prefix, to m_eventLog.
        /// </summary>
        private void Log(string message, int level = 1)
        {
            int iThreadID = Thread.CurrentThread.ManagedThreadId;
            string strTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff");

            int iActiveThreads = System.Diagnostics.Process.GetCurrentProcess().Threads.Count;
            string strThreadInfo = level <= 2 ? $" [TotalThreads={iActiveThreads}]" : "";

            m_logger.AddReportLog($"[{strTime}] [ThreadID={iThreadID}]{strThreadInfo} {message}", level, 3);

            if (m_eventLog != null)
            {
                m_eventLog(message);
            }
        }
        #endregion

        protected string m_strProgramName = "";
        protected string m_strPassword = "";

        protected int m_iPortNum = 0;
        /// <summary>
        /// Volatile so the accept thread sees the false written by Dispose without taking the lock.
        /// </summary>
        protected volatile bool m_bContinue = true;
        /// <summary>
        /// Id for the next accepted client. It is incremented only inside m_lock in OnListen, so
        /// ids run 0, 1, 2 in accept order and are not reused by this instance.
        /// </summary>
        protected int m_iClientId = 0;

        /// <summary>
        /// Every access in this class happens under m_lock, and outside readers get copies.
        /// </summary>
        private List<clsAcceptableClient> m_ClientList = new List<clsAcceptableClient>();
        private readonly object m_lock = new object();
        /// <summary>
        /// Set once, under m_lock, by Dispose. The accept loop checks it both before and inside the
        /// lock.
        /// </summary>
        private volatile bool m_bIsDisposed = false;
        #region constructors
        /// <summary>
        /// A non-empty program name makes OnListen send a welcome line to each new client, and a
        /// non-empty password also sends clsGlobal.g_cEnterPass. The thread starts before the
        /// constructor returns, so handlers attached afterwards can miss early connections.
        /// </summary>
        public clsTcpServer(int iPortNum, string strProgramName , string strPassword)
        {
            m_strProgramName = strProgramName;
            m_strPassword = strPassword;

            m_iPortNum = iPortNum;
            m_thListen = new Thread(new ThreadStart(OnListen));
            // A background thread does not keep the process alive when the application exits.
            m_thListen.IsBackground = true; // เพิ่มความปลอดภัย

            Log("Listen on Port : " + m_iPortNum.ToString(), 1);
            m_thListen.Start();
        }

        /// <summary>
        /// Name and password stay empty, so clients get no welcome or prompt and receive an empty
        /// password.
        /// </summary>
        public clsTcpServer(int iPortNum)
        {
            m_iPortNum = iPortNum;
            m_thListen = new Thread(new ThreadStart(OnListen));
            m_thListen.IsBackground = true; // เพิ่มความปลอดภัย

            Log("Listen on Port : " + m_iPortNum.ToString());
            m_thListen.Start();
        }
        #endregion

        #region delegate / event
        public delegate void LogHandler(string strMsg);

        public delegate void ReceivedHandler(clsAcceptableClient c, string strMsg);
        public event ReceivedHandler m_eventReceived;

        public delegate void SentHandler(clsAcceptableClient c, string strMsg);
        public event SentHandler m_eventSent;

        public delegate void ClientConnectHandler(clsAcceptableClient c);
        public event ClientConnectHandler m_eventClientConnect;

        public delegate void ClientDisconnectHandler(clsAcceptableClient c);
        public event ClientDisconnectHandler m_eventClientDisconnect;
        #endregion
        #region main procedure
        protected void OnListen()
        {
            try
            {
                // If binding or Start fails, for example because the port is taken, the outer
                // catch logs the error and the thread ends without accepting anyone.
                m_TCPServer = new TcpListener(IPAddress.Any, m_iPortNum);
                m_TCPServer.Start();

                while (m_bContinue)
                {
                    try
                    {
                        TcpClient tcpC = new TcpClient();
                        // AcceptTcpClient blocks here. When Dispose calls Stop, it throws a
                        // SocketException, which ends the loop.
                        tcpC = m_TCPServer.AcceptTcpClient();

                        // ตรวจสอบ disposed state ก่อนสร้าง client
                        if (!m_bContinue || m_bIsDisposed)
                        {
                            // A connection accepted while Dispose is running is closed instead of
                            // registered.
                            try { tcpC.Close(); } catch (Exception ex) { m_logger.AddExceptionLog("ex closing tcpC (1): " + ex.Message, 1, 3); }
                            break;
                        }

                        // Dispose may run between the first check and taking the lock. It clears
                        // the list under this same lock, so a client added afterwards would never
                        // be disposed.
                        lock (m_lock)
                        {
                            // ตรวจสอบอีกครั้งภายใน lock
                            if (m_bIsDisposed)
                            {
                                try { tcpC.Close(); } catch (Exception ex) { m_logger.AddExceptionLog("ex closing tcpC (2): " + ex.Message, 1, 3); }
                                break;
                            }

                            var c = new clsAcceptableClient(tcpC, m_iClientId, m_strPassword);
                            c.m_eventReceived += new clsAcceptableClient.RecHandler(C_m_eventReceived);
                            c.m_eventSent += new clsAcceptableClient.SendHandler(C_m_eventSent);
                            c.m_eventClientDisconnect += new clsAcceptableClient.ClientDisconnectHandler(C_m_eventClientDisconnect);

                            // m_eventClientConnect is raised while m_lock is held, so a slow
                            // handler delays disconnect handling, broadcasts and Dispose until it
                            // returns.
                            m_iClientId++;
                            m_ClientList.Add(c);
                            m_eventClientConnect?.Invoke(c);
                        }

                        if (m_strProgramName.Length > 0)
                        {
                            clsAcceptableClient c;
                            lock (m_lock)
                            {
                                // The client is found again by its TcpClient. If it has already
                                // disconnected and been removed, LastOrDefault gives null and no
                                // welcome is sent.
                                c = m_ClientList.LastOrDefault(client => client.m_TCPClient == tcpC);
                            }

                            if (c != null)
                            {
                                SendMsgToClient(c, ("--- Welcome to " + m_strProgramName + " ---"));
                                if (m_strPassword.Length > 0)
                                {
                                    SendMsgToClient(c, clsGlobal.g_cEnterPass);
                                }
                            }
                        }

                        // ดึง client ล่าสุดสำหรับ log (thread-safe)
                        clsAcceptableClient lastClient;
                        lock (m_lock)
                        {
                            // The same lookup is done for logging, so the accept line is written
                            // only while the client is still listed.
                            lastClient = m_ClientList.LastOrDefault(client => client.m_TCPClient == tcpC);
                        }

                        if (lastClient != null)
                        {
                            Log("Accepting new clients : " + lastClient.m_strIP, 1);
                        }
                    }
                    catch (System.Net.Sockets.SocketException)
                    {
                        // A SocketException, including the one caused by Stop, ends the loop
                        // without logging.
                        break;
                    }
                    catch (Exception ex)
                    {
                        // Any other exception is logged and also ends the loop, after which no
                        // further connections are accepted.
                        m_logger.AddExceptionLog("ex occurred in Accepting new clients: " + ex.Message, 2, 3);
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex occurred in Accepting new clients: " + ex.Message, 2, 3);
            }
        }

        /// <summary>
        /// Matches the client by m_iId rather than by reference and removes it under the lock. The
        /// server event is then raised outside the lock with the original argument, even when the
        /// client was not found.
        /// </summary>
        private void C_m_eventClientDisconnect(clsAcceptableClient c)
        {
            try
            {
                lock (m_lock)
                {
                    var client = m_ClientList.FirstOrDefault(d => d.m_iId == c.m_iId);
                    if (client != null)
                    {
                        // Unsubscribe events เพื่อป้องกัน delegate invocation list เก่า
                        UnsubscribeFromClientEvents(client);
                        m_ClientList.Remove(client);
                    }
                }
                // เรียก event นอก lock เพื่อป้องกัน deadlock
                m_eventClientDisconnect?.Invoke(c);
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in C_m_eventClientDisconnect: " + ex.Message, 2, 3);
            }
        }

        /// <summary>
        /// Removing a freshly created delegate works because delegate equality compares target and
        /// method, so it matches the handler added in OnListen.
        /// </summary>
        private void UnsubscribeFromClientEvents(clsAcceptableClient c)
        {
            try
            {
                c.m_eventReceived -= new clsAcceptableClient.RecHandler(C_m_eventReceived);
                c.m_eventSent -= new clsAcceptableClient.SendHandler(C_m_eventSent);
                c.m_eventClientDisconnect -= new clsAcceptableClient.ClientDisconnectHandler(C_m_eventClientDisconnect);
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex unsubscribing from client " + c.m_iId.ToString() + " events: " + ex.Message, 1, 3);
            }
        }

        /// <summary>
        /// Runs synchronously on whichever thread raised the client's event.
        /// </summary>
        private void C_m_eventSent(clsAcceptableClient c, string strMsg)
        {
            m_eventSent?.Invoke(c, strMsg);
        }

        private void C_m_eventReceived(clsAcceptableClient c, string strMsg)
        {
            if (m_eventReceived != null)
                m_eventReceived(c, strMsg);
        }

        /// <summary>
        /// Raises the server's disconnect event without touching the client list.
        /// </summary>
        protected void OnDisconnectClient(clsAcceptableClient c)
        {
            if (m_eventClientDisconnect != null)
                m_eventClientDisconnect(c);
        }
        #endregion
        #region outside communication
        /// <summary>
        /// If the socket is not connected or an exception occurs, strResponse keeps the caller's
        /// previous value. Otherwise it receives whatever ReceiveResponse returns within the 5000
        /// ms limit.
        /// </summary>
        public void SendMsgToClientAndWaitForResponce(clsAcceptableClient c, string strMsg, ref string strResponse)
        {
            // send and get responce
            try
            {
                if(c.m_TCPClient.Connected)
                {
                    c.SendMsg(strMsg);
                     strResponse = c.ReceiveResponse(5000);
                }

            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in SendMsgToClientAndWaitForResponce: " + ex.Message, 2, 3);
            }
        }

        /// <summary>
        /// Sends nothing when the socket reports it is not connected.
        /// </summary>
        public void SendMsgToClient(clsAcceptableClient c, string strMsg)
        {
            // only send
            try
            {
                if (c.m_TCPClient.Connected)
                {
                    c.SendMsg(strMsg);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in SendMsgToClient: " + ex.Message, 2, 3);
            }
        }

        /// <summary>
        /// Also requires state eOk; otherwise nothing is sent and strResponse is left unchanged.
        /// </summary>
        public void SendMsgToAuthenticationClientAndWaitForResponse(clsAcceptableClient c, string strMsg , ref string strResponse)
        {
            try
            {
                if (c.m_TCPClient.Connected && c.m_State == clsAcceptableClient.eClientState.eOk)
                {
                    c.SendMsg(strMsg);
                    strResponse = c.ReceiveResponse(5000);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in SendMsgToAuthenticationClientAndWaitForResponse: " + ex.Message, 2, 3);
            }
        }

        public void SendMsgToAuthenticationClient(clsAcceptableClient c, string strMsg)
        {
            try
            {
                if (c.m_TCPClient.Connected && c.m_State == clsAcceptableClient.eClientState.eOk)
                {
                    c.SendMsg(strMsg);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in SendMsgToAuthenticationClient: " + ex.Message, 2, 3);
            }
        }

        /// <summary>
        /// Copies the list under the lock and sends outside it. A slow socket therefore does not
        /// hold the lock, and removals during the loop do not break enumeration. Clients not in
        /// state eOk are skipped by SendMsgToAuthenticationClient.
        /// </summary>
        public void SendMsgToAllAuthenticationClient(string strMsg)
        {
            try
            {
                List<clsAcceptableClient> clientListCopy;
                lock (m_lock)
                {
                    // สร้าง copy เพื่อป้องกัน collection modification
                    clientListCopy = new List<clsAcceptableClient>(m_ClientList);
                }

                foreach (clsAcceptableClient d in clientListCopy)
                {
                    SendMsgToAuthenticationClient(d, strMsg);
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in SendMsgToAllAuthenticationClient: " + ex.Message, 2, 3);
            }
        }

        #endregion
        #region Dispose
        public void CloseTcpConnection()
        {
            Dispose();
        }

        /// <summary>
        /// The whole teardown runs under m_lock, and the flag turns a second call into a no-op. The
        /// listener is stopped first so no client can be added, then the clients are disposed, then
        /// the thread is joined.
        /// </summary>
        public void Dispose()
        {
            lock (m_lock)
            {
                if (m_bIsDisposed) return; // ป้องกัน DoubleDispose
                m_bIsDisposed = true;
                m_bContinue = false;

                // Stop server first
                try
                {
                    if (m_TCPServer != null)
                    {
                        // Stop makes the blocked AcceptTcpClient throw, which releases the accept
                        // thread.
                        m_TCPServer.Stop();
                        m_TCPServer = null;
                    }
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex stopping server: " + ex.Message, 1, 3);
                }

                // Dispose all clients
                try
                {
                    // Handlers are unhooked before each client's Dispose, so a disconnect raised
                    // during disposal does not call C_m_eventClientDisconnect. ToList iterates a
                    // copy of the list.
                    foreach (clsAcceptableClient c in m_ClientList.ToList()) // Use ToList to avoid collection modified exception
                    {
                        try
                        {
                            UnsubscribeFromClientEvents(c);
                            c.Dispose();
                        }
                        catch (Exception ex)
                        {
                            m_logger.AddExceptionLog("ex disposing client " + c.m_iId.ToString() + ": " + ex.Message, 1, 3);
                        }
                    }
                    m_ClientList.Clear();
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex cleaning up client list: " + ex.Message, 1, 3);
                }

                // Wait for listen thread (up to 1 second)
                if (m_thListen != null && m_thListen.IsAlive)
                {
                    try
                    {
                        // Returns after at most 1000 ms even if the thread is still running.
                        m_thListen.Join(1000); // รอ 1 วินาทีเท่านั้น
                    }
                    catch (Exception ex)
                    {
                        m_logger.AddExceptionLog("ex joining listen thread: " + ex.Message, 1, 3);
                    }
                }

                // m_eventLog handlers run here while m_lock is still held.
                Log("Close the port : " + m_iPortNum.ToString());
            }
        }

        /// <summary>
        /// ดึงรายการ client ปัจจุบัน (สำหรับ debugging)
        /// </summary>
        public List<clsAcceptableClient> GetClientList()
        {
            // Returns a snapshot list: later adds and removes do not change it, though the client
            // objects inside are shared.
            lock (m_lock)
            {
                return new List<clsAcceptableClient>(m_ClientList);
            }
        }
        #endregion
    }
}
