/*
 * Rebuilds framed packets from raw device reads and hands them to a worker thread that decodes and
 * dispatches them. A frame is 0xAA, one length byte, that many payload bytes, then 0xBB.
 * ProcessMessage_WithDD parses 64-byte reports that start with 0xDD and give a used-byte count in
 * their last byte, keeping one parser state across calls. ProcessMessage_WithoutDD parses raw
 * chunks with a separate state for each of 96 buffer indices. Each completed payload is put on a
 * ConcurrentQueue. The thread started by the constructor polls that queue, builds a CMsgPacket
 * from each payload and passes valid ones to CPacketFunction.ReceiveFromCard. Close stops that
 * loop and waits up to 2 s for it.
 */
using Generals.Models;
using System;
using System.Collections.Concurrent;
using System.Linq;
using System.Threading;

namespace WelneNex
{
    public class clsMessageProcessor
    {
        /// <summary>
        /// Static, so enqueues from every instance share this single lock.
        /// </summary>
        private static readonly object _lock = new object();
        /// <summary>
        /// Counts instances created minus those closed, and is used here only in log lines.
        /// </summary>
        private static int s_instanceCount = 0;

        /// <summary>
        /// Parser states: wait for 0xAA, read one length byte, collect that many payload bytes,
        /// then expect 0xBB.
        /// </summary>
        private enum enumReadBuffState { eAA, ePacketLength, eMessage, eBB }
       
        
        /// <summary>
        /// Holds completed payloads, without the 0xAA, length and 0xBB bytes, until the worker
        /// thread takes them.
        /// </summary>
        private ConcurrentQueue<byte[]> m_listRecPacketbyte;

        CDevice m_Device;
        Thread m_thWorker;
        /// <summary>
        /// Cleared by Close. The worker checks it once per loop pass.
        /// </summary>
        bool m_bContinu = true;

        /// <summary>
        /// Parser state for 0xDD reports. A single state serves all such reports, so a frame can
        /// continue across consecutive calls.
        /// </summary>
        private enumReadBuffState m_ReadBuffState_WithDD = enumReadBuffState.eAA;
        private int m_iPacketLength_WithDD = 0;
        private int m_iCountPacketLength_WithDD = 0;
        private System.Collections.Generic.List<byte> m_listPacketByte_WithDD = new System.Collections.Generic.List<byte>();


        /// <summary>
        /// One parser state per buffer index, 96 in all, so frames arriving on different indices
        /// are built independently.
        /// </summary>
        private enumReadBuffState[] m_ReadBuffState = new enumReadBuffState[96];
        private int[] m_iPacketLength = new int[96];
        private int[] m_iCountPacketLength = new int[96];
        private System.Collections.Generic.List<byte>[] m_listPacketByte = new System.Collections.Generic.List<byte>[96];

        public clsMessageProcessor(CDevice _device)
        {
            // Interlocked keeps the count correct when several devices create processors at the
            // same time.
            int count = Interlocked.Increment(ref s_instanceCount);
            CMainControl.AddReportLog("clsMessageProcessor Instance Count = " + count.ToString(), 1);

            m_Device = _device;
            m_ReadBuffState_WithDD = enumReadBuffState.eAA;
            for (int i = 0; i < 96; i++)
            {
                m_ReadBuffState[i] = enumReadBuffState.eAA;
                m_iPacketLength[i] = 0;
                m_iCountPacketLength[i] = 0;
                // Each index gets its list up front, so the first frame on any index finds one
                // ready.
                m_listPacketByte[i] = new System.Collections.Generic.List<byte>();
                m_listPacketByte[i].Clear();
            }

            
            m_listRecPacketbyte = new ConcurrentQueue<byte[]>();
            CMainControl.AddReportLog("A new MSG Q is created.", 1);

            m_bContinu = true;
            // The worker starts before the constructor returns and polls every 10 ms while the
            // queue is empty.
            m_thWorker = new Thread(new ThreadStart(ThreadProcRecPacketJob));
            // A background thread does not keep the process alive if Close is never called.
            m_thWorker.IsBackground = true;
            m_thWorker.Name = "MessageProcessor";
            CMainControl.AddReportLog("Creating MessageProcessor Thread", 1);
            m_thWorker.Start();
        }

        public void Close()
        {
            // Packets still queued when the worker sees this flag are left unprocessed.
            m_bContinu = false;

            CMainControl.AddReportLog("Close Dequeue th by m_bContinu = 0", 1);
            if (m_thWorker != null)
            {
                try
                {
                    // Waits at most 2 s. If the worker is still busy, Close goes on and the count
                    // is decremented anyway.
                    m_thWorker.Join(2000);
                }
                catch
                {
                }
            }
            Interlocked.Decrement(ref s_instanceCount);
            CMainControl.AddReportLog("clsMessageProcessor Instance Count = " + s_instanceCount.ToString(), 1);
        }

        private void ThreadProcRecPacketJob()
        {
            try
            {
                while (m_bContinu)
                {
                    try
                    {
                        if (!m_listRecPacketbyte.TryDequeue(out var recieveByte))
                        {
                            Thread.Sleep(10);
                            continue;
                        }

                        if (recieveByte == null || recieveByte.Length == 0)
                        {
                            CMainControl.AddReportLog("TryDequeue returned empty packet", 1);
                            continue;
                        }

                        // Logging sits in its own try, so a failure while formatting does not stop
                        // the packet from being processed.
                        try
                        {
                            string strTemp = "Dequeue New Packet: ";
                            strTemp += recieveByte.ToStringRepresentation();
                            strTemp += " QueueCount: ";
                            strTemp += m_listRecPacketbyte.Count.ToString();
                            CMainControl.AddReportLog(strTemp, 1);
                        }
                        catch { }

                        try
                        {
                            bool bIsProbingPkt = false;
                            // The constructor parses the payload against the group list for this
                            // card and sets m_bValid and bIsProbingPkt. The probing flag is passed
                            // on to ReceiveFromCard by reference.
                            var newPacket = new LanriLio.CMsgPacket(CMainControl.m_logGeneral, LanriLio.CMsgPacket.eTypeProject.Client, LanriLio.CMsgPacket.eTypeProject.TsHW, CMainControl.Mc._XmlGroupSubject.GroupList, recieveByte, m_Device.DeviceInfo.CardJumper_UInt64, ref bIsProbingPkt, true);

                            if (newPacket.m_bValid)
                            {
                                CPacketFunction.ReceiveFromCard(m_Device, newPacket, ref bIsProbingPkt);
                            }
                            else
                            {
                                CMainControl.AddErrorLog("Invalid Packet : " + recieveByte.ToHexStr(), 1);
                            }
                        }
                        catch (Exception ex)
                        {
                            // An exception from one packet is logged and the loop moves on to the
                            // next packet.
                            CMainControl.AddReportLog("Packet Processing Exception : " + ex.Message, 1);
                        }
                    }
                    catch (Exception ex)
                    {
                        CMainControl.AddReportLog("ThreadProcRecPacketJob Loop Exception : " + ex.Message, 1);
                    }
                }

                CMainControl.AddReportLog("Dequeue_thread Stopped by m_bContinu = 0", 1);
            }
            catch (Exception ex)
            {
                CMainControl.AddReportLog("ThreadProcRecPacketJob Fatal Exception : " + ex.Message, 1);
            }
        }
        /// <summary>
        /// Byte 0 must be 0xDD, and byte 63 gives the count of used bytes including byte 0. Bytes 1
        /// to count - 1 go through the parser. For count 5, bytes 1–4 are parsed. A count of 0 or 1
        /// parses nothing, and a count above 63 is logged and skipped.
        /// </summary>
        public bool ProcessMessage_WithDD(byte[] readBuffer)
        {
            if (readBuffer.Length == 64)
            {
                if (readBuffer[0] == 0xDD)
                {
                    int iLen = readBuffer[63];
                    if (iLen <= 63)
                    {
                        for (int i = 1; i < iLen; i++)
                        {
                            switch (m_ReadBuffState_WithDD)
                            {
                                case enumReadBuffState.eAA:
                                    // Bytes before 0xAA are dropped one by one, which finds the
                                    // next frame after a rejected one.
                                    if (readBuffer[i] == 0xAA)
                                    {
                                        m_ReadBuffState_WithDD = enumReadBuffState.ePacketLength;
                                    }
                                    break;

                                case enumReadBuffState.ePacketLength:
                                    m_iPacketLength_WithDD = readBuffer[i];
                                    // A zero length is discarded as an empty frame, so payloads
                                    // are 1 to 255 bytes.
                                    if (m_iPacketLength_WithDD == 0)
                                    {
                                        m_ReadBuffState_WithDD = enumReadBuffState.eAA;
                                        m_iPacketLength_WithDD = 0;
                                        m_iCountPacketLength_WithDD = 0;
                                        m_listPacketByte_WithDD.Clear();
                                    }
                                    else
                                    {
                                        m_ReadBuffState_WithDD = enumReadBuffState.eMessage;
                                    }
                                    break;

                                case enumReadBuffState.eMessage:
                                    m_listPacketByte_WithDD.Add(readBuffer[i]);
                                    m_iCountPacketLength_WithDD++;
                                    // The bytes AA 03 11 22 33 BB reach eBB after the third
                                    // payload byte and then queue 11 22 33.
                                    if (m_iCountPacketLength_WithDD == m_iPacketLength_WithDD)
                                    {
                                        m_ReadBuffState_WithDD = enumReadBuffState.eBB;
                                    }
                                    break;

                                case enumReadBuffState.eBB:
                                    // This byte is consumed whether or not it is 0xBB. A wrong end
                                    // byte drops the whole frame, and that byte is not rescanned
                                    // for 0xAA.
                                    if (readBuffer[i] == 0xBB)
                                    {
                                        byte[] aa = new byte[m_listPacketByte_WithDD.Count];
                                        for (int j = 0; j < m_listPacketByte_WithDD.Count; j++)
                                        {
                                            aa[j] = m_listPacketByte_WithDD[j];
                                        }
                                        if (aa.Length != 0)
                                        {
                                            lock (_lock)
                                            {
                                                m_listRecPacketbyte.Enqueue(aa);
                                            }

                                            // The logged count includes payloads the worker has
                                            // not yet taken.
                                            string strTemp = "Enqueue New Packet_WithDD: ";
                                            strTemp += aa.ToStringRepresentation();
                                            strTemp += " Count: ";
                                            strTemp += m_listRecPacketbyte.Count().ToString();
                                            CMainControl.AddReportLog(strTemp, 1);
                                        }
                                    }
                                    else CMainControl.AddReportLog("no detect__ BB - rejected Message", 1);
                                    // Reset after every end byte, good or bad, so the next frame
                                    // starts from eAA with an empty list.
                                    m_ReadBuffState_WithDD = enumReadBuffState.eAA;
                                    m_iPacketLength_WithDD = 0;
                                    m_iCountPacketLength_WithDD = 0;
                                    m_listPacketByte_WithDD.Clear();
                                    break;

                                default:
                                    CMainControl.AddReportLog("ProcessMessage_WithDD - m_ReadBuffState_WithDD = " + m_ReadBuffState_WithDD.ToString(), 1);
                                    m_ReadBuffState_WithDD = enumReadBuffState.eAA;
                                    break;
                            }
                        }
                    }
                    else
                    {
                        CMainControl.AddReportLog("Number of Data is more than 63, Number = " + iLen.ToString(), 1);
                    }
                }
                else
                {
                    CMainControl.AddErrorLog("Buffer[0] != 0xdd, Buffer[0] = " + readBuffer[0].ToHexStr(), 1);
                }
            }
            else
            {
                CMainControl.AddErrorLog("Buffer Size != 64, Buffer Size = " + readBuffer.Length.ToString(), 1);
            }
            // The result depends only on the header byte. It is true for a 0xDD buffer even when
            // the count was too large or the size was not 64.
            return readBuffer[0] == 0xDD;
        }

        /// <summary>
        /// Runs the same frame parser over every byte of readBuffer using the state kept for
        /// BufferIndex_. A frame may span several calls for that index and never mixes with other
        /// indices.
        /// </summary>
        public bool ProcessMessage_WithoutDD(byte[] readBuffer, byte BufferIndex_)
        {
            try
            {
                for (int i = 0; i < readBuffer.Length; i++)
                {
                    switch (m_ReadBuffState[BufferIndex_])
                    {
                        case enumReadBuffState.eAA:
                            if (readBuffer[i] == 0xAA)
                            {
                                m_ReadBuffState[BufferIndex_] = enumReadBuffState.ePacketLength;
                            }
                            break;

                        case enumReadBuffState.ePacketLength:
                            m_iPacketLength[BufferIndex_] = readBuffer[i];
                            if (m_iPacketLength[BufferIndex_] == 0)
                            {
                                m_ReadBuffState[BufferIndex_] = enumReadBuffState.eAA;
                                m_iPacketLength[BufferIndex_] = 0;
                                m_iCountPacketLength[BufferIndex_] = 0;
                                m_listPacketByte[BufferIndex_].Clear();
                            }
                            else
                            {
                                m_ReadBuffState[BufferIndex_] = enumReadBuffState.eMessage;
                            }
                            break;

                        case enumReadBuffState.eMessage:
                            m_listPacketByte[BufferIndex_].Add(readBuffer[i]);
                            m_iCountPacketLength[BufferIndex_]++;
                            if (m_iCountPacketLength[BufferIndex_] == m_iPacketLength[BufferIndex_])
                            {
                                m_ReadBuffState[BufferIndex_] = enumReadBuffState.eBB;
                            }
                            break;

                        case enumReadBuffState.eBB:
                            if (readBuffer[i] == 0xBB)
                            {
                                byte[] aa = new byte[m_listPacketByte[BufferIndex_].Count];
                                for (int j = 0; j < m_listPacketByte[BufferIndex_].Count; j++)
                                {
                                    aa[j] = m_listPacketByte[BufferIndex_][j];
                                }
                                if (aa.Length != 0)
                                {
                                    try
                                    {
                                        lock (_lock)
                                        {
                                            m_listRecPacketbyte.Enqueue(aa);
                                        }
                                        string strTemp = "Enqueue New Packet_WithoutDD: ";
                                        strTemp += aa.ToStringRepresentation();
                                        strTemp += " Count: ";
                                        strTemp += m_listRecPacketbyte.Count().ToString();
                                        CMainControl.AddReportLog(strTemp, 1);
                                    }
                                    catch (Exception ex)
                                    {
                                        CMainControl.AddExceptionLog(ex.Message, 1);
                                        string strTemp = "Exception: Enqueue";
                                        strTemp += aa.ToStringRepresentation();
                                        CMainControl.AddReportLog(strTemp, 1);
                                    }
                                }
                            }
                            else CMainControl.AddReportLog("no detect__ BB - rejected Message", 1);
                            m_ReadBuffState[BufferIndex_] = enumReadBuffState.eAA;
                            m_iPacketLength[BufferIndex_] = 0;
                            m_iCountPacketLength[BufferIndex_] = 0;
                            m_listPacketByte[BufferIndex_].Clear();
                            break;

                        default:
                            CMainControl.AddReportLog("ProcessMessage_WithoutDD - BufferIndex_ = " + BufferIndex_.ToString() + "m_ReadBuffState[BufferIndex_]" + m_ReadBuffState[BufferIndex_].ToString(), 1);
                            m_ReadBuffState[BufferIndex_] = enumReadBuffState.eAA;
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                // An index of 96 or more throws on the first array access. The exception is logged
                // here, and the call returns true as every call does.
                CMainControl.AddExceptionLog("ProcessMessage_WithoutDD: " + ex.Message, 1);
            }
            return true;
        }
    }
}
