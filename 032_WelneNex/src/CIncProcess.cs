/*
 * Runs one background checker per (RdNumber, BufferIndex) pair that checks an incrementing test
 * pattern in device data and sends its sync state and error counts to clients. CIncProcess keeps
 * the checkers in a list searched by that pair. StartIncProcess adds one only when no live checker
 * exists for the pair; stop, reset and status calls do nothing for an unknown pair. Each checker's
 * thread pops 12288-byte blocks from its own reader on the device write buffer and cuts 126 bytes
 * for its slot. It feeds them to ProcessInc, which syncs on 0xDD followed by 0x07 and then counts
 * control and pattern errors. More than 100 errors of either kind drops sync and resets the
 * counts.
 */
using Generals;
using LanriLio;
using System.Linq;
using System;

namespace WelneNex
{
    public class CIncProcess
    {
        private CDevice _device;
        System.Collections.Generic.List<CIncProcess.CThreadIncProcess> m_ThreadList = new System.Collections.Generic.List<CIncProcess.CThreadIncProcess>();

        public CIncProcess(CDevice device)
        {
            this._device = device;
        }
        public void StartIncProcess(int iRdNumber, int iBufferIndex)
        {
            var aa = m_ThreadList.FirstOrDefault(d => d._RdNumber == iRdNumber && d._BufferIndex == iBufferIndex);
            // A checker whose thread has ended is dropped, so the pair is started again.
            if (aa != null && !aa.IsRunning)
            {
                aa.Stop();
                m_ThreadList.Remove(aa);
                aa = null;
            }
            // Reached only when no live checker exists for the pair, so a second start for a
            // running pair leaves it untouched.
            if (aa == null)
            {
                aa = new CIncProcess.CThreadIncProcess(iRdNumber, iBufferIndex, _device);
                m_ThreadList.Add(aa);
            }
            else
            {
            }
        }
        public void StopIncProcess(int iRdNumber, int iBufferIndex)
        {
            var aa = m_ThreadList.FirstOrDefault(d => d._RdNumber == iRdNumber && d._BufferIndex == iBufferIndex);
            if (aa == null)
            {
            }
            else
            {
                aa.Stop();
                m_ThreadList.Remove(aa);
            }
        }
        public void ResetInc(int iRdNumber, int iBufferIndex)
        {
            var aa = m_ThreadList.FirstOrDefault(d => d._RdNumber == iRdNumber && d._BufferIndex == iBufferIndex);
            if (aa == null)
            {
            }
            else
            {
                aa.ResetInc();
            }
        }
        public void GetIncStatus(int iRdNumber, int iBufferIndex)
        {
            var aa = m_ThreadList.FirstOrDefault(d => d._RdNumber == iRdNumber && d._BufferIndex == iBufferIndex);
            if (aa == null)
            {
            }
            else
            {
                aa.SendIncResultPacket();
            }
        }
        /// <summary>
        /// Stops every checker's thread and frees its reader, then empties the list so later calls
        /// find no pair.
        /// </summary>
        public void Stop()
        {
            for (int i = 0; i < m_ThreadList.Count; i++)
            {
                m_ThreadList[i].Stop();
            }
            m_ThreadList.Clear();
        }


        public class CThreadIncProcess
        {
            private const int BufferSize = 12288;
            public readonly CDevice _device;
            private readonly CReadBuffer _deviceBufferReader;
            /// <summary>
            /// Volatile, so the worker loop sees Stop's write without a lock. The thread ends at
            /// its next check of the flag, not at once.
            /// </summary>
            private volatile bool _terminated;
            System.Threading.Thread _thread;
            internal bool IsRunning { get { return _thread != null && _thread.IsAlive; } }

            public int _RdNumber = 0;
            public int _BufferIndex = 0;

            /// <summary>
            /// Previous and current stream bytes. They carry over between 126-byte chunks, so a
            /// sequence split across blocks is still checked.
            /// </summary>
            int m_iBeforeIncPatttern = 0;
            int m_iCurrentIncPattern = 0;

            /// <summary>
            /// Previous and current control values, where a control value is the byte just before
            /// each 0x07.
            /// </summary>
            int m_iBeforeIncCtrl = 0;
            int m_iCurrentIncCtrl = 0;

            int m_iIncPatternError = 0;
            int m_iIncCtrlError = 0;

            bool m_bSynced = false;
            public CThreadIncProcess(int iRdNumber, int iBufferIndex, CDevice device)
            {
                this._device = device;
                this._RdNumber = iRdNumber;
                this._deviceBufferReader = new CReadBuffer();
                _deviceBufferReader = _device.DeviceWriteBuffer.CreateReader();
                _deviceBufferReader.Init();

                this._BufferIndex = iBufferIndex;

                // The thread starts inside the constructor, so the checker is already running when
                // StartIncProcess adds it to the list.
                this._thread = new System.Threading.Thread(() => ThreadBody(iRdNumber, iBufferIndex));
                _thread.Start();
            }
            void ThreadBody(int iRdNumber, int iBufferIndex)
            {
                try
                {
                    // Sends the initial state, unsynced with zero errors, before any data is read.
                    SendIncResultPacket();
                    while (!_terminated)
                    {
                        try
                        {
                            var buffer = new byte[BufferSize];
                            // Any result other than QUEUE_NOERROR is treated as no data yet, and
                            // the thread waits 7 ms before polling again.
                            if (_deviceBufferReader.Pop(ref buffer, BufferSize) == CWriteBuffer.QUEUE_NOERROR)
                            {
                                var a1 = new byte[126];
                                // For iRdNumber 2 and iBufferIndex 3 the slot starts at 4096 + 384
                                // = 4480. Bytes 4481–4543 and 4545–4607 are taken, skipping the
                                // first byte of each 64-byte half. iRdNumber 1–3 with iBufferIndex
                                // 0–31 stays inside the block. Larger values make Array.Copy
                                // throw.
                                System.Array.Copy(buffer, (iRdNumber - 1) * 4096 + (iBufferIndex * 128) + 1, a1, 0, 63);
                                System.Array.Copy(buffer, (iRdNumber - 1) * 4096 + (iBufferIndex * 128) + 65, a1, 63, 63);

                                ProcessInc(a1);
                            }
                            else
                            {
                                System.Threading.Thread.Sleep(7);
                            }
                        }
                        catch (Exception aa)
                        {
                            // Any exception in one pass is logged and ends the loop and the
                            // thread, so IsRunning becomes false.
                            CMainControl.AddExceptionLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - {aa.Message}", 1);
                            break;
                        }
                    }
                }
                catch (Exception aa)
                {
                    CMainControl.AddExceptionLog("ThreadBody - "+aa.Message, 1);
                }
            }

            private void ProcessInc(byte[] buffer)
            {
                for (int i = 0; i < 126; i++)
                {
                    // Until synced, only the pair 0xDD then 0x07 is searched for. On finding it,
                    // 0xDD becomes the first control value, so the next control byte must be 0xDC.
                    if (!m_bSynced)
                    {
                        m_iBeforeIncPatttern = m_iCurrentIncPattern;
                        m_iCurrentIncPattern = buffer[i];
                        if ((m_iBeforeIncPatttern == 0xdd)
                            && (m_iCurrentIncPattern == 0x07))
                        {
                            m_iBeforeIncCtrl = 0xde;
                            m_iCurrentIncCtrl = m_iBeforeIncPatttern;
                            m_bSynced = true;
                            SendIncResultPacket();
                        }
                    }
                    else if (m_bSynced)
                    {
                        m_iBeforeIncPatttern = m_iCurrentIncPattern;
                        m_iCurrentIncPattern = buffer[i];

                        // A 0x07 marks the byte before it as the next control value. Controls must
                        // count down by one, such as 0x30 after 0x31. There is no check after a
                        // 0xDC control, and no error when the previous control was 0.
                        if (m_iCurrentIncPattern == 0x07)
                        {
                            m_iBeforeIncCtrl = m_iCurrentIncCtrl;
                            m_iCurrentIncCtrl = m_iBeforeIncPatttern;

                            if (m_iBeforeIncCtrl == 0xdc)
                            {
                            }
                            else if (m_iBeforeIncCtrl - m_iCurrentIncCtrl != 1)
                            {
                                if (m_iBeforeIncCtrl != 0x0)
                                {
                                    m_iIncCtrlError++;
                                    SendIncResultPacket();
                                    CMainControl.AddErrorLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - {m_iIncCtrlError}", 1);
                                }
                            }
                        }
                        // Every byte other than 0x07 must be one more than the byte before it, so
                        // the byte after a 0x07 must be 0x08. Values are compared as ints, so 0xFF
                        // followed by 0x00 gives -255 and counts as an error.
                        if (m_iCurrentIncPattern != 0x07)
                        {
                            if (m_iCurrentIncPattern - m_iBeforeIncPatttern != 1)
                            {
                                m_iIncPatternError++;
                                SendIncResultPacket();
                                CMainControl.AddErrorLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - {m_iIncPatternError}", 1);
                            }
                        }
                    }
                }
            }

            /// <summary>
            /// Called from the worker thread and from CIncProcess's reset and status calls, so a
            /// report can come from either side.
            /// </summary>
            public void SendIncResultPacket()
            {
                // Once either count exceeds 100, sync is cleared and both counters are reset.
                // ResetInc then calls back here, and with zero counts that second call sends the
                // UnSynced status.
                if (m_iIncCtrlError > 100 || m_iIncPatternError > 100)
                {
                    m_bSynced = false;
                    ResetInc();
                }
                else
                {
                    var inclist = new System.Collections.Generic.List<CDataStructure>();
                    if (m_bSynced == true)
                    {
                        inclist.Add(new CDataStructure("Status", 1.ToString(), "Synced", null));
                    }
                    else
                    {
                        inclist.Add(new CDataStructure("Status", 0.ToString(), "UnSynced", null));
                    }
                    inclist.Add(new CDataStructure("PatternErrValue", m_iIncPatternError.ToString(), "", null));
                    inclist.Add(new CDataStructure("CtrlErrValue", m_iIncCtrlError.ToString(), "", null));

                    // The packet carries the card jumper and this checker's buffer index. A log is
                    // attached only while logging is not stopped.
                    var m_pNewPacket = new CMsgPacket(!CMainControl.m_bStopLog ? CMainControl.m_logGeneral : null,
                    CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client,
                    CMainControl.Mc._XmlGroupSubject.GroupList, CTFConst.m_GroupCode_TelsaRecorder,
                    CTFConst.CSubjectCost.m_SubjectCode_IncResult,
                    _device.DeviceInfo.CardJumper_UInt64, _BufferIndex,
                    false,
                    inclist, true);

                    CPacketFunction.SendToClient(null, m_pNewPacket);
                }
            }
            public void ResetInc()
            {
                m_iIncCtrlError = 0;
                m_iIncPatternError = 0;
                SendIncResultPacket();
            }

            /// <summary>
            /// Frees the reader, then sets the flag. The thread is not joined, so it may still be
            /// finishing its current pass when Stop returns.
            /// </summary>
            public void Stop()
            {
                _device.DeviceWriteBuffer.FreeReader(_deviceBufferReader);
                _terminated = true;
            }
        }
    }
}
