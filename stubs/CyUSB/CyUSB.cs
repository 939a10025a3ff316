// Stand-in for the Cypress CyUSB .NET library (CyUSB.dll, with its Windows driver) and the THW64
// recording cards behind it, which can't be had here. It holds the members 032 WelneNex calls and
// simulates the cards: the device list enumerates CyUSBCards cards (setting, default 1), the first with
// the jumper CyUSBCardJumper (hex; the next cards count up from it), each with CyUSBReadVoiceChannels
// read and CyUSBWriteVoiceChannels write voice channels (the host program's appSettings, or the static
// fields below). A card
// - answers the structure questions the service writes to its control endpoint (CardStruct,
//   RdBuffStruct, WrBuffStruct of the message catalogue) with its own layout, read back from the
//   control endpoint: its read voice channels in buffers 0..V-1, then a message buffer and an MSP
//   buffer; its write voice channels in buffers 0..W-1, then one data buffer;
// - streams one read frame (128 bytes a buffer) every 16 ms from its bulk-in endpoint: each voice and
//   MSP buffer carries a steady 1 kHz tone in A-law, the message buffer the messages it reports
//   (Report), framed AA length payload BB;
// - takes what the service writes to its bulk-out endpoint, a write frame every 16 ms, and counts the
//   bytes that are not silence.
// Hot-plug can't happen here: the attach and remove events are never raised.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Generals;

namespace CyUSB
{
    public static class CyConst
    {
        public const byte DEVICES_CYUSB = 0x01;
        public const byte DIR_TO_DEVICE = 0x00;
        public const byte DIR_FROM_DEVICE = 0x80;
    }

    public class USBEventArgs : EventArgs
    {
        public CyUSBDevice Device;
    }

    public class USBDeviceList : IEnumerable, IDisposable
    {
        public static int CyUSBCards = Setting("CyUSBCards", 1);
        public static ulong CyUSBCardJumper = Convert.ToUInt64(ConfigurationManager.AppSettings["CyUSBCardJumper"] ?? "1A2B3C4D", 16);
        public static int CyUSBReadVoiceChannels = Setting("CyUSBReadVoiceChannels", 8);
        public static int CyUSBWriteVoiceChannels = Setting("CyUSBWriteVoiceChannels", 2);

        private static readonly List<CyUSBDevice> s_listCards = new List<CyUSBDevice>();
        private readonly List<CyUSBDevice> m_listDevices;

        public event EventHandler DeviceAttached;
        public event EventHandler DeviceRemoved;

        public USBDeviceList(byte deviceMask)
        {
            lock (s_listCards)
            {
                // A card is one piece of hardware: every list sees the same simulated cards.
                while (s_listCards.Count < CyUSBCards)
                    s_listCards.Add(new CyUSBDevice((byte)(s_listCards.Count + 1), CyUSBCardJumper + (ulong)s_listCards.Count, CyUSBReadVoiceChannels, CyUSBWriteVoiceChannels));
                m_listDevices = s_listCards.Take(CyUSBCards).ToList();
            }
        }

        private static int Setting(string strKey, int iDefault)
        {
            string strValue = ConfigurationManager.AppSettings[strKey];
            return strValue == null ? iDefault : Convert.ToInt32(strValue);
        }

        public int Count
        {
            get { return m_listDevices.Count; }
        }

        public IEnumerator GetEnumerator()
        {
            return m_listDevices.GetEnumerator();
        }

        public void Dispose()
        {
        }
    }

    public class CyUSBEndPoint
    {
        public byte Address;
        public bool bIn;
        protected readonly CyUSBDevice m_Device;

        public CyUSBEndPoint(CyUSBDevice device, byte address, bool bIsIn)
        {
            m_Device = device;
            Address = address;
            bIn = bIsIn;
        }

        public virtual bool XferData(ref byte[] buf, ref int len)
        {
            return false;
        }

        public bool Abort()
        {
            return true;
        }

        public bool Reset()
        {
            return true;
        }
    }

    /// <summary>
    /// To the device: one binary message. From the device: the next answer to a question, or
    /// nothing (len 0, false).
    /// </summary>
    public class CyControlEndPoint : CyUSBEndPoint
    {
        public byte Direction = CyConst.DIR_TO_DEVICE;

        public CyControlEndPoint(CyUSBDevice device) : base(device, 0x00, false)
        {
        }

        public override bool XferData(ref byte[] buf, ref int len)
        {
            if (Direction == CyConst.DIR_TO_DEVICE)
                return m_Device.TakeMessage(buf, len);
            return m_Device.GiveAnswer(buf, ref len);
        }
    }

    /// <summary>
    /// In: the next read frame, 16 ms after the one before. Out: one write frame.
    /// </summary>
    public class CyBulkEndPoint : CyUSBEndPoint
    {
        public CyBulkEndPoint(CyUSBDevice device, byte address, bool bIsIn) : base(device, address, bIsIn)
        {
        }

        public override bool XferData(ref byte[] buf, ref int len)
        {
            if (bIn)
                return m_Device.GiveFrame(buf, ref len);
            return m_Device.TakeFrame(buf, len);
        }
    }

    /// <summary>
    /// One simulated card (see the top of this file).
    /// </summary>
    public class CyUSBDevice
    {
        private const int m_cBufferSize = 128;
        private const int m_cFrameMs = 16;
        // The codes of the structure subjects in the message catalogue, which the card's firmware knows.
        private const byte m_cCardStruct = 1, m_cRdBuffStruct = 2, m_cWrBuffStruct = 3;

        public byte USBAddress;
        public string FriendlyName = "THW64 simulated card";
        public string SerialNumber;
        public ushort ProductID = 1;
        public CyControlEndPoint ControlEndPt;
        public CyBulkEndPoint BulkOutEndPt;
        public CyUSBEndPoint[] EndPoints;

        /// <summary>
        /// The bytes the service wrote to the write buffers that were not A-law silence (0xD5).
        /// </summary>
        public long SoundBytesTaken;

        private readonly int m_iReadVoiceChannels;
        private readonly int m_iWriteVoiceChannels;
        private readonly byte[] m_arrTone = new byte[m_cBufferSize];
        private readonly Queue<byte[]> m_queueAnswers = new Queue<byte[]>();
        private readonly Queue<byte> m_queueReport = new Queue<byte>();
        private readonly Stopwatch m_Clock = Stopwatch.StartNew();
        private long m_lNextFrameMs;
        private long m_lNextWriteMs;

        public CyUSBDevice(byte usbAddress, ulong ulJumper, int iReadVoiceChannels, int iWriteVoiceChannels)
        {
            USBAddress = usbAddress;
            SerialNumber = ulJumper.ToString("X");
            m_iReadVoiceChannels = iReadVoiceChannels;
            m_iWriteVoiceChannels = iWriteVoiceChannels;
            ControlEndPt = new CyControlEndPoint(this);
            BulkOutEndPt = new CyBulkEndPoint(this, 0x06, false);
            EndPoints = new CyUSBEndPoint[] { ControlEndPt, new CyBulkEndPoint(this, 0x82, true), BulkOutEndPt };
            for (int i = 0; i < m_cBufferSize; i++)
                m_arrTone[i] = CG711.ALawEncode((short)(8000 * Math.Sin(2 * Math.PI * 1000 * i / 8000)));
        }

        public byte EndPointCount
        {
            get { return (byte)EndPoints.Length; }
        }

        /// <summary>
        /// Loads firmware into the card's RAM; the card takes any file that is there.
        /// </summary>
        public bool LoadRAM(string strFile)
        {
            return File.Exists(strFile);
        }

        /// <summary>
        /// A message the card reports from its lines (a binary message of the catalogue), sent in
        /// its message buffer.
        /// </summary>
        public void Report(byte[] message)
        {
            lock (m_queueReport)
            {
                m_queueReport.Enqueue(0xAA);
                m_queueReport.Enqueue((byte)message.Length);
                foreach (byte b in message)
                    m_queueReport.Enqueue(b);
                m_queueReport.Enqueue(0xBB);
            }
        }

        internal bool TakeMessage(byte[] buf, int len)
        {
            if (len < 2 || (buf[1] & 0x80) == 0)
                return len > 0;
            byte bGroup = buf[0];
            int iSubject = buf[1] & 0x7F;
            int iIndex = buf[len - 1];
            int iRdBuffers = m_iReadVoiceChannels + 2;
            int iWrBuffers = m_iWriteVoiceChannels + 1;
            lock (m_queueAnswers)
            {
                if (iSubject == m_cCardStruct)
                    m_queueAnswers.Enqueue(new byte[] { bGroup, m_cCardStruct, 1, (byte)m_iReadVoiceChannels, 2, (byte)m_iWriteVoiceChannels, 1 });
                else if (iSubject == m_cRdBuffStruct && iIndex < iRdBuffers)
                {
                    // Voice buffers: analog line, voice channel i. Then the message and MSP buffers
                    // as data channels 0 and 1.
                    if (iIndex < m_iReadVoiceChannels)
                        m_queueAnswers.Enqueue(new byte[] { bGroup, m_cRdBuffStruct, 1, 1, (byte)iIndex, 0, (byte)iIndex });
                    else
                        m_queueAnswers.Enqueue(new byte[] { bGroup, m_cRdBuffStruct, 0, 2, (byte)(iIndex - m_iReadVoiceChannels), (byte)(iIndex - m_iReadVoiceChannels + 1), (byte)iIndex });
                }
                else if (iSubject == m_cWrBuffStruct && iIndex < iWrBuffers)
                {
                    if (iIndex < m_iWriteVoiceChannels)
                        m_queueAnswers.Enqueue(new byte[] { bGroup, m_cWrBuffStruct, 1, 1, (byte)iIndex, (byte)iIndex });
                    else
                        m_queueAnswers.Enqueue(new byte[] { bGroup, m_cWrBuffStruct, 0, 2, 0, (byte)iIndex });
                }
            }
            return true;
        }

        internal bool GiveAnswer(byte[] buf, ref int len)
        {
            lock (m_queueAnswers)
            {
                if (m_queueAnswers.Count == 0)
                {
                    len = 0;
                    return false;
                }
                byte[] answer = m_queueAnswers.Dequeue();
                Array.Copy(answer, buf, answer.Length);
                len = answer.Length;
                return true;
            }
        }

        internal bool GiveFrame(byte[] buf, ref int len)
        {
            Wait(ref m_lNextFrameMs);
            int iFrame = (m_iReadVoiceChannels + 2) * m_cBufferSize;
            for (int i = 0; i < m_iReadVoiceChannels + 2; i++)
                Array.Copy(m_arrTone, 0, buf, i * m_cBufferSize, m_cBufferSize);
            int iMessage = m_iReadVoiceChannels * m_cBufferSize;
            lock (m_queueReport)
            {
                for (int i = 0; i < m_cBufferSize; i++)
                    buf[iMessage + i] = m_queueReport.Count > 0 ? m_queueReport.Dequeue() : (byte)0;
            }
            len = iFrame;
            return true;
        }

        internal bool TakeFrame(byte[] buf, int len)
        {
            Wait(ref m_lNextWriteMs);
            long lSound = 0;
            for (int i = 0; i < len; i++)
                if (buf[i] != 0xD5)
                    lSound++;
            Interlocked.Add(ref SoundBytesTaken, lSound);
            return true;
        }

        private void Wait(ref long lNextMs)
        {
            long lNow = m_Clock.ElapsedMilliseconds;
            if (lNextMs < lNow - 10 * m_cFrameMs)
                lNextMs = lNow;
            if (lNextMs > lNow)
                Thread.Sleep((int)(lNextMs - lNow));
            lNextMs += m_cFrameMs;
        }
    }
}
