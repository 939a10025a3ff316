/*
 * Keeps an invisible form that holds one TCP connection to a telephony server, turns the text
 * messages it receives into popup windows for calls, and stacks those windows from the
 * bottom-right corner of the primary screen. StartAsync connects and reconnects, reads the XML
 * subject catalogue, starts the background processing task, then subscribes m_Client_Rec.
 * m_Client_Rec filters each message, puts it on a queue and releases a semaphore.
 * ProcessMessagesAsync takes messages off that queue and passes them one at a time to
 * OnMainJobDelegate on the GUI thread, which decodes '$' packets in mode 1 and '|' key=value
 * records in any other mode. Open windows live in a static list guarded by locks, and ExitPopUp or
 * ExitPopUpAsync stop the task and release the connection.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Ports;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Diagnostics;
using System.Collections.Concurrent;
using System.Threading.Tasks;
using System.Threading;
using LanriLio;
using BriraTix;
using BRIREVEL;
using MSITelsaCoDBMng;
using MSISQL;
using MSIAuthentication;
using System.Drawing;
using static BrabeZa.clsMng;
using System.Linq;


namespace BrabeZa
{




    /// <summary>
    /// Derives from Form so that it owns a window handle: InvokeRequired and BeginInvoke need that
    /// handle to move decoding onto the thread that created the form, and the constructor keeps the
    /// form hidden. Many fields are static (window list, TCP client, mode, user, connection
    /// string), so they are shared by every instance and are overwritten by the last constructor or
    /// connection.
    /// </summary>
    public class clsMng : Form
    {
        /// <summary>
        /// Subject catalogue filled by CMsgXmlReader.Read in StartAsync and handed to every
        /// CMsgPacket as its group list. ShouldIgnorePacket and DecodeReceivedMsgFromCentralizer
        /// both need it, which is why m_Client_Rec is subscribed only after a successful read.
        /// </summary>
        private static CXmlStructure.SubjectXmlDoc m_XmlGroupSubject;
        public static string m_strConnectionString;

        /// <summary>
        /// 1 selects '$' packet decoding and port 3022; any other value selects '|' record decoding
        /// and port 4023. GetTcpPortNumber overwrites it from the database setting before each
        /// connection.
        /// </summary>
        public static int m_iMode = 1;
        public static clsUser m_User;

        /// <summary>
        /// Working-area size of the primary screen, stored by GetScreen after each connection. It
        /// is static so that the static ArrangeWindows can read it, and it stays 0 until the first
        /// connection succeeds.
        /// </summary>
        private static int m_iHeightScreen;
        private static int m_iWidthScreen;
        /// <summary>
        /// Size of one popup cell, used as the grid pitch. For example, a working area 1040 high
        /// gives 1040 / 145 = 7 rows, and one 1920 wide gives 1920 / 260 = 7 columns.
        /// </summary>
        private const int m_iHeightPopupWindow = 145;
        private const int m_iWidthPopupWindow = 260;

        /// <summary>
        /// Open popups in creation order. Finds and creates in the decoders, and the removal in
        /// FWindow_m_evtCloseWin, take lock(m_listWindows). SetPositionOfWindowOnScreen places each
        /// new window relative to the last entry in this list.
        /// </summary>
        private static List<frmPopup> m_listWindows = new List<frmPopup>();
        /// <summary>
        /// One log per card and channel, created on first use by AddPerChannelLog. The exit methods
        /// close the log files but keep the entries in the list.
        /// </summary>
        public static List<clsChannelLog> m_listPerChannelLog = new List<clsChannelLog>();
        /// <summary>
        /// Cache of recorder-server paths, loaded in StartAsync and extended by GetRecorderServer
        /// whenever a lookup misses.
        /// </summary>
        private List<clsRecordServer> m_listRecorderServer = new List<clsRecordServer>();
        /// <summary>
        /// Keeps the StartAsync loops running, and makes both decoders drop packets once it is
        /// false. Only the exit methods set it to false, and nothing shown sets it back to true.
        /// </summary>
        private bool m_bContinue = true;

        /// <summary>
        /// The single live connection, replaced on every reconnect. It is static, so it is shared
        /// across instances.
        /// </summary>
        private static clsTcpClient m_TcpClient;

        // Async message processing with Task for lifecycle observability
        private Task _processingTask;           // Task representing the active processing lifecycle
        /// <summary>
        /// Recreated for each connection by RestartProcessing, then disposed and set to null by the
        /// exit methods. m_Client_Rec reads it with ?. so that a null source does not throw at the
        /// check.
        /// </summary>
        private CancellationTokenSource _cts;   // Cancellation token for coordinated shutdown
        /// <summary>
        /// Counting semaphore that starts at 0 and gets one Release per message enqueued. The
        /// consumer empties the whole queue after each wait, so any counts left over only cause
        /// passes that find the queue empty.
        /// </summary>
        private SemaphoreSlim _signal;          // Signals when messages are available  
        /// <summary>
        /// True only while an exit method is running. m_Client_Rec and both decoders return at once
        /// while it is set, and each exit method sets it back to false at its end.
        /// </summary>
        private bool m_bInShutdown = false;     // Flag to abort invokes during shutdown
        /// <summary>
        /// Filled by m_Client_Rec on whatever thread raises the client's receive event, and emptied
        /// by ProcessMessagesAsync on a pool thread. ConcurrentQueue lets both sides work without a
        /// lock.
        /// </summary>
        private ConcurrentQueue<string> _messageQueue = new ConcurrentQueue<string>();
        /// <summary>
        /// Once 10,000 messages are pending, new arrivals are discarded and counted as dropped; the
        /// older messages already waiting are kept.
        /// </summary>
        private const int MaxQueueSize = 10000; // Cap at 10k messages
        
        // Diagnostics properties
        public int ThreadId { get { return m_iThreadId; } }
        private int m_iThreadId = 0;            // Thread ID for diagnostics
        /// <summary>
        /// Counters updated with Interlocked because the producer and consumer run on different
        /// threads. Queued counts accepted messages, Processed counts messages taken off the queue
        /// and handed on, and Dropped counts queue-full rejections and exceptions in m_Client_Rec.
        /// ExitPopUpAsync logs all three.
        /// </summary>
        private long _messagesQueued = 0;
        private long _messagesProcessed = 0;
        private long _messagesDropped = 0;

        /// <summary>
        /// m_GeneralLog records message handling and shutdown. m_PopupLog records connection
        /// attempts and state.
        /// </summary>
        public BriraTix.clsLog m_GeneralLog;
        public BriraTix.clsLog m_PopupLog;
        /// <summary>
        /// Raised when a popup raises the event of the same name. CreateWindow wires every popup to
        /// the NewWindow_* forwarders below, which pass the arguments through to the manager's own
        /// subscribers.
        /// </summary>
        public event delShowRecords m_evtShowRecords;
        public event delShowFacturs m_evtShowFacturs;
        public event delShowFinancialDocuments m_evtShowFinancialDocument;
        public event delShowInteraction m_evtShowInteraction;
        public delegate void delShowRecords(string strWhere, bool bInCurrentMonth);
        public delegate void delShowFacturs(int iCompanyPersonId);
        public delegate void delShowFinancialDocuments(int iCompanyPersonId);
        public delegate void delShowInteraction(int iCompanyPersonId);

        public delegate void CloseAllWindowHandler();
        /// <summary>
        /// Static, so subscribers hear RaisedCloseAllWindow whichever instance created the windows.
        /// </summary>
        public static event CloseAllWindowHandler m_eventCloseAllWindow;
        /// <summary>
        /// Raises the event, then calls SetStopSaveCentralizer on the first window while any
        /// remain. Count drops only when a window leaves the list, which in this class happens in
        /// FWindow_m_evtCloseWin when the window raises m_evtCloseWin. All exceptions are
        /// swallowed.
        /// </summary>
        public static void RaisedCloseAllWindow()
        {
            try
            {
                CloseAllWindowHandler tmpHandler;
                // Assign the existing delegate to the temporary variable
                tmpHandler = m_eventCloseAllWindow;
                // Event will be null if there are no subscribers
                if (tmpHandler != null)
                {
                    // Call the event
                    tmpHandler();
                }

                while (m_listWindows.Count > 0)
                {
                    m_listWindows[0].SetStopSaveCentralizer();
                }
            }
            catch
            {
            }
        }
        /// <summary>
        /// Entry point for each queued message, run through InvokeAsync or called directly by
        /// ProcessMessagesAsync. The popup setting is read from the database for every message, and
        /// when it is off the message is discarded. The decoders' return values are ignored, and
        /// their exceptions (for example from a missing data index or a non-numeric value) end up
        /// in the catch here and are logged.
        /// </summary>
        public void OnMainJobDelegate(string strMsg)
        {
            m_GeneralLog.AddReportLog("Start OnMainJobDelegate - strMsg: " + strMsg, 1, 3);
            try
            {
                bool bShowPopUpWindow = GetShowPopUpWindowSetting();
                if (bShowPopUpWindow)
                {
                    if (m_iMode == 1)
                    {
                        DecodeReceivedMsgFromCentralizer(strMsg);
                    }
                    else
                    {
                        DecodeReceivedMsgFromCallCenter(strMsg);
                    }
                }
            }
            catch (Exception ex)
            {
                m_GeneralLog.AddExceptionLog("OnMainJobDelegate exception: " + ex.Message, 1, 3);
            }
        }
        /// <summary>
        /// Only stores the connection data and creates the two logs; connecting is left to
        /// StartAsync. Because m_strConnectionString and m_User are static, a second instance
        /// replaces the values the first one stored.
        /// </summary>
        public clsMng(string strConnectionString, string strUserTF_Id, int iUserId, string strPassword)
        {
            InitializeComponent();
            Visible = false;
            Opacity = 0;

            m_strConnectionString = strConnectionString;
            m_User = new clsUser(strUserTF_Id, iUserId, strPassword);

            m_GeneralLog = new clsLog("BrabeZa\\GeneralLog");
            m_GeneralLog.AddReportLog("creating " + "BrabeZa\\GeneralLog" + " for log", 1, 3);
            m_PopupLog = new clsLog("BrabeZa\\Centralizer_Connection");
            m_PopupLog.AddReportLog("creating " + "BrabeZa\\Centralizer_Connection" + " for log", 1, 3);
        }
        /// <summary>
        /// Runs the synchronous cleanup when the form closes; any exception is swallowed so closing
        /// is not interrupted.
        /// </summary>
        void clsMng_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                ExitPopUp();
            }
            catch
            { }
        }
        /// <summary>
        /// Shuts down in a fixed order. First the shutdown flag stops new packets, then the loop
        /// flag ends StartAsync. Cancelling and releasing the semaphore wake a processor blocked in
        /// WaitAsync, and its end is awaited for at most 5 s without blocking the caller. Only then
        /// are the client unsubscribed and disposed, the queue emptied and the token source and
        /// semaphore disposed. Disposing earlier would leave the processor waiting on a disposed
        /// semaphore.
        /// </summary>
        public async Task ExitPopUpAsync()
        {
            try
            {
                int iThreadCountBefore = Process.GetCurrentProcess().Threads.Count;
                m_GeneralLog.AddReportLog($"ExitPopUpAsync: Thread count before cleanup: {iThreadCountBefore}", 1, 3);
                
                // Set shutdown flag to abort any in-flight Invokes
                m_bInShutdown = true;
                m_GeneralLog.AddReportLog("ExitPopUpAsync: Shutdown flag set to true", 1, 3);
                
                // Only the files are closed; the entries stay in m_listPerChannelLog.
                for (int i = 0; i < m_listPerChannelLog.Count; i++)
                {
                    m_listPerChannelLog[i].m_LogFile.Close();
                }
                
                // Signal main loop to stop
                m_bContinue = false;
                
                // Cancel the processing task
                if (_cts != null)
                {
                    // Cancelling makes WaitAsync(ct) throw OperationCanceledException, which
                    // ProcessMessagesAsync catches to leave its loop.
                    _cts.Cancel();
                    m_GeneralLog.AddReportLog("ExitPopUpAsync: Cancellation requested", 1, 3);
                }
                
                // Wake up the processor if it's waiting
                if (_signal != null)
                {
                    // Release can throw, for example on a semaphore already at its maximum count
                    // or already disposed; the empty catch keeps shutdown going.
                    try { _signal.Release(); } catch { }
                }
                
                // Wait for processing task with timeout
                if (_processingTask != null)
                {
                    try
                    {
                        // WhenAny finishes when the task ends or after 5000 ms, whichever comes
                        // first. Comparing the returned task with _processingTask tells which of
                        // the two finished. On timeout the task keeps running while the resources
                        // below are disposed anyway.
                        var completedTask = await Task.WhenAny(_processingTask, Task.Delay(5000)); // 5 second timeout
                        if (completedTask == _processingTask)
                        {
                            m_GeneralLog.AddReportLog("ExitPopUpAsync: Processing task finished successfully", 1, 3);
                        }
                        else
                        {
                            m_GeneralLog.AddReportLog("ExitPopUpAsync: Processing task did not finish in 5 seconds", 1, 3);
                        }
                    }
                    catch (Exception ex)
                    {
                        m_GeneralLog.AddExceptionLog("ExitPopUpAsync task wait exception: " + ex.Message, 1, 3);
                    }
                }
                
                // **CRITICAL: Unsubscribe from TCP client event before disposing**
                if (m_TcpClient != null)
                {
                    // Removing with a new delegate instance works because delegates compare equal
                    // when their target object and method match.
                    m_TcpClient.m_eventReceived -= new clsTcpClient.RecHandler(m_Client_Rec);
                    m_GeneralLog.AddReportLog("ExitPopUpAsync: Unsubscribed from m_eventReceived", 1, 3);
                    
                    m_TcpClient.Dispose();
                    m_TcpClient = null;
                }
                
                // Clear remaining queue
                m_GeneralLog.AddReportLog("ExitPopUpAsync: Clearing message queue", 1, 3);
                // Messages still queued are thrown away here; they are not added to
                // _messagesDropped.
                while (!_messageQueue.IsEmpty)
                {
                    _messageQueue.TryDequeue(out _);
                }
                
                // Dispose Task resources
                if (_cts != null)
                {
                    _cts.Dispose();
                    _cts = null;
                }
                if (_signal != null)
                {
                    _signal.Dispose();
                    _signal = null;
                }
                // Clearing the flag lets packets through again after a later RestartProcessing,
                // while m_bContinue stays false, so StartAsync's loop does not resume by itself.
                m_bInShutdown = false;
                
                // The process thread counts before and after cleanup are only logged, so that
                // thread use can be compared.
                int iThreadCountAfter = Process.GetCurrentProcess().Threads.Count;
                m_GeneralLog.AddReportLog($"ExitPopUpAsync: Thread count after cleanup: {iThreadCountAfter}", 1, 3);
                m_GeneralLog.AddReportLog($"ExitPopUpAsync: Final metrics - Queued: {_messagesQueued}, Processed: {_messagesProcessed}, Dropped: {_messagesDropped}", 1, 3);
            }
            catch (Exception ex)
            {
                m_GeneralLog.AddExceptionLog("ExitPopUpAsync exception: " + ex.Message, 1, 3);
            }
        }

        /// <summary>
        /// Blocking counterpart used by FormClosing. Both flags are set before the logs close, and
        /// the task is waited on only if it has not completed, with a blocking Wait of at most 3 s.
        /// While the calling thread blocks, no BeginInvoke callback posted to it can run, so the
        /// timeout bounds how long closing can hang.
        /// </summary>
        public void ExitPopUp()
        {
            try
            {
                m_GeneralLog.AddReportLog("ExitPopUp: Starting synchronous cleanup", 1, 3);
                m_bInShutdown = true;
                m_bContinue = false;

                for (int i = 0; i < m_listPerChannelLog.Count; i++)
                {
                    m_listPerChannelLog[i].m_LogFile.Close();
                }

                // Cancel the processing task
                if (_cts != null)
                {
                    _cts.Cancel();
                }

                // Wake up the processor
                if (_signal != null)
                {
                    try { _signal.Release(); } catch { }
                }

                // Wait briefly for task to complete
                if (_processingTask != null && !_processingTask.IsCompleted)
                {
                    m_GeneralLog.AddReportLog("ExitPopUp: Waiting for task to complete (max 3s)...", 1, 3);
                    // Wait returns false when 3000 ms pass before the task ends; cleanup then goes
                    // on with the task still running.
                    bool completed = _processingTask.Wait(3000); // 3 second timeout
                    if (!completed)
                    {
                        m_GeneralLog.AddReportLog("ExitPopUp: Task did not complete in 3s, continuing anyway", 1, 3);
                    }
                }

                // **CRITICAL: Unsubscribe from TCP client event before disposing**
                if (m_TcpClient != null)
                {
                    m_TcpClient.m_eventReceived -= new clsTcpClient.RecHandler(m_Client_Rec);
                    m_GeneralLog.AddReportLog("ExitPopUp: Disposing TCP client", 1, 3);
                    m_TcpClient.Dispose();
                    m_TcpClient = null;
                }

                // Clear remaining queue
                while (!_messageQueue.IsEmpty)
                {
                    _messageQueue.TryDequeue(out _);
                }

                // Dispose Task resources
                _cts?.Dispose();
                // _cts and _signal are set to null so that m_Client_Rec and a later
                // RestartProcessing see that no processing is running.
                _cts = null;
                _signal?.Dispose();
                _signal = null;
                m_bInShutdown = false;

                m_GeneralLog.AddReportLog("ExitPopUp: Cleanup complete", 1, 3);
            }
            catch (Exception ex)
            {
                m_GeneralLog.AddExceptionLog("ExitPopUp exception: " + ex.Message, 1, 3);
            }
        }

        // Background task that processes messages from the queue
        private async Task ProcessMessagesAsync(CancellationToken ct)
        {
            m_GeneralLog.AddReportLog($"ProcessMessagesAsync: Task started (ID: {Task.CurrentId})", 1, 3);
            
            try
            {
                // Only OperationCanceledException ends the loop quietly. Any other exception, such
                // as one carried by a faulted InvokeAsync task, reaches the outer catch, which
                // logs it and ends the task until RestartProcessing starts a new one.
                while (!ct.IsCancellationRequested)
                {
                    try
                    {
                        // Wait for signal that messages are available
                        await _signal.WaitAsync(ct).ConfigureAwait(false);
                        
                        // Process all available messages
                        while (_messageQueue.TryDequeue(out string strMsg))
                        {
                            m_GeneralLog.AddReportLog("Processing: " + strMsg, 1, 3);
                            
                            // The check sits after the dequeue, so at most one message is taken
                            // and then discarded once shutdown starts.
                            if (ct.IsCancellationRequested)
                                break;
                            
                            // Counted before being handed over, so a message whose handler later
                            // fails still counts as processed.
                            Interlocked.Increment(ref _messagesProcessed);
                            
                            // Use async invoke to GUI thread for packet processing
                            if (this.InvokeRequired)
                            {
                                // Awaiting here holds the next message back until the GUI thread
                                // has finished this one.
                                await InvokeAsync(m_MainJobDelegate, new object[] { strMsg });
                            }
                            else
                            {
                                // InvokeRequired is false both on the creating thread and when no
                                // window handle has been created yet. In the second case
                                // OnMainJobDelegate runs right here on the pool thread.
                                OnMainJobDelegate(strMsg);
                            }
                        }
                    }
                    catch (OperationCanceledException)
                    {
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                m_GeneralLog.AddExceptionLog("ProcessMessagesAsync exception: " + ex.Message, 1, 3);
            }
            
            m_GeneralLog.AddReportLog($"ProcessMessagesAsync: Task exiting (CancellationRequested: {ct.IsCancellationRequested})", 1, 3);
        }

        // Helper method to safely invoke delegates on GUI thread with cancellation support
        private Task InvokeAsync(Delegate method, params object[] args)
        {
            var tcs = new TaskCompletionSource<bool>();
            
            // Check if form is disposed or handle is not created
            if (IsDisposed || !IsHandleCreated)
            {
                tcs.SetResult(true); // Complete gracefully
                return tcs.Task;
            }
            
            try
            {
                BeginInvoke(new Action(() => 
                {
                    try
                    {
                        if (!IsDisposed && IsHandleCreated)
                        {
                            method.DynamicInvoke(args);
                        }
                        tcs.SetResult(true);
                    }
                    catch (Exception ex)
                    {
                        tcs.SetException(ex);
                    }
                }));
            }
            catch (Exception ex)
            {
                // BeginInvoke failed - handle gracefully
                tcs.SetException(ex);
            }
            
            return tcs.Task;
        }

        // Restart message processing when needed
        private void RestartProcessing()
        {
            try
            {
                m_GeneralLog.AddReportLog("RestartProcessing: Restarting message processing task...", 1, 3);
                
                // Cancel existing task if any
                _cts?.Cancel();
                _cts?.Dispose();
                
                // Recreate Task resources
                _cts = new CancellationTokenSource();
                // Starts at 0 so the processor waits until the first Release; the int.MaxValue cap
                // means Release practically never exceeds the maximum.
                _signal = new SemaphoreSlim(0, int.MaxValue);
                
                // Start new processing task
                _processingTask = Task.Run(() => ProcessMessagesAsync(_cts.Token));
            }
            catch (Exception ex)
            {
                m_GeneralLog.AddExceptionLog("RestartProcessing exception: " + ex.Message, 1, 3);
            }
        }

        // Fast receive handler - only enqueue messages for processing
        private void m_Client_Rec(string strMsg)
        {
            // Enqueue message for background processing with quick filtering
            try
            {
                // Drop if in shutdown mode or task is cancelled
                if (m_bInShutdown || _cts?.IsCancellationRequested == true)
                {
                    return;
                }
                
                // Filter out packets that we will ignore anyway
                if (ShouldIgnorePacket(strMsg))
                {
                    return; // Don't even queue packets we will ignore
                }
                
                // Cap queue size to prevent unbounded growth
                if (_messageQueue.Count >= MaxQueueSize)
                {
                    Interlocked.Increment(ref _messagesDropped);
                    return;
                }
                
                m_GeneralLog.AddReportLog("m_Client_Rec: " + strMsg, 1, 3);
                _messageQueue.Enqueue(strMsg);
                Interlocked.Increment(ref _messagesQueued);
                _signal.Release(); // Signal background task
            }
            catch
            {
                Interlocked.Increment(ref _messagesDropped);
            }
        }

        // Quick filter to avoid parsing packets we will ignore
        private bool ShouldIgnorePacket(string strMsg)
        {
            try
            {
                // Quick checks without full parsing
                string[] strValues = strMsg.Split('$');
                if (strValues.Length != 4) return false;
                
                string strPacket = strValues[3];
                CMsgPacket Pkt = new CMsgPacket(null, CMsgPacket.eTypeProject.CenterOne, CMsgPacket.eTypeProject.CenterOne, m_XmlGroupSubject.GroupList, strPacket, true);
                if (!Pkt.m_bValid) return false;
                
                // Only filter CallWindow STOP packets for non-existent windows
                if (Pkt.m_Subject.Name != ("CallWindow")) return false;
                
                string strValue = Pkt.m_listData[0].m_strValue;
                // The status is compared as the decimal text of the enum's integer value, the same
                // way DecodeReceivedMsgFromCentralizer compares it.
                bool bRing = (strValue == ((int)eRingingStatus.Ring).ToString());
                bool bStop = (strValue == ((int)eRingingStatus.Stop).ToString());
                
                if (!bRing && !bStop) return false;
                
                ulong iCard = Pkt.m_iCardJumper;
                int iChannel = Pkt.m_iIndexValue;
                
                // Quick window existence check
                frmPopup w;
                // The lock is needed because this runs on the receive thread while the GUI thread
                // may be adding or removing windows.
                lock (m_listWindows)
                {
                    w = FindWindow(iCard, iChannel, strValues[0], strValues[1], strValues[2]);
                }
                
                // If it's a STOP and window doesn't exist, ignore it
                if (bStop && w == null)
                {
                    m_GeneralLog.AddReportLog($"ShouldIgnorePacket: Ignoring STOP - window already closed. Card={iCard}, Channel={iChannel}", 1, 3);
                    return true;
                }
                
                return false;
            }
            catch (Exception ex)
            {
                m_GeneralLog.AddExceptionLog("ShouldIgnorePacket exception: " + ex.Message, 1, 3);
                return false;
            }
        }

        private void OnReadQueueOfTcpReceived()
        {
            m_GeneralLog.AddReportLog("OnReadQueueOfTcpReceived: This method is deprecated, use ProcessMessagesAsync instead", 1, 3);
        }
        /// <summary>
        /// Expects identifier$physicalLayer$channelName$packet. It returns false in shutdown, for a
        /// field count other than 4 and for invalid packets, and true for any other valid packet
        /// whether or not a window handles it. Every valid packet is written to its channel's log
        /// before the window lookup. A window is created only by a CallWindow packet whose first
        /// value is Ring; other packets for a card and channel with no window are logged and then
        /// ignored.
        /// </summary>
        bool DecodeReceivedMsgFromCentralizer(string strRec)
        {
            m_GeneralLog.AddReportLog("DecodeReceivedMsgFromCentralizer: " + strRec, 1, 3);
            
            // Early exit if shutting down or should not continue
            if (m_bInShutdown)
            {
                m_GeneralLog.AddReportLog("DecodeReceivedMsgFromCentralizer: Ignoring packet - in shutdown mode", 1, 3);
                return false;
            }
            
            if (!m_bContinue)
            {
                m_GeneralLog.AddReportLog("DecodeReceivedMsgFromCentralizer: Ignoring packet - m_bContinue is false", 1, 3);
                return false;
            }
            
            m_GeneralLog.AddReportLog("Waited to be decoded: " + strRec, 1, 3);
            string[] strValues = strRec.Split('$');
            if (strValues.Length == 4)
            {
                string strTelsaRecorderIdentifier = strValues[0];
                string strPhysicalLayerId = strValues[1];
                string strChannelName = strValues[2];
                string strMsg = strValues[3];

                // The packet text is parsed against the catalogue read in StartAsync; m_bValid
                // tells whether parsing succeeded.
                CMsgPacket Pkt = new CMsgPacket(null, CMsgPacket.eTypeProject.CenterOne, CMsgPacket.eTypeProject.CenterOne, m_XmlGroupSubject.GroupList, strMsg, true);
                if (Pkt.m_bValid)
                {
                    m_GeneralLog.AddReportLog("Valid Packet String: " + strMsg, 1, 3);
                    ulong iCard = Pkt.m_iCardJumper;
                    int iChannel = Pkt.m_iIndexValue;
                    AddPerChannelLog(iCard, iChannel, "Rec Packet: " + Pkt.m_TextPacket);
                    
                    frmPopup w;
                    // Find window first time
                    lock (m_listWindows)
                    {
                        w = FindWindow(iCard, iChannel, strTelsaRecorderIdentifier, strPhysicalLayerId, strChannelName);
                    }
                    
                    // Check if we should create a new window
                    if (w == null && Pkt.m_Subject.Name == ("CallWindow") && Pkt.m_listData[0].m_strValue == ((int)eRingingStatus.Ring).ToString())
                    {
                        m_GeneralLog.AddReportLog($"Window was not existed, must be created : Card={iCard}, Channel={iChannel}", 1, 3);
                        
                        // **CRITICAL: Re-check inside lock to prevent race condition**
                        // Another thread might have created the window while we were waiting for the lock
                        lock (m_listWindows)
                        {
                            frmPopup w2 = FindWindow(iCard, iChannel, strTelsaRecorderIdentifier, strPhysicalLayerId, strChannelName);
                            if (w2 == null)
                            {
                                // Still not found, safe to create
                                w = CreateWindow(iCard, iChannel, strTelsaRecorderIdentifier, strPhysicalLayerId, strChannelName);
                            }
                            else
                            {
                                // Another thread created it, use that one
                                m_GeneralLog.AddReportLog($"Window was created by another thread while waiting for lock : Card={iCard}, Channel={iChannel}", 1, 3);
                                w = w2;
                            }
                        }
                    }
                    else if (w != null)
                    {
                        m_GeneralLog.AddReportLog($"Window was existed: Card={iCard}, Channel={iChannel}", 1, 3);
                    }

                    if (w != null)
                    {
                        // Updated on every packet, not only when the window is created, so the
                        // window always holds the identifier and channel name from the latest
                        // packet.
                        w.SetGeneralInfo(iCard, iChannel, strTelsaRecorderIdentifier, strChannelName);

                        m_GeneralLog.AddReportLog("Subject Name : " + Pkt.m_Subject.Name, 1, 3);
                        // A subject name not listed below changes nothing on the window, but the
                        // method still returns true.
                        switch (Pkt.m_Subject.Name)
                        {
                            case ("CallWindow"):
                            {
                                // If the window is no longer in the list, execution falls through
                                // and the call type and colour are still set on that window
                                // object.
                                if (Pkt.m_listData[0].m_strValue == ((int)eRingingStatus.Stop).ToString())
                                {
                                    // **CRITICAL: Check if window is still in list before attempting to close**
                                    lock (m_listWindows)
                                    {
                                        if (m_listWindows.Contains(w))
                                        {
                                            // Close raises m_evtCloseWin, which removes and
                                            // disposes the window: nothing more is set on it.
                                            w.Close();
                                            return true;
                                        }
                                        else
                                        {
                                            m_GeneralLog.AddReportLog($"DecodeReceivedMsgFromCentralizer: Window was already removed from list, ignoring Close(). Card={iCard}, Channel={iChannel}", 1, 3);
                                        }
                                    }
                                }
                                // Data index 1 holds the call type and index 2 the colour.
                                // Convert.ToInt32 throws FormatException on text that is not
                                // numeric, and OnMainJobDelegate logs it.
                                w.SetCallType(Convert.ToInt32(Pkt.m_listData[1].m_strValue));
                                w.SetColor(Convert.ToInt32(Pkt.m_listData[2].m_strValue));
                            }
                            break;
                            case ("Number"):
                            {
                                string strNumber = "";
                                // The digits are joined from index 1 onward, and index 0 supplies
                                // only the label through its value name. For example, values "0",
                                // "21" and "555" at indexes 1 to 3 give "021555".
                                for (int i = 1; i < Pkt.m_listData.Count; i++)
                                {
                                    strNumber += Pkt.m_listData[i].m_strValue;
                                }
                                w.SetNumber(Pkt.m_listData[0].m_strValueName, strNumber);
                            }
                            break;
                            case ("PhoneBook"):
                            {
                                m_GeneralLog.AddReportLog("Phonebook packet : Id=" + Pkt.m_listData[0].m_strValue
                                                          + ", Percent=" + Pkt.m_listData[1].m_strValue
                                                          + ", Type=" + Pkt.m_listData[2].m_strValue
                                                          + ", Name=" + Pkt.m_listData[3].m_strValue, 1, 3);
                                // The argument order differs from the data order. SetPhoneBook
                                // receives the id (0), the name (3) and the percent (1) as values,
                                // and the type as index 2's value name rather than its value.
                                w.SetPhoneBook(Pkt.m_listData[0].m_strValue, Pkt.m_listData[3].m_strValue, Pkt.m_listData[1].m_strValue, Pkt.m_listData[2].m_strValueName);
                            }
                            break;
                            case ("RecordingFileName"):
                            {
                                w.SetFileName(Pkt.m_listData[0].m_strValue);
                                //        Get Online recorder server path.
                                string strRecorderServerName = "";
                                string strServerUserName = "";
                                string strServerPassword = "";
                                // The recorder is looked up by the identifier in the message's
                                // first field. When no reachable server matches, an empty path is
                                // returned and the ref outputs keep their starting or last values,
                                // and InitOnlinePlay is still called with them.
                                string strServerPath = GetRecorderServerPath(strTelsaRecorderIdentifier, Pkt.m_listData[0].m_strValue, ref strRecorderServerName, ref strServerUserName, ref strServerPassword);
                                w.InitOnlinePlay(strRecorderServerName, strServerUserName, strServerPassword, strServerPath);
                            }
                            break;
                        }
                    }
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Expects 18 '|'-separated fields, each "key=value", read by position through GetValue. It
        /// returns false only in shutdown or on an exception. A wrong field count, a user without
        /// access or a non-zero status still return true without doing anything. Each record that
        /// passes the count check runs a database access check.
        /// </summary>
        bool DecodeReceivedMsgFromCallCenter(string strRec)
        {
            // Early exit if shutting down or should not continue
            if (m_bInShutdown || !m_bContinue)
            {
                m_GeneralLog.AddReportLog("DecodeReceivedMsgFromCallCenter: Ignoring packet - in shutdown mode", 1, 3);
                return false;
            }
            
            try
            {
                string[] strValues = strRec.Split('|');
                if (strValues.Length == 18)
                {
                    string strOperatePosition = GetValue(strValues[1]);
                    string strPhysicalLayerType = GetValue(strValues[0]);
                    string strPhysicalLayer = GetValue(strValues[4]);
                    string strCallerId = GetValue(strValues[7]);
                    string strCallNumber = GetValue(strValues[6]);
                    string strExt = GetValue(strValues[5]);
                    string strStatus = GetValue(strValues[10]);
                    string strQueue = GetValue(strValues[2]);
                    string strForwardNumber = GetValue(strValues[3]);
                    string strHoldTime = GetValue(strValues[8]);
                    string strAgentTalkTime = GetValue(strValues[9]);
                    string strAgentName = GetValue(strValues[11]);
                    string strAgentLastName = GetValue(strValues[12]);
                    string strRing = GetValue(strValues[15]);
                    string strConversation = GetValue(strValues[14]);
                    string strHold = GetValue(strValues[16]);
                    string strIsPhoneFree = GetValue(strValues[13]);
                    string strCompanyPersonDescription = GetValue(strValues[17]);
                    if (UserAccess(m_User.m_iId, strExt))
                    {
                        // Only status "0" (compared after trimming) is handled; records with any
                        // other status are ignored.
                        if (strStatus.Trim() == "0")
                        {
                            frmPopup w;
                            lock (m_listWindows)
                            {
                                w = FindWindow(strPhysicalLayer, strExt, strPhysicalLayerType, strOperatePosition);
                            }

                            // if window not exists and the tel is ringing then allow to create new windows
                            if (w == null && strRing == "Yes")
                            {
                                lock (m_listWindows)
                                {
                                    frmPopup w2 = FindWindow(strPhysicalLayer, strExt, strPhysicalLayerType, strOperatePosition);
                                    if (w2 == null)
                                    {
                                        w = CreateWindow(strPhysicalLayer, strExt, strPhysicalLayerType, strOperatePosition);
                                    }
                                    else
                                    {
                                        w = w2;
                                    }
                                }
                            }

                            if (w != null)
                            {
                                // Both colour steps can run for one record, and the later one
                                // wins. With Ring=Yes and Hold=Yes, SetColor(4) is followed by
                                // SetColor(2), so the colour ends at 2.
                                if (strRing == "Yes")
                                {
                                    w.SetColor(4);
                                }

                                if (strConversation == "Yes" || strHold == "Yes")
                                {
                                    w.SetColor(2);
                                }

                                
                                // The window closes only when the call is neither ringing, talking
                                // nor held; the number and phonebook updates below are then skipped.
                                if (strConversation == "No" && strHold == "No" && strRing == "No")
                                {
                                    // **CRITICAL: Check if window is still in list before attempting to close**
                                    lock (m_listWindows)
                                    {
                                        if (m_listWindows.Contains(w))
                                        {
                                            w.Close();
                                        }
                                    }
                                    return true;
                                }
                                // Empty fields make no call, so a record without a caller id
                                // leaves that part of the window untouched.
                                if (strCallerId.Length != 0)
                                {
                                    w.SetNumber("CallerId", strCallerId);
                                }

                                if (strCallNumber.Length != 0)
                                {
                                    w.SetNumber("CallNumber", strCallNumber);
                                }
                                if (strCompanyPersonDescription.Length != 0)
                                {
                                    // The description must split on '-' into exactly four parts
                                    // with a non-empty second part. "12-Name-80-2" is passed on,
                                    // while "12-Al-Ann-80-2" (five parts) or "12--80-2" (empty
                                    // second part) is skipped.
                                    string[] strVals = strCompanyPersonDescription.Split('-');
                                    if (strVals.Length == 4)
                                    {
                                        if (strVals[1].Length > 0)
                                        {
                                            w.SetPhoneBook(strVals[0], strVals[1], strVals[2], strVals[3]);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    return true;
                }
                return true;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// The NewWindow_* handlers just re-raise the popup's request to this manager's
        /// subscribers. The null checks cover the case where nothing has subscribed.
        /// </summary>
        void NewWindow_m_evtShowRecords(string strWhere, bool bInCurrentMonth)
        {
            if (m_evtShowRecords != null)
                m_evtShowRecords(strWhere, bInCurrentMonth);
        }
        void NewWindow_m_evtShowFinancialDocuments(int iCompanyPerson)
        {
            if (m_evtShowFinancialDocument != null)
                m_evtShowFinancialDocument(iCompanyPerson);
        }
        void NewWindow_m_evtShowFacturs(int iCompanyPersonId)
        {
            if (m_evtShowFacturs != null)
                m_evtShowFacturs(iCompanyPersonId);
        }
        void NewWindow_m_evtShowInteraction(int iCompanyPersonId)
        {
            if (m_evtShowInteraction != null)
                m_evtShowInteraction(iCompanyPersonId);
        }
        /// <summary>
        /// Runs when a popup raises m_evtCloseWin, for example from Close() in the decoders. The
        /// window is removed under the lock, then disposed, and the remaining windows are
        /// repositioned in list order so that the gap closes.
        /// </summary>
        void FWindow_m_evtCloseWin(frmPopup f)
        {
            lock (m_listWindows)
            {
                m_listWindows.Remove(f);
            }

            f.Dispose();
            ArrangeWindows();
            GC.Collect();
        }
        /// <summary>
        /// Runs until m_bContinue is false. Each pass reads the server name, the recorder servers
        /// and the port (which also sets m_iMode), then polls until a client reports connected,
        /// waiting 30 s between tries. After connecting it reads the screen and catalogue, restarts
        /// processing and subscribes, then polls every 5 s until the connection drops. If the
        /// catalogue cannot be read it shows a message box and returns for good.
        /// </summary>
        public async Task StartAsync() 
        {
            string strTelsServerName = GetJalroTroMachineName();
            m_listRecorderServer = GetAllRecorderServers();
            int iPort = GetTcpPortNumber();
            m_PopupLog.AddReportLog("Start connecting to Telsa4Centralizer on " + strTelsServerName + ":" + iPort.ToString(), 1, 3);
            m_MainJobDelegate = new MainJobDelegate(OnMainJobDelegate);
            
            while (m_bContinue)
            {
                // The client of the last connection is let go before a new one is made.
                if (m_TcpClient != null)
                {
                    m_TcpClient.m_eventReceived -= new clsTcpClient.RecHandler(m_Client_Rec);
                    m_TcpClient.Dispose();
                }
                // IsConnected is tested right after construction, so the client is expected to try
                // connecting as soon as it is created.
                m_TcpClient = new clsTcpClient(strTelsServerName, iPort, "telsa");
                bool Connected_ = false;
                while (!Connected_)
                {
                    if (m_TcpClient.IsConnected == true)
                    {
                        m_PopupLog.AddReportLog("Connected to " + strTelsServerName + ":" + iPort.ToString(), 1, 3);
                        Connected_ = true;
                    }
                    else
                    {
                        m_PopupLog.AddReportLog("Disconnected from " + strTelsServerName + ":" + iPort.ToString(), 1, 3);
                        // After the 30 s wait, m_bContinue is checked so that an exit requested
                        // meanwhile returns without subscribing anything.
                        await Task.Delay(30000);
                        if (!m_bContinue) return;
                        m_PopupLog.AddReportLog("try reconnecting to Telsa4Centralizer on " + strTelsServerName + ":" + iPort.ToString(), 1, 3);
                        // The next pass of the inner loop tests IsConnected on the client created
                        // at the end of this branch.
                        m_TcpClient.Connect(strTelsServerName, iPort);
                        m_TcpClient?.Dispose();  //if  existed Call Dispose() on current object
                        m_TcpClient = new clsTcpClient(strTelsServerName, iPort, "telsa");
                    }
                }
                // Read once per connection, so a change of screen resolution takes effect on the
                // next window placed after a reconnect.
                GetScreen();
                string strLog = "";
                // Fills m_XmlGroupSubject; on failure strLog holds the error text that is shown to
                // the user.
                if (CMsgXmlReader.Read(ref strLog, ref m_XmlGroupSubject, "THW64Message"))
                {
                    // Start async message processing task for lifecycle observability; the task of
                    // the last connection is cancelled first.
                    RestartProcessing();
                    m_PopupLog.AddReportLog($"Started async message processing task (Task ID: {_processingTask.Id})", 1, 3);
                    // Packets are taken once the catalogue is read and the processing task runs.
                    m_TcpClient.m_eventReceived += new clsTcpClient.RecHandler(m_Client_Rec);
                }
                else
                {
                    MessageBox.Show("Can not read Xml File, " + strLog);
                    return;
                }
                // A dropped connection is noticed within about 5 s. The outer loop then
                // unsubscribes and disposes the old client before building a new one.
                while (m_bContinue && m_TcpClient.IsConnected == true)
                {
                    await Task.Delay(5000);
                }
                m_PopupLog.AddReportLog("Disconnected from " + strTelsServerName + ":" + iPort.ToString(), 1, 3);
            }
        }
        /// <summary>
        /// Only awaits StartAsync, so it returns when StartAsync does.
        /// </summary>
        public async Task Start()
        {
            await StartAsync();
        }

        #region control events   
        void clsMng_Load(object sender, EventArgs e)
        {
        }
        #endregion

        #region subroutins
        /// <summary>
        /// Returns the trimmed text after '=' when there is exactly one '=', else an empty string.
        /// "Ring= Yes" gives "Yes", while "Ring" and "a=b=c" give "".
        /// </summary>
        private string GetValue(string str)
        {
            string[] strValues = str.Split('=');
            if (strValues.Length == 2)
                return strValues[1].Trim();
            else
                return "";
        }
        /// <summary>
        /// Returns an empty string if the setting read throws, and the client is then built with
        /// that empty server name.
        /// </summary>
        private string GetJalroTroMachineName()
        {
            try
            {
                clsGeneralSetting g = new clsGeneralSetting(m_strConnectionString);
                return g.GetStrValue_WithoutEncription("4a07c1b0-e6f4-4223-9212-528896c228b8", 1);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// Any exception falls back to mode 1.
        /// </summary>
        private int GetShowPopUpWindowMode()
        {
            try
            {
                clsGeneralSetting g = new clsGeneralSetting(m_strConnectionString);
                return g.GetIntValue("b075e31c-51b2-4278-b71f-0718e062d116", 1);
            }
            catch
            {
                return 1;
            }
        }
        /// <summary>
        /// Besides choosing the port it sets m_iMode, which later decides which decoder
        /// OnMainJobDelegate uses. A setting of 2 gives port 4023 and call-center decoding.
        /// </summary>
        private int GetTcpPortNumber()
        {
            try
            {
                m_iMode = GetShowPopUpWindowMode();
                if (m_iMode == 1)
                {
                    return 3022;
                }
                else
                {
                    return 4023;
                }
            }
            catch
            {
                return 3022;
            }
        }
        private void GetScreen()
        {
            m_iHeightScreen = Screen.PrimaryScreen.WorkingArea.Height;
            m_iWidthScreen = Screen.PrimaryScreen.WorkingArea.Width;
        }
        /// <summary>
        /// Repositions every window in list order: down the rightmost column from the bottom, then
        /// one column to the left. With a 1920 x 1040 area there are 7 rows and 7 columns. Window 0
        /// goes to (1660, 895), window 1 to (1660, 750), and window 7 starts the next column at
        /// (1400, 895). After the last column, j wraps to 1 and placing starts again over the first
        /// column.
        /// </summary>
        private static void ArrangeWindows()   //arrange windows in down, right of screen and from right to left
        {
            try
            {
                int iRowCount = m_iHeightScreen / m_iHeightPopupWindow;
                int iColumnCount = m_iWidthScreen / m_iWidthPopupWindow;
                int j = 1, k = 1;
                for (int i = 0; i < m_listWindows.Count; i++)
                {
                    m_listWindows[i].SetPosition(new Point(m_iWidthScreen - j * m_iWidthPopupWindow, m_iHeightScreen - k * m_iHeightPopupWindow));
                    k++;
                    if (k > iRowCount)
                    {
                        k = 1;
                        j++;
                        if (j > iColumnCount)
                        {
                            j = 1;
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Called before the new window is added, so the last list entry is the previous window.
        /// The first window goes one cell above a virtual point at the bottom-right. With H = 1040
        /// the first window lands at y = 895, the next at 750, and so on while y stays at or above
        /// 0. When no row fits, the window moves one column left at y = 895, and when no column
        /// fits it goes back to the rightmost column.
        /// </summary>
        private void SetPositionOfWindowOnScreen(frmPopup fWindow)
        {
            try
            {
                int iX = 0;
                int iY = 0;
                Point ptLastPoint = new Point();
                if (m_listWindows.Count > 0)
                {
                    ptLastPoint = m_listWindows[m_listWindows.Count - 1].GetPsition();
                }
                else
                {
                    ptLastPoint = new Point(m_iWidthScreen - m_iWidthPopupWindow, m_iHeightScreen);
                }

                if (ptLastPoint.Y - m_iHeightPopupWindow >= 0)
                {
                    iX = ptLastPoint.X;
                    iY = ptLastPoint.Y -  m_iHeightPopupWindow;
                }
                else
                {
                    if (ptLastPoint.X - m_iWidthPopupWindow >= 0)
                    {
                        iX = ptLastPoint.X - m_iWidthPopupWindow;
                        iY = m_iHeightScreen -  m_iHeightPopupWindow;
                    }
                    else
                    {
                        iX = m_iWidthScreen - m_iWidthPopupWindow;
                        iY = m_iHeightScreen -  m_iHeightPopupWindow;
                    }
                }
                fWindow.SetPosition(new Point(iX, iY));
            }
            catch
            {

            }
        }

        /// <summary>
        /// Only card and channel are compared; the other three parameters take no part in the
        /// match. Returns the first match, or null when none matches or on an exception. Callers
        /// hold lock(m_listWindows).
        /// </summary>
        private frmPopup FindWindow(ulong iCard, int iChannel, string strRecordServerTF_Id, string strRecordServerName, string strChannelName)
        {
            try
            {
                int i;
                for (i = 0; i < m_listWindows.Count; i++)
                {
                    if (m_listWindows[i].m_iCardNum == iCard && m_listWindows[i].m_iChannelNum == iChannel)
                    {
                        return m_listWindows[i];
                    }
                }
                return null;
            }
            catch
            {
                return null;
            }

        }

        /// <summary>
        /// Compares the window's m_strCo with the first argument, m_strExt with the extension and
        /// m_strCallCenterTF_Id with the third argument; the fourth argument is not compared.
        /// </summary>
        private frmPopup FindWindow(string strCo, string strExt, string strPhysicalLayerId, string strPysicalLayerName)
        {
            try
            {
                int i;
                for (i = 0; i < m_listWindows.Count; i++)
                {
                    if (m_listWindows[i].m_strCo == strCo && m_listWindows[i].m_strExt == strExt && m_listWindows[i].m_strCallCenterTF_Id == strPhysicalLayerId)
                    {
                        return m_listWindows[i];
                    }
                }
                return null;
            }
            catch
            {
                return null;
            }

        }

        /// <summary>
        /// Called under lock(m_listWindows). The window's events are wired before anything else, so
        /// closing it always reaches FWindow_m_evtCloseWin. It is positioned before being added to
        /// the list, then shown. This overload does not call SetGeneralInfo; the decoder calls it
        /// right after.
        /// </summary>
        private frmPopup CreateWindow(ulong iCard, int iChannel, string strRecordServerTF_Id, string strRecordServerName, string strChannelName)
        {
            frmPopup fWindow = new frmPopup();
            fWindow.m_evtShowFacturs += new frmPopup.delShowFacturs(NewWindow_m_evtShowFacturs);
            fWindow.m_evtShowFinancialDocuments += new frmPopup.delShowFinancialDocuments(NewWindow_m_evtShowFinancialDocuments);
            fWindow.m_evtShowRecords += new frmPopup.delShowRecords(NewWindow_m_evtShowRecords);
            fWindow.m_evtShowInteraction += new frmPopup.delShowInteraction(NewWindow_m_evtShowInteraction);
            fWindow.m_evtCloseWin += new frmPopup.delCloseWin(FWindow_m_evtCloseWin);
            SetPositionOfWindowOnScreen(fWindow);
            m_listWindows.Add(fWindow);
            fWindow.Show();
            return fWindow;
        }
        /// <summary>
        /// Same steps as the card/channel overload, except that SetGeneralInfo is called before the
        /// window is added and shown.
        /// </summary>
        private frmPopup CreateWindow(string strCo, string strExt, string strPhysicalLayerId, string strPhysicalLayerName)
        {
            frmPopup fWindow = new frmPopup();
            fWindow.m_evtShowFacturs += new frmPopup.delShowFacturs(NewWindow_m_evtShowFacturs);
            fWindow.m_evtShowFinancialDocuments += new frmPopup.delShowFinancialDocuments(NewWindow_m_evtShowFinancialDocuments);
            fWindow.m_evtShowRecords += new frmPopup.delShowRecords(NewWindow_m_evtShowRecords);
            fWindow.m_evtShowInteraction += new frmPopup.delShowInteraction(NewWindow_m_evtShowInteraction);
            fWindow.m_evtCloseWin += new frmPopup.delCloseWin(FWindow_m_evtCloseWin);
            SetPositionOfWindowOnScreen(fWindow);
            fWindow.SetGeneralInfo(strCo, strExt, strPhysicalLayerId, strPhysicalLayerName);
            m_listWindows.Add(fWindow);
            fWindow.Show();
            return fWindow;
        }
        /// <summary>
        /// True only when the settings call returns 1. An exception gives false, which makes
        /// OnMainJobDelegate drop every message.
        /// </summary>
        private bool GetShowPopUpWindowSetting()
        {
            try
            {
                clsGeneralSetting g = new clsGeneralSetting(m_strConnectionString);
                int iValue = 1;
                int iRes = g.GetIntValue("6ed8463f-73e3-4807-a738-c786ef1bee27", m_User.m_strUserTF_Id, ref iValue);
                return (iRes == 1 ? true : false);
            }
            catch
            {
                return false;
            }

        }
        /// <summary>
        /// Loads every active path of type 1 joined to its server, one object per row. A failed
        /// query or an exception yields an empty list.
        /// </summary>
        List<clsRecordServer> GetAllRecorderServers()
        {
            List<clsRecordServer> lst = new List<clsRecordServer>();
            try
            {
                string strSql = " select * from [dbo].[OfflineRecordServerPath] as p  inner join[dbo].[OfflineRecordServers] as rs  on rs.tf_id = p.RecorderServerPointer  where p.IsActive=1 and p.Type=1";

                string strLog = "";
                DataTable dt = new DataTable();
                if (clsGeneralTools.FillDataTable(m_strConnectionString, strSql, ref dt, ref strLog))
                {
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        clsRecordServer rs = new clsRecordServer(dt.Rows[i]["RecorderServerPointer"].ToString(),
                            dt.Rows[i]["ServerName"].ToString(),
                            dt.Rows[i]["UserName"].ToString(),
                            dt.Rows[i]["Password"].ToString(),
                            dt.Rows[i]["Path"].ToString());
                        lst.Add(rs);
                    }
                }
            }
            catch
            {

            }
            return lst;
        }
        List<clsRecordServer> GetRecorderServer(string strRecorderServerTF_Id)
        {
            List<clsRecordServer> lst = new List<clsRecordServer>();
            try
            {
                // Ids are compared without case; a miss queries again and appends the results to
                // the cache.
                clsRecordServer rs = m_listRecorderServer.FirstOrDefault(m => m.m_strTFId.ToLower() == strRecorderServerTF_Id.ToLower());
                if (rs != null)
                {
                    lst.Add(rs);
                }
                else
                {
                    // Doubling single quotes keeps the id inside the SQL literal: "ab'c" becomes
                    // "ab''c". A null id has already thrown in the cache lookup above and yields
                    // an empty list.
                    string strSafeTF_Id = (strRecorderServerTF_Id ?? "").Replace("'", "''");
                    string strSql = " select * from [dbo].[OfflineRecordServerPath] as p  inner join[dbo].[OfflineRecordServers] as rs  on rs.tf_id = p.RecorderServerPointer  where p.IsActive=1 and p.Type=1" +
                                " and p.RecorderServerPointer='" + strSafeTF_Id + "'";
                    string strLog = "";
                    DataTable dt = new DataTable();
                    if (clsGeneralTools.FillDataTable(m_strConnectionString, strSql, ref dt, ref strLog))
                    {
                        for (int i = 0; i < dt.Rows.Count; i++)
                        {
                            lst.Add(new clsRecordServer(dt.Rows[i]["RecorderServerPointer"].ToString(),
                                dt.Rows[i]["ServerName"].ToString(),
                                dt.Rows[i]["UserName"].ToString(),
                                dt.Rows[i]["Password"].ToString(),
                                dt.Rows[i]["Path"].ToString()
                                ));

                            // The cache gets its own clsRecordServer objects, separate from the
                            // ones returned to the caller.
                            m_listRecorderServer.Add(new clsRecordServer(dt.Rows[i]["RecorderServerPointer"].ToString(),
                                dt.Rows[i]["ServerName"].ToString(),
                                dt.Rows[i]["UserName"].ToString(),
                                dt.Rows[i]["Password"].ToString(),
                                dt.Rows[i]["Path"].ToString()
                                ));
                        }
                    }
                }
            }
            catch
            {

            }
            return lst;
        }
        /// <summary>
        /// Walks the servers for the id and takes the first one whose path contains "record" in any
        /// case that is reachable. The connection flag is checked and stored once it is true; a
        /// false flag is checked again on every call. Local servers keep their path, UNC paths are
        /// kept as they are, and anything else becomes a share: server "REC1" with path "D:\Rec"
        /// gives "\\REC1\D$\Rec\" + file name + ".wav".
        /// </summary>
        private string GetRecorderServerPath(string strRecorderServerTF_Id, string strFileName, ref string strServerName, ref string strUserName, ref string strPassword)
        {
            try
            {
                List<clsRecordServer> lstRecorderServer = GetRecorderServer(strRecorderServerTF_Id);
                for (int l = 0; l < lstRecorderServer.Count; l++)
                {
                    if (lstRecorderServer[l].m_strPath.ToLower().Contains("record"))
                    {
                                   
                        strServerName = lstRecorderServer[l].m_strServerName;
                        strUserName = lstRecorderServer[l].m_strUserName;
                        strPassword = lstRecorderServer[l].m_strPassword;
                        if (lstRecorderServer[l].m_bConnected == false)
                        {
                            lstRecorderServer[l].m_bConnected =   lstRecorderServer[l].CheckConnectionStatus();
                        }
                        if (lstRecorderServer[l].m_bConnected == true)
                        {
                            string strPath = "";
                            // A server counts as local when its name contains "local" in any case
                            // or equals this machine's name ignoring case.
                            if (strServerName.ToLower().Contains("local") || strServerName.ToLower()== System.Environment.MachineName.ToLower())
                            {
                                strPath = lstRecorderServer[l].m_strPath;
                            }
                            else
                            {
                                if (lstRecorderServer[l].m_strPath.StartsWith(@"\\"))
                                {
                                    strPath = lstRecorderServer[l].m_strPath;
                                }
                                else
                                {
                                    strPath = @"\\" + strServerName + @"\" + lstRecorderServer[l].m_strPath.Replace(":", @"$");
                                }
                            }
                            if (!strPath.EndsWith(@"\"))
                                strPath += @"\";
                            strPath = strPath + strFileName + ".wav";
                            if (File.Exists(strPath))
                            { }
                            return strPath;
                        }
                   }                    
                }
            }
            catch
            {
            }
            return "";
        }
        private void AddPerChannelLog(ulong iCard, int iChannel, string strLog)
        {
            try
            {
                // Logs are keyed by card and channel and created on first use. The list is touched
                // only from the GUI thread through OnMainJobDelegate.
                // clsChannelLog keeps the channel one-based.
                clsChannelLog channelLog = m_listPerChannelLog.FirstOrDefault(m => m.m_iCardNumber == iCard && m.m_iChannelNumber == iChannel + 1);
                if (channelLog != null)
                {
                    channelLog.m_LogFile.AddReportLog(strLog, 1, 3);
                }
                else
                {
                    channelLog = new clsChannelLog(iCard, iChannel);
                    m_listPerChannelLog.Add(channelLog);

                    channelLog.m_LogFile.AddReportLog(strLog, 1, 3);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Reads every internal number of the user and compares each with the extension as exact
        /// strings, without trimming. The result is false when the query fails or nothing matches.
        /// </summary>
        private bool UserAccess(int iUserId, string strExt)
        {
            string strSql = string.Format("select [chTel] from [dbo].[tblIMS_PersonnelInternalTel] where [iUserId] = {0}",iUserId);
            string strLog="";
            DataTable dt = new DataTable();
            if (clsGeneralTools.FillDataTable(m_strConnectionString, strSql, ref dt, ref strLog))
            {
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    if (dt.Rows[i][0].ToString() == strExt)
                    {
                        return true;
                    }
                }
            }
            return false;
        }
        /// <summary>
        /// Created in StartAsync and posted by InvokeAsync. It is null until StartAsync runs.
        /// </summary>
        public MainJobDelegate m_MainJobDelegate;
        public delegate void MainJobDelegate(string strMsg);
        #endregion

        /// <summary>
        /// Wires Load and FormClosing, so that closing this hidden form runs ExitPopUp; the form is
        /// kept off the taskbar and has no icon.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            // 
            // clsMng
            // 
            ClientSize = new Size(284, 262);
            Name = "clsMng";
            ShowIcon = false;
            ShowInTaskbar = false;
            Load += new EventHandler(clsMng_Load);
            FormClosing += new FormClosingEventHandler(clsMng_FormClosing);
            ResumeLayout(false);
        }
    }
}
