/*
 * Runs stored packet sequences, called shortcuts, on their own threads and tracks them in a locked
 * list. For a new device, id, card jumper and read voice channel, NewShortcut picks the off, on or
 * simple packet list from the first XML group holding the id and starts a thread. For an entry
 * already in the list, it can stop the run or end its current delay. Each thread waits on DELAY
 * entries in 10 ms steps and sends every other entry through CPacketFunction.ReceiveFromClient.
 * When a run finishes, is stopped or hits a failed conversion, its thread raises an event that
 * removes the entry.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using BRIREVEL;
using LanriLio;
using Newtonsoft.Json;
using ThreadState = System.Threading.ThreadState;

namespace WelneNex
{
    class CShortcutMng
    {
        /// <summary>
        /// Holds the target device, client and channel indexes for one run, plus the thread that
        /// sends its packets; any index of -1 is sent as 0.
        /// </summary>
        class CShortcut
        {
            public CDevice m_device;
            public clsAcceptableClient m_client;
            public int m_iShortcutId;
            public int m_iType;
            public ulong m_iCardJumper;
            public int m_iRdVoiceChannelIndex;
            public int m_iWrVoiceChannelIndex;
            public int m_iRdDataChannelIndex;
            public int m_iWrDataChannelIndex;
            public int m_iRdBuffer;
            public int m_iWrBuffer;
            /// <summary>
            /// Stays null until StartThread runs; NewShortcut checks it to tell whether a run was
            /// started.
            /// </summary>
            public Thread m_thExecute;


            public delegate void EndOFThread(CShortcut sh);

            /// <summary>
            /// Raised on the worker thread when the run finishes, is stopped or fails a conversion;
            /// NewShortcut subscribes the list removal to it.
            /// </summary>
            public event EndOFThread m_evtEndOfThread;

            /// <summary>
            /// Set from other threads by StopThread and StopDelay, and polled by the worker between
            /// packets and every 10 ms inside a delay.
            /// </summary>
            bool m_bTerminate = false;
            bool m_bStopDelay = false;

            public CShortcut(CDevice device, clsAcceptableClient client, int iShortcutId, int iType, ulong iCardJumper, int iRdVoiceChannelIndex, int iWrVoiceChannelIndex, int iRdDataChannelIndex, int iWrDataChannelIndex, int iRdBuffer, int iWrBuffer)
            {
                m_device = device;
                m_client = client;
                m_iShortcutId = iShortcutId;
                m_iType = iType;
                m_iCardJumper = iCardJumper;
                m_iRdVoiceChannelIndex = iRdVoiceChannelIndex;
                m_iWrVoiceChannelIndex = iWrVoiceChannelIndex;
                m_iRdDataChannelIndex = iRdDataChannelIndex;
                m_iWrDataChannelIndex = iWrDataChannelIndex;
                m_iRdBuffer = iRdBuffer;
                m_iWrBuffer = iWrBuffer;
            }

            /// <summary>
            /// NewShortcut calls this at most once per entry, right after creating it.
            /// </summary>
            public void StartThread(List<CXmlShortcut.PacketModel> listShortcutPacket)
            {
                m_thExecute = new Thread(() => ExcecutePackets(listShortcutPacket));
                m_thExecute.Start();
            }

            public void StopThread()
            {
                // Only sets the flag: the thread stops after the packet it is sending, including
                // that packet's one-second wait, or within about 10 ms of a running delay.
                m_bTerminate = true;
            }

            public void StopDelay()
            {
                CMainControl.k_shortcutLog.AddReportLog("StopDelay");
                m_bStopDelay = true;
            }

            /// <summary>
            /// Returns true when the list is done or stopped, and false when a packet cannot be
            /// converted; the thread lambda in StartThread discards this value. An exception that
            /// escapes here is logged, and the end event is not raised.
            /// </summary>
            bool ExcecutePackets(List<CXmlShortcut.PacketModel> listPackets)
            {
                try
                {
                    foreach (var item in listPackets)
                    {
                        if (m_bTerminate)
                        {
                            m_evtEndOfThread?.Invoke(this);
                            return true;
                        }
                        if (item.Packet.StartsWith("DELAY"))
                        {
                            // Clearing the flag here means a StopDelay that arrived before this
                            // delay does not cut it short.
                            m_bStopDelay = false; //we must start the DELAY
                            DelayInShortcut(item.Packet);
                        }
                        else
                        {
                            // A false result ends the run: the remaining packets are skipped and
                            // the end event is raised.
                            if (!CreateShortcutPacket(item.Packet))
                            {
                                m_evtEndOfThread?.Invoke(this);
                                return false;
                            }
                        }
                    }
                    m_evtEndOfThread?.Invoke(this);
                }
                catch (Exception e)
                {
                    CMainControl.AddExceptionLog($"ExcecutePackets - {e.Message}");
                }
                return true;
            }

            void DelayInShortcut(string strDelay)
            {
                CMainControl.k_shortcutLog.AddReportLog("Start - DelayInShortcut");
                try
                {
                    //example =DELAY(10)
                    int iDelay = Convert.ToInt32(strDelay.Replace("DELAY", "").Replace("(", "").Replace(")", ""));
                    // Integer division drops the remainder: 255 gives 25 steps, about 250 ms,
                    // while values under 10 or negative values give no wait.
                    int iCounte = iDelay / 10; //to be able to stop the thread we wait every 10 msec
                    for (int i = 0; i < iCounte; i++)
                    {
                        // StopDelay ends only this wait, and the run goes on to the next packet;
                        // terminate also ends the run at the next packet check.
                        if (m_bStopDelay)
                        {
                            return;
                        }
                        if (m_bTerminate)
                        {
                            return;
                        }
                        Thread.Sleep(10);
                    }
                }
                catch (Exception e)
                {
                    CMainControl.AddExceptionLog($"DelayInShortcut - {e.Message}");
                    Thread.Sleep(1000);
                }
                CMainControl.k_shortcutLog.AddReportLog("End - DelayInShortcut");
            }

            bool CreateShortcutPacket(string strPacket)
            {
                try
                {
                    // Converts the general packet text into a text message for this card, with
                    // each index of -1 sent as 0; an empty result counts as a failure.
                    string st = CMsgPacket.ConvertGeneralToTextMessage(CMainControl.Mc._XmlGroupSubject, strPacket, m_iCardJumper.ToString(), m_iRdVoiceChannelIndex == -1 ? "0" : m_iRdVoiceChannelIndex.ToString(), m_iWrVoiceChannelIndex == -1 ? "0" : m_iWrVoiceChannelIndex.ToString(), m_iRdDataChannelIndex == -1 ? "0" : m_iRdDataChannelIndex.ToString(), m_iWrDataChannelIndex == -1 ? "0" : m_iWrDataChannelIndex.ToString(), m_iRdBuffer == -1 ? "0" : m_iRdBuffer.ToString(), m_iWrBuffer == -1 ? "0" : m_iWrBuffer.ToString());
                    if (st != "")
                    {
                        var packet = new CMsgPacket(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMsgPacket.eTypeProject.Crystal, CMsgPacket.eTypeProject.Crystal, CMainControl.Mc._XmlGroupSubject.GroupList, st, true);
                        // A packet that parses but is not valid is skipped without failing the
                        // run.
                        if (packet.m_bValid)
                        {
                            CDevice device = m_device;
                            if (device == null)
                            {
                                // With no device given, the device is looked up by card jumper for
                                // each packet; m_device stays as given, as the shortcut is found by it.
                                device = CMainControl.Mc._deviceController._deviceList.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == m_iCardJumper);
                            }
                            CPacketFunction.ReceiveFromClient(device, m_client, packet);
                            // Every sent packet adds this second, and a stop request is only
                            // noticed after it.
                            Thread.Sleep(1000); // we must await for responses
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
                catch (Exception e)
                {
                    // Exceptions are logged and count as success, so the run continues with the
                    // next packet.
                    CMainControl.AddExceptionLog($"CreateShortcutPacket - {e.Message}");
                }
                return true;
            }
        }

        /// <summary>
        /// Guards m_listShortcut. The worker threads' end events take this lock too, so a thread
        /// that ends while NewShortcut holds the lock waits until NewShortcut returns.
        /// </summary>
        object k_Lock_m_listShortcut = new object();
        List<CShortcut> m_listShortcut { get; set; } = new List<CShortcut>();

        //Shortcut packet Id:
        //0 : Ac OFF      
        //1 : Ac ON      
        //2 : CSimplePs OPTION
        //3 : Stop        
        //4 : EndDelay

        public void k_Show_ShortcutList()
        {
            // Writes each entry's id, card jumper and channel and buffer indexes to the shortcut
            // log while holding the list lock.
            lock (k_Lock_m_listShortcut)
            {
                int iCount = m_listShortcut.Count;
                CMainControl.k_shortcutLog.AddReportLog("Start k_Show_ShortcutList - List counte:" + $"{iCount}");
                try
                {
                    for (int i = 0; i < iCount; i++)
                    {
                        CMainControl.k_shortcutLog.AddReportLog("m_iShortcutId --------------------------------------");
                        CMainControl.k_shortcutLog.AddReportLog("Shortcut list" + $"{i}" + ": m_iShortcutId= " + $"{m_listShortcut[i].m_iShortcutId}");
                        CMainControl.k_shortcutLog.AddReportLog("m_iCardJumper --------------------------------------\",");
                        CMainControl.k_shortcutLog.AddReportLog("Shortcut list" + $"{i}" + ": m_iCardJumper= " + $"{m_listShortcut[i].m_iCardJumper}");
                        CMainControl.k_shortcutLog.AddReportLog("m_iRdVoiceChannelIndex --------------------------------------\",");
                        CMainControl.k_shortcutLog.AddReportLog("Shortcut list" + $"{i}" + ": m_iRdVoiceChannelIndex= " + $"{m_listShortcut[i].m_iRdVoiceChannelIndex}");
                        CMainControl.k_shortcutLog.AddReportLog("m_iWrVoiceChannelIndex --------------------------------------\",");
                        CMainControl.k_shortcutLog.AddReportLog("Shortcut list" + $"{i}" + ": m_iWrVoiceChannelIndex= " + $"{m_listShortcut[i].m_iWrVoiceChannelIndex}");
                        CMainControl.k_shortcutLog.AddReportLog("m_iRdDataChannelIndex --------------------------------------\",");
                        CMainControl.k_shortcutLog.AddReportLog("Shortcut list" + $"{i}" + ": m_iRdDataChannelIndex= " + $"{m_listShortcut[i].m_iRdDataChannelIndex}");
                        CMainControl.k_shortcutLog.AddReportLog("m_iRdBuffer --------------------------------------\",");
                        CMainControl.k_shortcutLog.AddReportLog("Shortcut list" + $"{i}" + ": m_iRdBuffer= " + $"{m_listShortcut[i].m_iRdBuffer}");
                        CMainControl.k_shortcutLog.AddReportLog("m_iWrBuffer --------------------------------------\",");
                        CMainControl.k_shortcutLog.AddReportLog("Shortcut list" + $"{i}" + ": m_iWrBuffer= " + $"{m_listShortcut[i].m_iWrBuffer}");

                    }
                    CMainControl.k_shortcutLog.AddReportLog("End k_Show_ShortcutList");
                }
                catch (Exception e)
                {
                    CMainControl.k_shortcutLog.AddExceptionLog("k_Show_ShortcutList - " + $"{e.Message}");
                }

            }
        }
        /// <summary>
        /// iType selects the action. For a new entry, 0 runs the off list, 1 the on list and 2 the
        /// simple list. For a running entry, 3 stops and removes it and 4 ends its current delay.
        /// Any other combination does nothing.
        /// </summary>
        public void NewShortcut(CDevice device, clsAcceptableClient client, int iShortcutId, int iType, ulong iCardJumper, int iRdVoiceChannelIndex, int iWrVoiceChannelIndex, int iRdDataChannelIndex, int iWrDataChannelIndex, int iRdBuffer, int iWrBuffer)
        {
            try
            {
                // Called before taking the lock; it takes the same lock itself.
                k_Show_ShortcutList();
                lock (k_Lock_m_listShortcut)
                {
                    // Entries match on device, shortcut id, card jumper and read voice channel
                    // only; the client and the other indexes are not compared.
                    var sh = m_listShortcut.FirstOrDefault(d => d.m_device == device && d.m_iShortcutId == iShortcutId && d.m_iCardJumper == iCardJumper && d.m_iRdVoiceChannelIndex == iRdVoiceChannelIndex);
                    if (sh == null)
                    {
                        CMainControl.k_shortcutLog.AddReportLog("_____________________ Shortcut is not in list _______________");
                        sh = new CShortcut(device, client, iShortcutId, iType, iCardJumper, iRdVoiceChannelIndex, iWrVoiceChannelIndex, iRdDataChannelIndex, iWrDataChannelIndex, iRdBuffer, iWrBuffer);
                        sh.m_evtEndOfThread += ActiveSh_m_evtEndOfThread;
                        // Monitor locks are re-entrant, so taking the lock again on this thread
                        // does not block.
                        lock (k_Lock_m_listShortcut)
                        {
                            m_listShortcut.Add(sh);
                        }
                        // The first group that holds the id is used.
                        foreach (var group in CMainControl.Mc._XmlShortcut.GroupList)
                        {
                            var short1 = group.ShortcutList.FirstOrDefault(d => d.Id == iShortcutId);
                            if (short1 != null)
                            {
                                bool bIsSimplePacket = false;
                                // An iType of 3 or 4 starts nothing here, so the entry is removed
                                // below.
                                if (iType == 2)
                                {
                                    sh.StartThread(short1.SimplePacketList);
                                }
                                else if (iType == 1)
                                {
                                    sh.StartThread(short1.OnPacketList);
                                }
                                else if (iType == 0)
                                {
                                    sh.StartThread(short1.OffPacketList);
                                }
                                if (bIsSimplePacket && iShortcutId != 255)
                                {
                                    NewShortcut(device, client, 255, iType, iCardJumper, iRdVoiceChannelIndex, iWrVoiceChannelIndex, iRdDataChannelIndex, iWrDataChannelIndex, iRdBuffer, iWrBuffer);
                                }
                                break;
                            }
                        }
                        // A stop or skip for a shortcut that is not running, or an id that no group
                        // holds, starts no thread: its entry is taken out again.
                        if (sh.m_thExecute == null)
                        {
                            m_listShortcut.Remove(sh);
                        }
                    }
                    else
                    {
                        CMainControl.k_shortcutLog.AddReportLog("_____________________ Shortcut is in list _______________");
                        foreach (var group in CMainControl.Mc._XmlShortcut.GroupList)
                        {
                            var short1 = group.ShortcutList.FirstOrDefault(d => d.Id == iShortcutId);
                            if (short1 != null)
                            {
                                // Only types 4 and 3 act on a running entry. Types 0 to 2 for a
                                // shortcut that is already running are ignored, and so is an id
                                // that no group holds.
                                if (iType == 4)
                                {
                                    CMainControl.k_shortcutLog.AddReportLog("_____________________ StopDelay _______________");
                                    sh.StopDelay();
                                }
                                else if (iType == 3)
                                {
                                    // The entry leaves the list at once, before its thread ends. A
                                    // new call with the same key therefore starts a second run
                                    // while the old thread may still be sending its current
                                    // packet.
                                    sh.StopThread();
                                    lock (k_Lock_m_listShortcut)
                                    {
                                        m_listShortcut.Remove(sh);
                                    }
                                }
                                break;
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // Errors are logged and not passed on to the caller.
                CMainControl.AddExceptionLog($"NewShortcut - {e.Message}");
            }
        }

        /// <summary>
        /// Runs on the shortcut's own thread; removing an entry that a stop has already taken out
        /// does nothing.
        /// </summary>
        void ActiveSh_m_evtEndOfThread(CShortcut sh)
        {
            lock (k_Lock_m_listShortcut)
            {
                m_listShortcut.Remove(sh);
            }
        }

    }
}
