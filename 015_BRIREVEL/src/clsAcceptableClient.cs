/*
 * Serves one accepted TCP connection on the listening side, exchanging CR/LF-terminated UTF-8 text
 * lines. The constructor takes a connected TcpClient, sets keep-alive timings and starts an
 * asynchronous read loop. OnReceived splits the bytes into lines and hands each line to
 * ProcessReceivedMessage. That method echoes the connection check packet, marks the client
 * authenticated when a line equals the password, fills the slot that ReceiveResponse waits on and
 * raises m_eventReceived. SendMsg writes a line back and arms that slot, and Dispose does its work
 * once, from a read failure, the end of the stream or CloseThreads, then raises
 * m_eventClientDisconnect.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using System.IO;
using System.Diagnostics;

namespace BRIREVEL
{
    public class clsAcceptableClient
    {
        // Client instance logging
        public static BriraTix.clsLog m_logger = new BriraTix.clsLog("BRIREVEL_AcceptableClient", false);
        
        // Debug counters for resource tracking
        private static long s_createdClients = 0;
        /// <summary>
        /// Created minus Disposed is the number of instances not yet disposed; for example
        /// Created=7, Disposed=5 means two connections still held. Both change only through
        /// Interlocked because constructors and Dispose can run on different threads.
        /// </summary>
        private static long s_disposedClients = 0;
        /// <summary>
        /// Builds one entry from a millisecond timestamp, the calling thread id and, only for
        /// levels 1 and 2, the process thread count; level 3 gives "[time] [ThreadID=9] msg". The
        /// full entry goes to the shared file log, and m_eventLog subscribers get the bare message.
        /// </summary>
        private void Log(string message, int level = 1)
        {
            int threadId = Thread.CurrentThread.ManagedThreadId;
            string timestamp = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff");
            int totalThreads = Process.GetCurrentProcess().Threads.Count;
            string threadCountInfo = level <= 2 ? $" [TotalThreads={totalThreads}]" : "";
            string logEntry = $"[{timestamp}] [ThreadID={threadId}]{threadCountInfo} {message}";
            
            // Use BriraTix for file logging with thread info
            m_logger.AddReportLog(logEntry, level);
            
            // Event for form logging
            m_eventLog?.Invoke(message);
        }
        public delegate void LogHandler(string strMsg);
        public event LogHandler m_eventLog;
        /// <summary>
        /// Raised from ProcessReceivedMessage on the thread that completed the read, a thread-pool
        /// thread rather than the UI thread, so a form handler has to marshal before touching
        /// controls.
        /// </summary>
        public delegate void RecHandler(clsAcceptableClient c, string strMsg);
        public event RecHandler m_eventReceived;
        public delegate void SendHandler(clsAcceptableClient c, string strMsg);
        public event SendHandler m_eventSent;
        /// <summary>
        /// Raised once per instance, from the first Dispose call, after m_lock is released.
        /// </summary>
        public delegate void ClientDisconnectHandler(clsAcceptableClient c);
        public event ClientDisconnectHandler m_eventClientDisconnect;

        /// <summary>
        /// Reused by every read; m_receivePending keeps at most one read outstanding, so one read's
        /// bytes are decoded before the next read can fill the buffer.
        /// </summary>
        private Byte[] m_receiveBuffer;

        private NetworkStream m_networkStream;


        // The callers name the authenticated state eAuthenticated, Authenticated, Connected and eAuthencated.
        public enum eClientState { eGetPass, eOk, eAuthenticated = eOk, Authenticated = eOk, Connected = eOk, eAuthencated = eOk }


        public TcpClient m_TCPClient = new TcpClient();
        public eClientState m_State = eClientState.eGetPass;
        public int m_iId = 0;
        public string m_strIP = "";
        /// <summary>
        /// An empty password makes the client start in eOk; otherwise the first line equal to it
        /// moves m_State from eGetPass to eOk.
        /// </summary>
        public string m_strPassword = "";
        private StringBuilder m_accumulatedData = new StringBuilder(); // To accumulate TCP data
        private volatile bool m_bIsDisposed = false; // Thread safety flag
        private readonly object m_lock = new object(); // Thread synchronization
        /// <summary>
        /// Swapped with Interlocked.Exchange, so of two BeginReceive callers only the one that
        /// reads back 0 issues a read.
        /// </summary>
        private int m_receivePending = 0; // 0 = no read pending, 1 = read pending
        private bool m_bAwaitResponse = false; // Set by SendMsg: the next message received is kept for ReceiveResponse
        private string m_strResponse = "";
        private readonly ManualResetEvent m_responseReceived = new ManualResetEvent(false); // Set when m_strResponse holds it
        /// <summary>
        /// Order matters: the stream must exist before BeginReceive, and the starting state is
        /// fixed before any line can be read. No handler can be attached to m_eventLog until the
        /// constructor returns, so its log lines reach only the file log. Example: password ""
        /// starts in eOk; password "abc" starts in eGetPass until a line "abc" arrives.
        /// </summary>
        public clsAcceptableClient(TcpClient c, int iId, string strPassword)
        {
            // Debug counter - track created clients
            long createdCount = Interlocked.Increment(ref s_createdClients);
            Log($"Client Statistics => Created={createdCount}, Disposed={Interlocked.Read(ref s_disposedClients)}", 1);
            
            m_TCPClient = c;
            m_State = eClientState.eGetPass;
            m_strIP = GetIP();
            m_strPassword = strPassword;
            m_iId = iId;


            if (m_strPassword.Length == 0)
            {
                m_State = eClientState.eOk;
            }

            m_receiveBuffer = new Byte[8192];
            m_networkStream = m_TCPClient.GetStream();

            EnableTcpKeepAlive(); // Enable connection monitoring

            // From here reads run on other threads, so lines may be processed before the caller
            // has attached its event handlers.
            BeginReceive();
            Log("New client <" + m_strIP + "> connected");

        }

        /// <summary>
        /// Turns keep-alive on and packs three 4-byte unsigned values at offsets 0, 4 and 8 of a
        /// 12-byte buffer: the on flag, 30000 ms of idle time before the first probe and 5000 ms
        /// between probes. A failure is only logged, and the connection carries on without these
        /// timings.
        /// </summary>
        private void EnableTcpKeepAlive()
        {
            try
            {
                if (m_TCPClient == null || m_TCPClient.Client == null) return;
                // Enable KeepAlive
                m_TCPClient.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, true);
                uint keepAliveOn = 1;
                uint keepAliveInterval = 30000; // 30 seconds
                uint retryInterval = 5000; // 5 seconds
                // SIO_KEEPALIVE_VALS = 0x98000004, size = 12
                byte[] inOptionValues = new byte[12];
                BitConverter.GetBytes(keepAliveOn).CopyTo(inOptionValues, 0);
                BitConverter.GetBytes(keepAliveInterval).CopyTo(inOptionValues, 4);
                BitConverter.GetBytes(retryInterval).CopyTo(inOptionValues, 8);
                m_TCPClient.Client.IOControl(IOControlCode.KeepAliveValues, inOptionValues, null);
                Log("TCP KeepAlive enabled");
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("Failed to enable TCP KeepAlive for client " + m_strIP + ": " + ex.Message);
            }
        }

        /// <summary>
        /// Splits the endpoint text on ':' and keeps the first piece, so "host:port" for an IPv4
        /// endpoint gives "host". Returns "" when the endpoint cannot be read.
        /// </summary>
        private string GetIP()
        {
            try
            {
                String[] sCln = m_TCPClient.Client.RemoteEndPoint.ToString().Split(':');
                return sCln[0];
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in Get IP: " + ex.Message);
            }
            return "";
        }
        /// <summary>
        /// Starts the single outstanding asynchronous read. The pending flag is claimed before the
        /// lock, so a second caller returns at once. When the client is already disposed the flag
        /// is released again so it does not stay set, and any failure to start a read disposes the
        /// client.
        /// </summary>
        private void BeginReceive()
        {
            try
            {
                // Thread safety: Prevent multiple concurrent reads
                if (Interlocked.Exchange(ref m_receivePending, 1) == 1)
                    return; // Already a read operation pending
                // Thread safety: Don't start receive if disposed
                lock (m_lock)
                {
                    if (m_bIsDisposed || m_networkStream == null) 
                    {
                        Interlocked.Exchange(ref m_receivePending, 0);
                        return;
                    }
                    m_networkStream.BeginRead(m_receiveBuffer, 0, m_receiveBuffer.Length, OnReceived, null);
                }

            }
            catch (Exception ex)
            {
                Interlocked.Exchange(ref m_receivePending, 0); // Reset on error
                m_logger.AddExceptionLog("ex in BeginReceive: " + ex.Message);
                Dispose();
            }
        }
        /// <summary>
        /// Completes one read and re-arms the next; the pending flag is cleared first so the
        /// BeginReceive call at the end can claim it. A read of 0 bytes means the peer closed its
        /// side and leads to Dispose, as do exceptions. On success the bytes are appended to
        /// m_accumulatedData and every complete line is handled in arrival order.
        /// </summary>
        private void OnReceived(IAsyncResult ar)
        {
            // Reset pending flag at start of OnReceived
            Interlocked.Exchange(ref m_receivePending, 0);
            try
            {
                // Thread safety: Check if disposed
                if (m_bIsDisposed) return;
                
                // Thread safety: Lock access to network stream
                lock (m_lock)
                {
                    if (m_bIsDisposed || m_networkStream == null) return;
                }
                
                int numBytes = m_networkStream.EndRead(ar);
                if (numBytes <= 0)
                {
                    // Client disconnected
                    Log("Client <" + m_strIP + "> disconnected");
                    Dispose();
                    return;
                }
                
                String sData = Encoding.UTF8.GetString(m_receiveBuffer, 0, numBytes);
                m_accumulatedData.Append(sData);

                // Look for complete messages (ending with \r\n or \n)
                string accumulatedString = m_accumulatedData.ToString();
                int lineEndIndex;

                // Splits at the first CR or LF. Example: the buffer "AB\r\nC" yields "AB" and
                // leaves "\nC", then yields an empty piece (skipped below) and leaves "C" waiting
                // for its line end.
                while ((lineEndIndex = accumulatedString.IndexOfAny(new char[] { '\r', '\n' })) >= 0)
                {
                    string strMsg = accumulatedString.Substring(0, lineEndIndex).Replace("\r", "").Replace("\n", "");

                    // Remove the processed message including line ending
                    accumulatedString = accumulatedString.Substring(lineEndIndex + 1);

                    if (!string.IsNullOrEmpty(strMsg))
                    {
                        ProcessReceivedMessage(strMsg);
                    }
                }

                // Update accumulated data with remaining incomplete data
                m_accumulatedData.Clear();
                m_accumulatedData.Append(accumulatedString);

                // The next read starts only after all lines of this one are handled, so handlers
                // run one at a time and a slow handler delays further reads.
                BeginReceive();

            }
            catch (ObjectDisposedException)
            {
                // Connection was disposed, nothing to do
                Dispose();
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("Client <" + m_strIP + "> connection error: " + ex.Message);
                Dispose();
            }
        }

        /// <summary>
        /// The check packet is echoed and goes no further. Every other line reaches the response
        /// slot and m_eventReceived whatever m_State is, including the line that carried the
        /// password; the state only records that such a line was seen.
        /// </summary>
        private void ProcessReceivedMessage(string strMsg)
        {
            try
            {
                // Handle connection check packet - immediately respond with acknowledgment
                if (strMsg == "PACKET_FOR_CHECK_CONNECTION")
                {
                    SendMsg("PACKET_FOR_CHECK_CONNECTION");
                    return;
                }

                if (m_State == eClientState.eGetPass && strMsg == m_strPassword)
                {
                    m_State = eClientState.eOk;
                    Log("Client <" + m_strIP + "> authenticated");
                }
                lock (m_lock)
                {
                    // Only the first line after SendMsg or after the last ReceiveResponse is kept;
                    // clearing the flag leaves later lines to the event alone until the slot is
                    // re-armed.
                    if (m_bAwaitResponse) { m_bAwaitResponse = false; m_strResponse = strMsg; m_responseReceived.Set(); }
                }
                m_eventReceived?.Invoke(this, strMsg);

            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in ProcessReceivedMessage: " + ex.Message);
            }
        }

        /// <summary>
        /// Appends CR/LF, encodes as UTF-8 and writes synchronously under m_lock, so writes from
        /// different threads do not interleave. Every message other than the check packet re-arms
        /// the response slot and discards any answer not yet collected. m_eventSent receives the
        /// text with its CR/LF, and write failures are logged, not rethrown.
        /// </summary>
        public void SendMsg(String strMsg)
        {
            try
            {
                // Thread safety: Don't send if disposed
                lock (m_lock)
                {
                    if (m_bIsDisposed || m_networkStream == null) return;
                    
                    // The next message received answers this one; the connection check echo asks nothing
                    if (strMsg != "PACKET_FOR_CHECK_CONNECTION") { m_bAwaitResponse = true; m_responseReceived.Reset(); }
                    strMsg += "\r\n";
                    byte[] sendBytes = Encoding.UTF8.GetBytes(strMsg);
                    m_networkStream.Write(sendBytes, 0, sendBytes.Length);
                    m_eventSent?.Invoke(this, strMsg);
                    Log("Send msg: " + strMsg);
                }             
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in Send: " + ex.Message);
            }
        }

        // Method for client to receive response from server. The receive loop (BeginReceive) owns the
        // stream, so the response is the first message it received after the last SendMsg; a later
        // call waits for the next message. It runs on the caller's thread, so an m_eventReceived
        // handler (which runs on the receive loop) must not call it.
        public string ReceiveResponse(int timeoutMilliseconds = 5000)
        {
            try
            {
                if (m_TCPClient == null || !m_TCPClient.Connected) return "";
                // WaitOne returns false when the timeout passes with no line kept, and "" is
                // returned.
                if (!m_responseReceived.WaitOne(timeoutMilliseconds)) return "";
                string response;
                lock (m_lock)
                {
                    response = m_strResponse;
                    // Re-arms the slot so the next call waits for a later line. Example: after
                    // SendMsg, lines "A" then "B" arrive. If "A" is collected before "B" arrives,
                    // the next call returns "B"; if both arrive first, "B" is not kept and the
                    // next call waits for a third line or times out.
                    m_bAwaitResponse = true;
                    m_responseReceived.Reset();
                }
                Log("Receive response: " + response.Length + " bytes");
                return response;
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in ReceiveResponse: " + ex.Message);
                return "";
            }
        }

        public void CloseThreads()
        {
            Dispose();
        }
        
        /// <summary>
        /// Only the first call does the work; the flag is tested and set under m_lock, so
        /// concurrent calls from the read callback and CloseThreads cannot both close the
        /// connection or raise the event. The stream is closed before the socket, and both fields
        /// become null so later BeginReceive and SendMsg calls return early.
        /// </summary>
        public void Dispose()
        {
            bool shouldRaiseEvent = false;
            
            lock (m_lock)
            {
                if (m_bIsDisposed) return; // Already disposed
                
                m_bIsDisposed = true;
                
                // Debug counter - track disposed clients
                long disposedCount = Interlocked.Increment(ref s_disposedClients);
                Log($"Client Statistics => Created={Interlocked.Read(ref s_createdClients)}, Disposed={disposedCount}", 1);
                
                shouldRaiseEvent = true;
                
                try
                {
                    if (m_networkStream != null)
                    {
                        m_networkStream.Close();
                        m_networkStream.Dispose();
                        m_networkStream = null;
                    }
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex disposing NetworkStream: " + ex.Message, 1, 3);
                }
                
                try
                {
                    if (m_TCPClient != null)
                    {
                        m_TCPClient.Close();
                        m_TCPClient.Dispose();
                        m_TCPClient = null;
                    }
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex disposing TcpClient: " + ex.Message, 1, 3);
                }
            }
            
            // Raise disposal event outside lock to avoid deadlock
            if (shouldRaiseEvent)
            {
                try
                {
                    m_eventClientDisconnect?.Invoke(this);
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex invoking disconnect event: " + ex.Message, 1, 3);
                }
            }
            
            Log("Client <" + m_strIP + "> resources cleaned up");
        }
    }
}
