/*
 * Connects out to a server over TCP and exchanges CR/LF-terminated text lines with it. A
 * constructor stores host and port and calls InitTcpClient, which calls Connect; Connect sets
 * keep-alive when acknowledgements are expected and, unless in handshaking mode, starts an
 * asynchronous read loop. That loop splits incoming text into lines, answers the password prompt
 * and raises m_eventReceived. In handshaking mode no loop runs, and callers read replies
 * synchronously through SendMsgAndWaitForResponse and ReceiveResponse. An optional 30-second timer
 * sends a check packet and reconnects when no echo came back since its previous tick; Disconnect
 * closes the connection without marking the object disposed, and Dispose closes it for good.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Net.Sockets;
using System.Threading;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;
using BriraTix;

namespace BRIREVEL
{
    public class clsTcpClient : IDisposable
    {
        /// <summary>
        /// Static, so every instance writes to the same log.
        /// </summary>
        public static clsLog m_logger = new clsLog("BRIREVEL_Client", false);

        /// <summary>
        /// Same entry format as the server-side client: timestamp, thread id, thread count for
        /// levels 1 and 2, then the message; m_eventLog gets the bare message.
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
        /// Raised for each line from the read loop's callback thread, or from ReceiveResponse on
        /// the caller's thread with the whole text read, CR/LF included.
        /// </summary>
        public delegate void RecHandler(string strMsg);
        public event RecHandler m_eventReceived;
        public delegate void SendHandler(string strMsg);
        public event SendHandler m_eventSent;

        /// <summary>
        /// Replaced by a fresh TcpClient on each timer reconnection, and set to null by Disconnect
        /// and Dispose.
        /// </summary>
        private TcpClient m_TCPClient;
        /// <summary>
        /// Sent back whenever a received line equals clsGlobal.g_cEnterPass; empty unless the
        /// password constructor was used.
        /// </summary>
        private string m_strPassword;

        /// <summary>
        /// Property to enable/disable application-level connection timer (fallback if TCP KeepAlive fails)
        /// </summary>
        public bool EnableApplicationTimer
        {
            get { return m_bEnableApplicationTimer; }
            // Enabling starts the timer only when acknowledgements are expected; disabling stops
            // any running timer at once.
            set
            {
                m_bEnableApplicationTimer = value;
                if (m_bEnableApplicationTimer)
                {
                    Log("Application timer enabled (fallback mode)");
                    if (m_bShouldGetAck) StartConnectionTimer();
                }
                else
                {
                    Log("Application timer disabled (using TCP KeepAlive only)");
                    StopConnectionTimer();
                }
            }
        }

        /// <summary>
        /// When true, Connect starts no read loop, leaving replies to ReceiveResponse and
        /// SendMsgAndWaitForResponse.
        /// </summary>
        private bool m_bHandShakingConnection = false;
        private System.Timers.Timer m_TimerCheckConnection;
        /// <summary>
        /// Cleared by Disconnect and Dispose to stop the read loop, sends and timer ticks, and set
        /// again by Connect.
        /// </summary>
        private volatile bool m_bContiue = true; // Thread safety flag
        private volatile bool m_bIsDisposed = false; // Thread safety flag
        private readonly object m_lock = new object(); // Thread synchronization

        // Store connection info for reconnection
        private string m_strServer = "";
        private int m_iPort = 0;

        /// <summary>
        /// Taken from bGetAck in the first constructor and left true by the others. When true,
        /// Connect sets keep-alive, the timer may run, and echoed check packets are consumed
        /// instead of reaching m_eventReceived.
        /// </summary>
        private bool m_bShouldGetAck = true;
        /// <summary>
        /// Tracks acknowledgements across timer ticks: a tick that finds it true sets it false and
        /// sends a check packet, and an echo sets it true again. Example: the 30 s tick finds the
        /// initial true, clears it and sends; an echo makes it true, so the 60 s tick does the
        /// same. If no echo follows, the 90 s tick finds false and reconnects.
        /// </summary>
        private bool m_bGetAck = true;
        private StringBuilder m_accumulatedData = new StringBuilder(); // To accumulate TCP data
        private bool m_bEnableApplicationTimer = false; // Fallback application timer

        /// <summary>
        /// Connects right away; when that fails the object remains unconnected and no timer is
        /// started. StartConnectionTimer does nothing unless the application timer is on, which
        /// during construction happens only when EnableTcpKeepAlive fails inside Connect.
        /// </summary>
        public clsTcpClient(string strServer, int iPortNum, bool bHandShakingConnection = false, bool bGetAck = true)
        {
            m_bShouldGetAck = bGetAck;

            m_bHandShakingConnection = bHandShakingConnection;
            m_strPassword = "";

            // Store connection info for reconnection
            m_strServer = strServer;
            m_iPort = iPortNum;
            m_TCPClient = new TcpClient();

            if (InitTcpClient(strServer, iPortNum))
            {
                if (m_bShouldGetAck)
                {
                    StartConnectionTimer();
                }
            }
        }

        /// <summary>
        /// Same as the first constructor, with m_bShouldGetAck left at its initial true.
        /// </summary>
        public clsTcpClient(string strServer, int iPortNum, bool bHandShakingConnection = false)
        {
            m_bHandShakingConnection = bHandShakingConnection;
            m_strPassword = "";

            // Store connection info for reconnection
            m_strServer = strServer;
            m_iPort = iPortNum;
            m_TCPClient = new TcpClient();

            if (InitTcpClient(strServer, iPortNum))
            {
                if (m_bShouldGetAck)
                {
                    StartConnectionTimer();
                }
            }
        }

        /// <summary>
        /// Also stores the password that the read loop and PassWelCome send to the server.
        /// </summary>
        public clsTcpClient(string strServer, int iPortNum, string strPassword, bool bHandShakingConnection = false)
        {
            m_bHandShakingConnection = bHandShakingConnection;
            m_strPassword = strPassword;

            // Store connection info for reconnection
            m_strServer = strServer;
            m_iPort = iPortNum;
            m_TCPClient = new TcpClient();

            if (InitTcpClient(strServer, iPortNum))
            {
                if (m_bShouldGetAck)
                {
                    StartConnectionTimer();
                }
            }
        }


        /// <summary>
        /// Any running timer is stopped first, so at most one exists. The new one fires every 30000
        /// ms on a thread-pool thread until stopped, since AutoReset is true.
        /// </summary>
        private void StartConnectionTimer()
        {
            // Only start application timer if explicitly enabled (fallback mode)
            if (!m_bEnableApplicationTimer) return;

            StopConnectionTimer();

            lock (m_lock)
            {
                if (m_bIsDisposed) return;
                
                m_TimerCheckConnection = new System.Timers.Timer(30000); // 30 seconds
                m_TimerCheckConnection.Elapsed += M_TimerCheckConnection_Elapsed;
                m_TimerCheckConnection.AutoReset = true;
                m_TimerCheckConnection.Start();
                Log("Application timer started (30 second interval)");
            }
        }

        /// <summary>
        /// The handler is detached before Stop and Dispose; a tick already running still finishes.
        /// </summary>
        private void StopConnectionTimer()
        {
            if (m_TimerCheckConnection != null)
            {
                m_TimerCheckConnection.Elapsed -= M_TimerCheckConnection_Elapsed;
                m_TimerCheckConnection.Stop();
                m_TimerCheckConnection.Dispose();
                m_TimerCheckConnection = null;
            }
        }

        /// <summary>
        /// Runs every 30 s while the application timer is on. Finding m_bGetAck false means no echo
        /// came back since the last tick, so it disconnects, connects a new TcpClient to the stored
        /// server and port and restarts the timer. Otherwise it just clears the flag, and either
        /// way it then sends a new check packet.
        /// </summary>
        private void M_TimerCheckConnection_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            if (!m_bEnableApplicationTimer || m_bIsDisposed || !m_bContiue) return;

            if (m_bGetAck == false)
            {
                // Try to reconnect when connection check fails
                try
                {
                    Log("Connection check failed - attempting reconnection", 2);
                    
                    // Stop current timer to prevent recursion
                    StopConnectionTimer();
                    
                    // Clean disconnect first
                    Disconnect();
                    
                    // Create completely new TcpClient and attempt connection
                    lock (m_lock)
                    {
                        if (!m_bIsDisposed)
                        {
                            // Needed because Disconnect set m_TCPClient to null, and a closed
                            // TcpClient cannot connect again.
                            m_TCPClient = new TcpClient();
                            bool bConnected = InitTcpClient(m_strServer, m_iPort);
                            
                            if (!bConnected)
                            {
                                Log("Reconnection failed - will retry on next check", 2);
                            }
                            // Restarted even after a failed attempt; as m_bGetAck stays false, the
                            // next tick tries again.
                            StartConnectionTimer();
                        }
                    }
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("Connection check failed - error during reconnection: " + ex.Message);
                }
                // Do NOT reset m_bGetAck = true here; only set true when PACKET_FOR_CHECK_CONNECTION is received
            }
            else
            {
                m_bGetAck = false;
            }

            // Original connection health check
            if (!m_bIsDisposed && m_bContiue)
            {
                try
                {
                    SendMsg("PACKET_FOR_CHECK_CONNECTION");
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex sending connection check packet: " + ex.Message);
                }
            }
        }

        /// <summary>
        /// Uses the same 12-byte settings as the server side: on flag, 30000 ms idle time and 5000
        /// ms between probes, each as 4 bytes at offsets 0, 4 and 8. On failure it switches the
        /// application timer on as a fallback.
        /// </summary>
        private void EnableTcpKeepAlive()
        {
            try
            {
                if (m_TCPClient == null || m_TCPClient.Client == null) return;

                // Enable KeepAlive
                m_TCPClient.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, true);

                // Configure KeepAlive parameters using IOControl
                // SIO_KEEPALIVE_VALS constant = 0x98000004
                uint keepAliveOn = 1;
                uint keepAliveInterval = 30000; // 30 seconds
                uint retryInterval = 5000; // 5 seconds

                byte[] inOptionValues = new byte[12]; // 3 * 4 bytes (unsigned int)
                BitConverter.GetBytes(keepAliveOn).CopyTo(inOptionValues, 0);
                BitConverter.GetBytes(keepAliveInterval).CopyTo(inOptionValues, 4);
                BitConverter.GetBytes(retryInterval).CopyTo(inOptionValues, 8);

                m_TCPClient.Client.IOControl(IOControlCode.KeepAliveValues, inOptionValues, null);
                Log("TCP KeepAlive enabled (Time=30s, Interval=5s)");
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("Failed to enable TCP KeepAlive: " + ex.Message);
                // Fallback: Enable application timer if KeepAlive fails
                if (!m_bEnableApplicationTimer)
                {
                    Log("KeepAlive failed - enabling application timer as fallback", 2);
                    // This path runs only when m_bShouldGetAck is true, so the setter already
                    // starts the timer; the StartConnectionTimer call below replaces it with a new
                    // one, leaving a single timer.
                    EnableApplicationTimer = true;
                    StartConnectionTimer();
                }
            }
        }

        /// <summary>
        /// Poll with a zero timeout reports readable both when data waits and when the peer has
        /// closed. A one-byte Peek, which consumes nothing, tells them apart: 0 bytes means closed.
        /// A socket that is not readable counts as connected, and any exception as not connected.
        /// </summary>
        public bool IsConnected
        {
            get
            {
                try
                {
                    if (m_TCPClient != null && m_TCPClient.Client != null && m_TCPClient.Client.Connected)
                    {
                        if (m_TCPClient.Client.Poll(0, SelectMode.SelectRead))
                        {
                            byte[] buff = new byte[1];
                            if (m_TCPClient.Client.Receive(buff, SocketFlags.Peek) == 0)
                            {
                                return false; // Connection was closed by the remote host
                            }
                            else
                            {
                                return true; // Connection is active and data is available
                            }
                        }
                        return true; // Connection appears active
                    }
                    return false;
                }
                catch
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Wraps Connect, also catching the exceptions Connect lets through and returning false for
        /// them.
        /// </summary>
        public bool InitTcpClient(string strServer, int iPortNum)
        {
            Log("Start InitTcpClient...");
            try
            {
                return Connect(strServer, iPortNum);
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in new clsTcpClient: " + ex.Message);
            }
            return false;
        }
        /// <summary>
        /// Connects synchronously while holding m_lock, so sends and a Disconnect from other
        /// threads wait for it. m_bContiue is set true before connecting so a client that was
        /// disconnected can send and read again. The read loop, with a 1000000-byte buffer and the
        /// stream kept in m_networkStream, starts only outside handshaking mode.
        /// </summary>
        public bool Connect(string strServer, int iPortNum)
        {
            Log($"Start TCP Connect to {strServer}:{iPortNum}");
            try
            {
                lock (m_lock)
                {
                    if (m_bIsDisposed) return false;

                    m_bContiue = true;
                    this.m_TCPClient.Connect(strServer, iPortNum);
                    Log("Connected to " + strServer + " : " + iPortNum.ToString());

                    // Enable TCP KeepAlive for connection monitoring (optional)
                    if (m_bShouldGetAck) EnableTcpKeepAlive();

                    if (!m_bHandShakingConnection)
                    {
                        m_receiveBuffer = new Byte[1000000];
                        m_networkStream = m_TCPClient.GetStream();

                        BeginReceive();
                    }
                }
                return true;
            }
            catch (ArgumentNullException ex)
            {
                m_logger.AddExceptionLog("ex in Connect to server : ArgumentNullException: " + ex.Message);
            }
            catch (SocketException ex)
            {
                m_logger.AddExceptionLog("ex in Connect to server : SocketException: " + ex.Message);
            }
            return false;
        }

        private Byte[] m_receiveBuffer;

        private NetworkStream m_networkStream;
        /// <summary>
        /// Starts one asynchronous read. Nothing happens when the object is stopped, not connected
        /// or has no stream, as in handshaking mode. A failure to start is logged and no further
        /// read follows.
        /// </summary>
        private void BeginReceive()
        {
            try
            {
                // Thread safety: Don't start receive if disposed or stopped
                lock (m_lock)
                {
                    if (m_bIsDisposed || !m_bContiue) return;
                    
                    if (m_TCPClient != null && m_networkStream != null && m_TCPClient.Connected)
                    {
                        m_networkStream.BeginRead(m_receiveBuffer, 0,
                            m_receiveBuffer.Length, new AsyncCallback(OnReceived), null);
                    }
                }

            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in BeginReceive: " + ex.Message);
            }
        }
        /// <summary>
        /// Completes a read and splits the text into lines as the server side does, keeping the
        /// unterminated tail for the next read. A read of 0 bytes is only logged: the loop ends
        /// without disconnecting or raising an event. ObjectDisposedException, which follows
        /// closing the stream, is swallowed; other exceptions are logged, and both end the loop.
        /// </summary>
        private void OnReceived(IAsyncResult ar)
        {
            try
            {
                // Thread safety: Check if connection is still valid
                if (m_bIsDisposed || !m_bContiue) return;
                
                // Thread safety: Lock access to network stream
                lock (m_lock)
                {
                    if (m_bIsDisposed || m_networkStream == null) return;
                }

                int numBytes = m_networkStream.EndRead(ar);
                if (numBytes > 0)
                {
                    // Convert incoming data to string and buffer it
                    string sData = Encoding.UTF8.GetString(m_receiveBuffer, 0, numBytes);
                    m_accumulatedData.Append(sData);

                    // Process complete messages
                    string accumulatedString = m_accumulatedData.ToString();
                    int lineEndIndex;

                    while ((lineEndIndex = accumulatedString.IndexOfAny(new char[] { '\r', '\n' })) >= 0)
                    {
                        // Extract complete message
                        string strMsg = accumulatedString.Substring(0, lineEndIndex).Replace("\r", "").Replace("\n", "");
                        
                        // Remove the processed message including line ending
                        accumulatedString = accumulatedString.Substring(lineEndIndex + 1);

                        // Process the complete message
                        if (!string.IsNullOrEmpty(strMsg))
                        {
                            // When acknowledgements are expected, echoed check packets only set
                            // m_bGetAck and are not passed on; otherwise they reach
                            // m_eventReceived like any other line.
                            if (m_bShouldGetAck)
                            {
                                if (strMsg == "PACKET_FOR_CHECK_CONNECTION")
                                {
                                    // Reset acknowledgment flag - don't log this to avoid spam
                                    m_bGetAck = true;
                                }
                                else
                                {
                                    Log("Received : " + strMsg);
                                    // The comparison is exact, trailing space included, since CR
                                    // and LF are the only characters stripped; the prompt line
                                    // still reaches m_eventReceived after the password is sent.
                                    if (strMsg == clsGlobal.g_cEnterPass)
                                    {
                                        SendMsg(m_strPassword);
                                    }
                                    m_eventReceived?.Invoke(strMsg);
                                }
                            }
                            else
                            {
                                Log("Received : " + strMsg);
                                if (strMsg == clsGlobal.g_cEnterPass)
                                {
                                    SendMsg(m_strPassword);
                                }
                                m_eventReceived?.Invoke(strMsg);
                            }
                        }
                    }

                    // Update accumulated data with remaining incomplete data
                    m_accumulatedData.Clear();
                    m_accumulatedData.Append(accumulatedString);

                    // Continue receiving
                    BeginReceive();
                }
                else
                {
                    // Connection closed gracefully
                    Log("Connection closed by server");
                }
            }
            catch (ObjectDisposedException)
            {
                // Expected when connection is closed - don't log as error
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in OnReceived: " + ex.Message);
            }
        }

        /// <summary>
        /// Sends the password and, when the reply contains "pass" in any letter case, such as a
        /// repeated prompt, sends it once more, then sleeps 1500 ms. Each exchange waits 500 ms and
        /// reads for up to 2000 ms, so the call can block for about 2 × 2.5 s + 1.5 s = 6.5 s.
        /// </summary>
        public void PassWelCome()
        {
            string strResponse = "";
            SendMsgAndWaitForResponse(m_strPassword, ref strResponse);
            if (strResponse.ToLower().Contains("pass"))
            {
                SendMsgAndWaitForResponse(m_strPassword, ref strResponse);
            }
            System.Threading.Thread.Sleep(1500);
        }

        /// <summary>
        /// Receives a response from the server. Useful for listening to server messages after sending a request.
        /// </summary>
        /// <param name="timeoutMilliseconds">Timeout in milliseconds to wait for response (default: 5000ms)</param>
        /// <returns>The response string from the server</returns>
        public string ReceiveResponse(int timeoutMilliseconds = 5000)
        {
            try
            {
                if (m_TCPClient == null || !m_TCPClient.Connected)
                {
                    Log("ReceiveResponse: Not connected", 2);
                    return "";
                }
                
                NetworkStream stream = m_TCPClient.GetStream();
                int oldReadTimeout = stream.ReadTimeout;
                // The timeout is set on the stream for this call only and put back in the finally
                // block below.
                stream.ReadTimeout = timeoutMilliseconds;
                
                byte[] tempBuffer = new byte[8192];
                StringBuilder receivedData = new StringBuilder();
                
                try
                {
                    // Reads until a timeout, a read of 0 bytes, or a read shorter than the
                    // 8192-byte buffer. Example: a 100-byte reply stops after one read, while
                    // exactly 8192 bytes lead to another read that waits up to the timeout.
                    while (true)
                    {
                        int bytesRead = 0;
                        try
                        {
                            // Only a timeout ends the loop quietly; any other failure reaches the
                            // outer catch, and "" is returned.
                            bytesRead = stream.Read(tempBuffer, 0, tempBuffer.Length);
                        }
                        catch (System.IO.IOException ex) when (ex.InnerException is System.Net.Sockets.SocketException socketEx && socketEx.SocketErrorCode == System.Net.Sockets.SocketError.TimedOut)
                        {
                            // ReadTimeout on NetworkStream throws IOException with TimedOut SocketError as inner exception
                            break;
                        }
                        
                        if (bytesRead == 0)
                        {
                            // No more data
                            break;
                        }
                        
                        receivedData.Append(Encoding.UTF8.GetString(tempBuffer, 0, bytesRead));
                        
                        // If we got less than buffer size, we've likely read all available data
                        if (bytesRead < tempBuffer.Length)
                        {
                            break;
                        }
                    }
                }
                finally
                {
                    // Restore original timeout - handle potential ObjectDisposedException
                    try
                    {
                        stream.ReadTimeout = oldReadTimeout;
                    }
                    catch
                    {
                        // Ignore if stream is already disposed
                    }
                }
                
                // Returns the raw text, with CR/LF and possibly several lines, or "" when nothing
                // arrived; only non-empty text raises m_eventReceived.
                string response = receivedData.ToString();
                if (!string.IsNullOrEmpty(response))
                {
                    m_eventReceived?.Invoke(response);
                    Log("Receive response: " + response.Length + " bytes received");
                }
                
                return response;
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in ReceiveResponse: " + ex.Message);
                return "";
            }
        }

        /// <summary>
        /// Appends CR/LF and writes synchronously under m_lock, so sends from the timer, the read
        /// loop and callers do not interleave. ASCII encoding turns characters outside ASCII into
        /// '?'. Failures are logged, not rethrown.
        /// </summary>
        public void SendMsg(string strMsg)
        {
            try
            {
                // Thread safety: Don't send if disposed or stopped
                lock (m_lock)
                {
                    if (m_bIsDisposed || !m_bContiue) return;
                    
                    // Any message equal to the password is masked in the logs, whatever it is sent
                    // for; m_eventSent still receives the real text.
                    bool bIsPassword = !string.IsNullOrEmpty(m_strPassword) && strMsg == m_strPassword;
                    strMsg = strMsg + "\r\n";
                    Byte[] sendBytes = Encoding.ASCII.GetBytes(strMsg);

                    NetworkStream networkStream = m_TCPClient.GetStream();
                    networkStream.Write(sendBytes, 0, sendBytes.Length);
                    m_eventSent?.Invoke(strMsg);

                    if (bIsPassword)
                    {
                        m_logger.AddReportLog("Sent: <password>", 1);
                        Log("Sent: <password>");
                    }
                    else
                    {
                        // The report log gets the bytes in hex and Log gets the text, so "OK" is
                        // logged as 4F-4B-0D-0A.
                        m_logger.AddReportLog("Sent: " + BitConverter.ToString(sendBytes), 1);
                        Log("Sent: " + strMsg);
                    }
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in send: " + ex.Message);
            }
        }
        /// <summary>
        /// Sets 1000 ms send and receive timeouts on the socket, which stay in effect afterwards,
        /// then sends, waits 500 ms and reads for up to 2000 ms. CR and LF are removed from the
        /// reply, so "A\r\nB\r\n" comes back as "AB". If an exception is thrown before the
        /// assignment, strResponse keeps the value it came in with.
        /// </summary>
        public void SendMsgAndWaitForResponse(string strMsg, ref string strResponse)
        {
            try
            {
                m_TCPClient.ReceiveTimeout = 1000;
                m_TCPClient.SendTimeout = 1000;

                SendMsg(strMsg);
                System.Threading.Thread.Sleep(500);
                strResponse = ReceiveResponse(2000);

                strResponse = strResponse.Replace("\r", "");
                strResponse = strResponse.Replace("\n", "");
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex in SendMsgAndWaitForResponse: " + ex.Message);
            }
        }
        /// <summary>
        /// Stops the read loop, sends and timer ticks through m_bContiue, then closes the stream
        /// before the socket and sets both to null, all under m_lock. The object is not marked
        /// disposed, so the timer's reconnection can still install a new TcpClient; a later Connect
        /// needs m_TCPClient replaced first in the same way.
        /// </summary>
        public void Disconnect()
        {
            lock (m_lock)
            {
                if (m_bIsDisposed) return;
                
                m_bContiue = false;
                StopConnectionTimer();

                // Close network stream first
                try
                {
                    if (m_networkStream != null)
                    {
                        m_networkStream.Close();
                        m_networkStream = null;
                    }
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex disposing NetworkStream: " + ex.Message, 1);
                }

                // Then close TCP client
                try
                {
                    if (m_TCPClient != null)
                    {
                        m_TCPClient.Close();
                        m_TCPClient = null;
                    }
                }
                catch (Exception ex)
                {
                    m_logger.AddExceptionLog("ex disposing TcpClient: " + ex.Message, 1);
                }

                Log("Close TcpClient.");
            }
        }
        /// <summary>
        /// Marks the object disposed and stopped under m_lock, which makes later Disconnect,
        /// Connect, SendMsg and read-loop calls return early. It then closes the stream, the socket
        /// and the timer outside the lock. Repeated calls return at the first check.
        /// </summary>
        public void Dispose()
        {
            lock (m_lock)
            {
                if (m_bIsDisposed) return; // Already disposed
                
                m_bIsDisposed = true;
                m_bContiue = false;
                
            }

            // Close network stream first
            try
            {
                if (m_networkStream != null)
                {
                    m_networkStream.Close();
                    m_networkStream = null;
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex disposing NetworkStream: " + ex.Message, 1);
            }

            // Then close TCP client
            try
            {
                if (m_TCPClient != null)
                {
                    m_TCPClient.Close();
                    m_TCPClient = null;
                }
            }
            catch (Exception ex)
            {
                m_logger.AddExceptionLog("ex disposing TcpClient: " + ex.Message, 1);
            }

            StopConnectionTimer();
            Log("Close TcpClient.");
        }

        /// <summary>
        /// Reports only TcpClient.Connected, which reflects the last socket operation; IsConnected
        /// probes the socket instead.
        /// </summary>
        public bool Connected()
        {
            return (m_TCPClient != null && m_TCPClient.Connected);
        }
    }
}
