/*
 * Drives one USB recording card through the CyUSB library. The constructor reads the card's
 * identity and endpoints; Start resets the endpoints, enables the control endpoint, asks the card
 * its layout and, only if read buffers are reported, starts the Rd1 reader thread, the writer
 * thread and message processing. The layout answers fill DeviceInfo's channel and buffer lists and
 * the frame size that the reader threads use. Every frame read or written, and every control
 * transfer, is passed to WriteTaps, which copies it, or one 128-byte buffer of it, into each
 * registered file or TCP tap; the tap dictionary is the state shared between the IO threads and
 * the callers that start and stop taps, and every access to it is locked. CControlCommandService
 * serializes control transfers and hands the card's answers on as packets.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using CyUSB;
using Generals;
using LanriLio;
using Network;

namespace WelneNex
{
    /// <summary>
    /// One recording card. Start asks the card its layout over the control endpoint, then reads its
    /// frames (Rd1: the channels and the card's messages, which CThreadProcess parses) and writes
    /// what CWrite plays. Recordings, dumps and TCP streams are taps on those frames: a tap takes
    /// either a whole frame of its source or one 128-byte buffer of it.
    /// </summary>
    public class CDevice
    {
        /// <summary>
        /// Size of one buffer inside a frame; a buffer's bytes start at BufferIndex × 128.
        /// </summary>
        private const int m_cBufferSize = 128;

        public CDeviceInfo DeviceInfo = new CDeviceInfo();
        public CWriteBuffer DeviceWriteBuffer = new CWriteBuffer(m_cBufferSize * 2048);
        public clsMessageProcessor m_msgProcessor;
        public CControlCommandService ControlCommandService;
        public CWrite m_writeJob = new CWrite();
        public bool m_bStartIO;
        public bool m_bWriteControl;
        public bool CheckBytes { get; set; }
        public bool SendTestByte { get; set; }

        private readonly CyUSBDevice m_Usb;
        private readonly CIncProcess m_IncProcess;
        private CThreadProcess m_ThreadProcess;
        /// <summary>
        /// Indexed by Rd number 1 to 3; slot 0 stays unused. A slot holding a thread means that Rd
        /// is running, and clearing the slot is how its thread is told to stop.
        /// </summary>
        private readonly Thread[] m_arrRead = new Thread[4];
        private Thread m_thWrite;
        /// <summary>
        /// Counts Rd1 frames only; when the setting is on, it is written in front of every tapped
        /// chunk, whatever the tap's source is.
        /// </summary>
        private int m_iFrameCounter;
        private int[] m_arrErrorValues = new int[6];

        /// <summary>
        /// A tap has either m_File (recording or dump) or m_Server with m_SendBuffer (TCP stream),
        /// never both. m_iBufferIndex −1 means whole frames of m_strSource.
        /// </summary>
        private class CTap
        {
            public string m_strSource;
            public int m_iBufferIndex;
            public string m_strFile;
            public FileStream m_File;
            public CByteTrdTCPServer m_Server;
            public CGenericWriteBuffer<CBytePacket> m_SendBuffer;
        }
        private readonly Dictionary<string, CTap> m_dicTaps = new Dictionary<string, CTap>();

        public CDevice(CyUSBDevice usbDevice)
        {
            m_Usb = usbDevice;
            DeviceInfo.UsbId = usbDevice.USBAddress.ToString();
            // The serial number is read as hexadecimal, so a serial that is not hex throws
            // FormatException from the constructor.
            DeviceInfo.CardJumper_UInt64 = Convert.ToUInt64(usbDevice.SerialNumber, 16);
            DeviceInfo.CardIdName = usbDevice.FriendlyName;
            // Rd1, Rd2 and Rd3 are the first, second and third IN endpoints, in the order the
            // library lists them; StartRd picks them the same way.
            List<CyUSBEndPoint> listIn = usbDevice.EndPoints.Where(e => e.bIn).ToList();
            DeviceInfo.HasRead1 = listIn.Count > 0;
            DeviceInfo.HasRead2 = listIn.Count > 1;
            DeviceInfo.HasRead3 = listIn.Count > 2;
            DeviceInfo.HasWrite = usbDevice.BulkOutEndPt != null;
            DeviceInfo.EndpointList = usbDevice.EndPoints.Select((e, i) => new CEndpointModel { EndpointIndex = i, m_strName = "EP 0x" + e.Address.ToString("X2") + (e.bIn ? " In" : " Out") }).ToList();
            // Each card gets three consecutive ports derived from its USB address: for address 2
            // these are the base + 20, + 21 and + 22.
            int iPort = CMainControl.m_iCardTcpPortBase + Convert.ToInt32(DeviceInfo.UsbId) * 10;
            DeviceInfo.MipsTcpPort = iPort;
            DeviceInfo.DataReadyTcpPort = iPort + 1;
            DeviceInfo.RdDiffTcpPort = iPort + 2;
            ControlCommandService = new CControlCommandService(this, usbDevice);
            m_IncProcess = new CIncProcess(this);
        }

        /// <summary>
        /// Loads the card's firmware first when forced, asks the card its layout, then starts its
        /// message processing and IO.
        /// </summary>
        public bool Start(bool bForceFirmwareDownload)
        {
            try
            {
                // The firmware file is chosen by product ID formatted to two digits: product 7
                // gives "dls07.dxs" in the dxs folder of the target path.
                string strFirmware = Path.Combine(CGeneral.GetTarget(), "dxs", "dls" + m_Usb.ProductID.ToString("00") + ".dxs");
                if (bForceFirmwareDownload)
                    DownloadFirmware(strFirmware);
                // The control endpoint must be enabled before the questions, because WriteToCard
                // returns false without sending while m_bWriteControl is off.
                StartIO(CMainControl.Mc._deviceController._deviceList.Select(d => d.DeviceInfo.CardJumper_UInt64).ToList());
                StartWriteControl();
                // CardStruct is asked with index −1. WriteToCard reads the answers back and hands
                // them on before returning, so the loops below read DeviceInfo's counts after
                // that; if the counts are still zero, no buffer questions are sent.
                CPacketFunction.SendToCard(this, Question(CTFConst.CSubjectCost.m_SubjectCode_CardStruct, -1));
                for (int i = 0; i < DeviceInfo.ReadVoiceChannelCount + DeviceInfo.ReadDataChannelCount; i++)
                    CPacketFunction.SendToCard(this, Question(CTFConst.CSubjectCost.m_SubjectCode_RdBuffStruct, i));
                for (int i = 0; i < DeviceInfo.WriteVoiceChannelCount + DeviceInfo.WriteDataChannelCount; i++)
                    CPacketFunction.SendToCard(this, Question(CTFConst.CSubjectCost.m_SubjectCode_WrBuffStruct, i));
                // Without reported read buffers the frame size would be zero, so the card is left
                // without reader threads and Start reports failure.
                if (DeviceInfo.ReadBuffChList.Count == 0)
                    return false;
                m_msgProcessor = new clsMessageProcessor(this);
                m_ThreadProcess = new CThreadProcess(this);
                // Only Rd1 is started here; Rd2 and Rd3 run only when StartRd is called for them.
                StartRd(1);
                StartWrite();
                // Any exception above is logged with the card's identity and turns into false, so
                // a caller only sees the bool.
                return m_ThreadProcess.Start() == CallResult.Ok;
            }
            catch (Exception ex)
            {
                CMainControl.AddExceptionLog(GetDeviceCardCommandStr() + " - Start: " + ex.Message);
                return false;
            }
        }

        private CMsgPacket Question(int iSubjectCode, int iIndex)
        {
            return new CMsgPacket(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMsgPacket.eTypeProject.Service2Card, CMsgPacket.eTypeProject.Service2Card,
                CMainControl.Mc._XmlGroupSubject.GroupList, CTFConst.m_GroupCode_TelsaRecorder, iSubjectCode, DeviceInfo.CardJumper_UInt64, iIndex, true, new List<CDataStructure>(), true);
        }

        public void Stop(bool bCloseTaps)
        {
            // The Rd threads are stopped before the taps are closed, so no new frame is being
            // written while the taps close.
            for (int i = 1; i <= 3; i++)
                StopRd(i);
            StopWrite();
            m_ThreadProcess?.Stop();
            m_msgProcessor?.Close();
            m_IncProcess.Stop();
            if (bCloseTaps)
            {
                // The keys are copied first because StopTap removes entries from the dictionary
                // being looped over. Taps are closed with their files kept, not deleted.
                foreach (string strKey in m_dicTaps.Keys.ToList())
                    StopTap(strKey, false);
            }
            CMainControl.AddReportLog(GetDeviceCardCommandStr() + " - Stopped");
        }

        public int GetPipeCount()
        {
            return m_Usb.EndPointCount;
        }

        public string GetDeviceCardCommandStr()
        {
            return $"CardJumper: {CGeneral.ConvertToHex(DeviceInfo.CardJumper_UInt64)} Card: {DeviceInfo.CardJumper_Int} UsbId: {DeviceInfo.UsbId} Name: {DeviceInfo.CardIdName}";
        }

        #region layout reported by the card
        /// <summary>
        /// CardStruct: State, RdVoiceChNumbers, RdDataChNumbers, WrVoiceChNumbers, WrDataChNumbers.
        /// The buffers of the frames follow from them: one a channel.
        /// </summary>
        public void CardStructJob(List<ulong> listCardJumper, List<CDataStructure> listData)
        {
            // listData[0] is the card state (only logged); entries 1 to 4 are the four channel
            // counts, and non-numeric text throws FormatException.
            DeviceInfo.ReadVoiceChannelCount = Convert.ToInt32(listData[1].m_strValue);
            DeviceInfo.ReadDataChannelCount = Convert.ToInt32(listData[2].m_strValue);
            DeviceInfo.WriteVoiceChannelCount = Convert.ToInt32(listData[3].m_strValue);
            DeviceInfo.WriteDataChannelCount = Convert.ToInt32(listData[4].m_strValue);
            DeviceInfo.ReadVoiceChannelList = Channels(DeviceInfo.ReadVoiceChannelCount, "Channel");
            DeviceInfo.ReadDataChannelList = Channels(DeviceInfo.ReadDataChannelCount, "Data Channel");
            DeviceInfo.WriteVoiceChannelList = Channels(DeviceInfo.WriteVoiceChannelCount, "Write Channel");
            DeviceInfo.WriteDataChannelList = Channels(DeviceInfo.WriteDataChannelCount, "Write Data Channel");
            // One read buffer for each read channel and one write buffer for each write channel,
            // numbered from 0.
            DeviceInfo.ReadBuffChList = Buffers(DeviceInfo.ReadVoiceChannelCount + DeviceInfo.ReadDataChannelCount);
            DeviceInfo.WriteBuffChannelList = Buffers(DeviceInfo.WriteVoiceChannelCount + DeviceInfo.WriteDataChannelCount);
            int iFrameSize = DeviceInfo.ReadBuffChList.Count * m_cBufferSize;
            // The frame size is stored split into a multiple of 256 and a remainder, and ReadJob
            // puts it back together. Example: 10 read buffers give 1280 bytes, stored as
            // OutBuffSize 5 and InBuffSize 0.
            DeviceInfo.OutBuffSize = iFrameSize / 256;
            DeviceInfo.InBuffSize = iFrameSize % 256;
            CMainControl.AddReportLog($"{GetDeviceCardCommandStr()} - CardStruct: {listData[0].m_strValueName}, {DeviceInfo.ReadBuffChList.Count} read and {DeviceInfo.WriteBuffChannelList.Count} write buffers; cards here: {listCardJumper.Count}");
        }

        private static List<CChannelModel> Channels(int iCount, string strName)
        {
            // Every channel of one kind gets the same name; only ChannelIndex tells them apart.
            return Enumerable.Range(0, iCount).Select(i => new CChannelModel { ChannelIndex = i, m_strName = strName }).ToList();
        }

        private List<BuffChannelModel> Buffers(int iCount)
        {
            return Enumerable.Range(0, iCount).Select(i => new BuffChannelModel { BufferIndex = i, CardJumper = DeviceInfo.CardJumper_UInt64 }).ToList();
        }

        /// <summary>
        /// RdBuffStruct of buffer iIndex: VoiceChannelType, RealMapChannelMode, RealMapChannelId,
        /// Information.
        /// </summary>
        public void ReadBuffStructJob(List<CDataStructure> listData, int iIndex)
        {
            // An index the card layout does not contain is ignored.
            BuffChannelModel buffer = DeviceInfo.ReadBuffChList.FirstOrDefault(b => b.BufferIndex == iIndex);
            if (buffer == null)
                return;
            SetBuffer(buffer, listData);
            buffer.Information = Convert.ToInt32(listData[3].m_strValue);
            // Mode 1 maps the buffer to a voice channel and gives that channel the buffer's type;
            // mode 2 records the buffer index on the data channel. An id past the end of the
            // matching list leaves the channel lists unchanged.
            if (buffer.RealMapChannelMode == 1 && buffer.RealMapChannelId < DeviceInfo.ReadVoiceChannelList.Count)
                DeviceInfo.ReadVoiceChannelList[buffer.RealMapChannelId].ChannelType = buffer.VoiceChannelType;
            else if (buffer.RealMapChannelMode == 2 && buffer.RealMapChannelId < DeviceInfo.ReadDataChannelList.Count)
                DeviceInfo.ReadDataChannelList[buffer.RealMapChannelId].BufferIndex = iIndex;
        }

        /// <summary>
        /// WrBuffStruct of buffer iIndex: VoiceChannelType, RealMapChannelMode, RealMapChannelId.
        /// </summary>
        public void WriteBuffStructJob(List<CDataStructure> listData, int iIndex)
        {
            BuffChannelModel buffer = DeviceInfo.WriteBuffChannelList.FirstOrDefault(b => b.BufferIndex == iIndex);
            if (buffer != null)
                SetBuffer(buffer, listData);
        }

        private static void SetBuffer(BuffChannelModel buffer, List<CDataStructure> listData)
        {
            buffer.VoiceChannelType = Convert.ToInt32(listData[0].m_strValue);
            buffer.RealMapChannelMode = Convert.ToInt32(listData[1].m_strValue);
            buffer.RealMapChannelId = Convert.ToInt32(listData[2].m_strValue);
        }

        private int ReadBuffer(int iMode, int iChannelIndex)
        {
            // Finds the buffer the card mapped to a channel (mode 1 voice, 2 data). First throws
            // InvalidOperationException when no buffer is mapped, so starting a tap for an
            // unmapped channel fails here before anything is opened.
            return DeviceInfo.ReadBuffChList.First(b => b.RealMapChannelMode == iMode && b.RealMapChannelId == iChannelIndex).BufferIndex;
        }
        #endregion

        #region control endpoint
        /// <summary>
        /// Sends a text packet of the catalogue to the card.
        /// </summary>
        public bool WriteToControlEndpoint(CXmlStructure.SubjectXmlDoc subjects, string strData)
        {
            CMsgPacket packet = new CMsgPacket(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMsgPacket.eTypeProject.Service2Card, CMsgPacket.eTypeProject.Client, subjects.GroupList, strData, true);
            // An invalid packet is never sent and gives false.
            return packet.m_bValid && CPacketFunction.SendToCard(this, packet);
        }

        public void DownloadFirmware(string strFile)
        {
            // A missing file and a failed RAM load are logged the same way; the method returns
            // nothing either way.
            if (File.Exists(strFile) && m_Usb.LoadRAM(strFile))
                CMainControl.AddReportLog(GetDeviceCardCommandStr() + " - Firmware downloaded: " + strFile);
            else
                CMainControl.AddErrorLog(GetDeviceCardCommandStr() + " - Firmware not downloaded: " + strFile);
        }

        public void ProgramDownload(string strFile, int iTmsNumber)
        {
            // The TMS number only appears in the log; the file is loaded onto the card the same
            // way as the firmware.
            if (File.Exists(strFile) && m_Usb.LoadRAM(strFile))
                CMainControl.AddReportLog(GetDeviceCardCommandStr() + " - Program of TMS " + iTmsNumber + " downloaded: " + strFile);
            else
                CMainControl.AddErrorLog(GetDeviceCardCommandStr() + " - Program of TMS " + iTmsNumber + " not downloaded: " + strFile);
        }

        public void InitErrorValues(int iBit, int iCellCount, int iMax, int iUnused, int iMode, int iMin)
        {
            // The array is replaced, not updated in place, so readers holding the old array keep
            // the old values.
            m_arrErrorValues = new[] { iBit, iCellCount, iMax, iUnused, iMode, iMin };
            CMainControl.AddReportLog($"{GetDeviceCardCommandStr()} - UsbError: mode {iMode}, bit {iBit}, cells {iCellCount}, max {iMax}, min {iMin}");
        }
        #endregion

        #region IO
        /// <summary>
        /// Resets the card's endpoints before its first IO; the cards of this service are listed.
        /// </summary>
        public void StartIO(List<ulong> listCardJumper)
        {
            // Every endpoint, IN and OUT, is reset. The list of jumpers only supplies the count
            // for the log.
            foreach (CyUSBEndPoint endPoint in m_Usb.EndPoints)
                endPoint.Reset();
            m_bStartIO = true;
            CMainControl.AddReportLog($"{GetDeviceCardCommandStr()} - IO started with {listCardJumper.Count} other cards");
        }

        public void StartRd(int iRd)
        {
            CyUSBEndPoint endPoint = m_Usb.EndPoints.Where(e => e.bIn).ElementAtOrDefault(iRd - 1);
            // Does nothing for an Rd the card has no IN endpoint for, or that already has a
            // thread, so calling it twice starts one reader.
            if (endPoint == null || m_arrRead[iRd] != null)
                return;
            m_arrRead[iRd] = new Thread(() => ReadJob(iRd, endPoint)) { IsBackground = true, Priority = ThreadPriority.Highest, Name = "Rd" + iRd + " " + DeviceInfo.UsbId };
            m_arrRead[iRd].Start();
        }

        public void StopRd(int iRd)
        {
            Thread thread = m_arrRead[iRd];
            // Clearing the slot before joining makes the loop condition in ReadJob false. The join
            // waits at most one second; a thread still blocked in a transfer then ends on its own
            // at its next check.
            m_arrRead[iRd] = null;
            thread?.Join(1000);
        }

        private void ReadJob(int iRd, CyUSBEndPoint endPoint)
        {
            // The frame size is read once, when the thread starts, so a layout that changes later
            // does not resize the frames of a running reader.
            int iFrameSize = DeviceInfo.OutBuffSize * 256 + DeviceInfo.InBuffSize;
            byte[] frame = new byte[iFrameSize];
            while (m_arrRead[iRd] == Thread.CurrentThread)
            {
                int iLength = frame.Length;
                // A failed transfer is retried at once and nothing is tapped for it.
                if (!endPoint.XferData(ref frame, ref iLength))
                    continue;
                if (CheckBytes && iLength != iFrameSize)
                    CMainControl.AddErrorLog($"{GetDeviceCardCommandStr()} - Rd{iRd}: {iLength} bytes, not {iFrameSize}");
                // Only Rd1 frames go to the write buffer and advance the frame counter; every Rd
                // is tapped under its own source name.
                if (iRd == 1)
                {
                    m_iFrameCounter++;
                    DeviceWriteBuffer.Push(frame, iLength);
                }
                WriteTaps("Rd" + iRd, frame, iLength);
            }
        }

        public void StartWriteControl()
        {
            m_bWriteControl = true;
        }

        public void StopWriteControl()
        {
            m_bWriteControl = false;
        }

        public void StartWrite()
        {
            if (m_Usb.BulkOutEndPt == null || m_thWrite != null)
                return;
            // The writer thread keeps normal priority, unlike the highest-priority readers.
            m_thWrite = new Thread(WriteJob) { IsBackground = true, Name = "Wr " + DeviceInfo.UsbId };
            m_thWrite.Start();
        }

        public void StopWrite()
        {
            Thread thread = m_thWrite;
            m_thWrite = null;
            thread?.Join(1000);
        }

        /// <summary>
        /// One write frame after another; SendTestByte puts a counting byte in the silent buffers.
        /// </summary>
        private void WriteJob()
        {
            byte bTest = 0;
            // The same stop protocol as the readers: StopWrite clears m_thWrite and this loop
            // ends.
            while (m_thWrite == Thread.CurrentThread)
            {
                byte[] frame = m_writeJob.GetFrame(DeviceInfo.WriteBuffChannelList.Count);
                if (SendTestByte)
                {
                    // Each silence byte is replaced by the next value of a running byte counter,
                    // which wraps from 255 to 0 and continues across frames.
                    for (int i = 0; i < frame.Length; i++)
                        if (frame[i] == CWrite.m_cSilence)
                            frame[i] = bTest++;
                }
                int iLength = frame.Length;
                // The transfer result is not checked, and the frame is tapped with the length the
                // transfer reported.
                m_Usb.BulkOutEndPt.XferData(ref frame, ref iLength);
                WriteTaps("Wr", frame, iLength);
            }
        }
        #endregion

        #region taps: recordings, dumps and TCP streams
        private void StartTap(string strKey, string strSource, int iBufferIndex, string strFile, int iPort, bool bAnyClient)
        {
            // A tap with the same key is closed first, with its file kept, so restarting a
            // recording replaces the old tap instead of leaving two.
            StopTap(strKey, false);
            CTap tap = new CTap { m_strSource = strSource, m_iBufferIndex = iBufferIndex, m_strFile = strFile };
            if (strFile != null)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(strFile));
                // FileMode.Create truncates an existing file of the same name. FileShare.ReadWrite
                // lets other readers open it while it is being written.
                tap.m_File = new FileStream(strFile, FileMode.Create, FileAccess.Write, FileShare.ReadWrite);
            }
            else
            {
                tap.m_SendBuffer = new CGenericWriteBuffer<CBytePacket>();
                tap.m_SendBuffer.Init(1000);
                tap.m_Server = new CByteTrdTCPServer();
                if (!tap.m_Server.Start(bAnyClient ? "" : "127.0.0.1", iPort, tap.m_SendBuffer))
                {
                    CMainControl.AddErrorLog($"{GetDeviceCardCommandStr()} - {strKey}: port {iPort} can't be had");
                    return;
                }
            }
            // The tap becomes visible to the IO threads only once it is fully set up.
            lock (m_dicTaps)
                m_dicTaps[strKey] = tap;
            CMainControl.AddReportLog($"{GetDeviceCardCommandStr()} - {strKey} started: {strFile ?? "port " + iPort}");
        }

        private void StopTap(string strKey, bool bDelete)
        {
            CTap tap;
            lock (m_dicTaps)
            {
                if (!m_dicTaps.TryGetValue(strKey, out tap))
                    return;
                m_dicTaps.Remove(strKey);
                // The file is closed inside the lock, so WriteTaps, which writes under the same
                // lock, never sees a closed stream.
                tap.m_File?.Dispose();
            }
            tap.m_Server?.DisconnectAllClients();
            tap.m_Server?.Stop();
            tap.m_SendBuffer?.Done();
            // Deleting happens after the file is closed; a TCP tap has no file and is never
            // deleted.
            if (bDelete && tap.m_strFile != null)
                File.Delete(tap.m_strFile);
            CMainControl.AddReportLog($"{GetDeviceCardCommandStr()} - {strKey} stopped");
        }

        private bool IsTapped(string strKey)
        {
            lock (m_dicTaps)
                return m_dicTaps.ContainsKey(strKey);
        }

        internal void WriteTaps(string strSource, byte[] data, int iSize)
        {
            lock (m_dicTaps)
            {
                foreach (CTap tap in m_dicTaps.Values.Where(t => t.m_strSource == strSource))
                {
                    // Example: buffer 3 of a 1280-byte frame starts at offset 384 and takes 128
                    // bytes. If a short transfer of 300 bytes arrives, the count is 300 − 384 < 0
                    // and the tap skips that frame.
                    int iOffset = tap.m_iBufferIndex < 0 ? 0 : tap.m_iBufferIndex * m_cBufferSize;
                    int iCount = tap.m_iBufferIndex < 0 ? iSize : Math.Min(m_cBufferSize, iSize - iOffset);
                    if (iCount <= 0)
                        continue;
                    if (tap.m_File != null)
                    {
                        if (CMainControl.m_iAddIOPackerCounterToRecordedFile == 1)
                            tap.m_File.Write(BitConverter.GetBytes(m_iFrameCounter), 0, 4);
                        tap.m_File.Write(data, iOffset, iCount);
                        // Flushing after every chunk keeps the file up to date for readers that
                        // share it.
                        tap.m_File.Flush();
                    }
                    else
                    {
                        // A separate copy is needed because the reader reuses its frame array for
                        // the next transfer.
                        byte[] slice = new byte[iCount];
                        Array.Copy(data, iOffset, slice, 0, iCount);
                        tap.m_SendBuffer.Push(new CBytePacket(slice, iCount));
                    }
                }
            }
        }

        private string DumpFile(string strName)
        {
            // Names have one-second resolution, so a second dump of the same name started within
            // the same second gets the same path and overwrites the first.
            return Path.Combine(CMainControl.m_strRecordPath, "Dump", $"{DeviceInfo.CardJumper_UInt64:X}_{strName}_{DateTime.Now:yyyyMMdd_HHmmss}.bin");
        }

        /// <summary>
        /// These only check whether a tap with the key exists; they do not check that data is
        /// arriving.
        /// </summary>
        public bool IsRd1Recording { get { return IsTapped("RdDump1"); } }
        public bool IsRd2Recording { get { return IsTapped("RdDump2"); } }
        public bool IsRd3Recording { get { return IsTapped("RdDump3"); } }
        public bool IsRd1TcpStreaming { get { return IsTapped("TcpRd1"); } }
        public bool IsRd2TcpStreaming { get { return IsTapped("TcpRd2"); } }
        public bool IsRd3TcpStreaming { get { return IsTapped("TcpRd3"); } }

        /// <summary>
        /// Records a voice channel into strFileName under the record folder. Its record struct
        /// (AddCallRecordStruct) goes beside it, in strFileName.txt.
        /// </summary>
        public void StartChannelRecording(int iIndex, string strFileName)
        {
            // The file name is taken relative to the record folder and is overwritten if it
            // already exists.
            StartTap("Save" + iIndex, "Rd1", ReadBuffer(1, iIndex), Path.Combine(CMainControl.m_strRecordPath, strFileName), 0, false);
            DeviceInfo.ReadVoiceChannelList[iIndex].IsRecording = true;
        }

        public void StopChannelRecording(int iIndex, bool bDelete)
        {
            CTap tap;
            // The tap is looked up before StopTap removes it, because its file path is needed to
            // delete the text file beside the recording.
            lock (m_dicTaps)
                m_dicTaps.TryGetValue("Save" + iIndex, out tap);
            StopTap("Save" + iIndex, bDelete);
            if (bDelete && tap != null)
                File.Delete(tap.m_strFile + ".txt");
            // The flag is cleared even when no recording was running; an index past the channel
            // list throws.
            DeviceInfo.ReadVoiceChannelList[iIndex].IsRecording = false;
        }

        /// <summary>
        /// Stops the channel's recording and deletes it.
        /// </summary>
        public void RefuseChannelRecording(int iIndex)
        {
            StopChannelRecording(iIndex, true);
        }

        public void AddCallRecordStruct(int iIndex, string strSubjectName, List<CDataStructure> listData)
        {
            CTap tap;
            lock (m_dicTaps)
                m_dicTaps.TryGetValue("Save" + iIndex, out tap);
            if (tap != null)
                File.AppendAllText(tap.m_strFile + ".txt", strSubjectName + ": " + string.Join(" | ", listData.Select(d => d.m_strName + ":" + (d.m_strValueName.Length > 0 ? d.m_strValueName : d.m_strValue))) + Environment.NewLine);
        }

        public void StartDataChannelRecording(int iIndex)
        {
            // Data channel recordings go to the dump folder with a time-stamped name, not to the
            // record folder.
            StartTap("SaveData" + iIndex, "Rd1", ReadBuffer(2, iIndex), DumpFile("DataChannel" + iIndex), 0, false);
            DeviceInfo.ReadDataChannelList[iIndex].IsRecording = true;
        }

        public void StopDataChannelRecording(int iIndex, bool bDelete)
        {
            StopTap("SaveData" + iIndex, bDelete);
            DeviceInfo.ReadDataChannelList[iIndex].IsRecording = false;
        }

        public void StartBufferDump(int iIndex)
        {
            // Here the index is used directly as the buffer index and as the position in
            // ReadBuffChList.
            StartTap("SaveBuffer" + iIndex, "Rd1", iIndex, DumpFile("Buffer" + iIndex), 0, false);
            DeviceInfo.ReadBuffChList[iIndex].IsRecording = true;
        }

        public void StopBufferDump(int iIndex, bool bDelete)
        {
            StopTap("SaveBuffer" + iIndex, bDelete);
            DeviceInfo.ReadBuffChList[iIndex].IsRecording = false;
        }

        /// <summary>
        /// RdCtrl and WrCtrl taps receive the control transfers made by CControlCommandService, not
        /// the bulk frames.
        /// </summary>
        public void StartRdCtrlDump() { StartTap("RdCtrl", "RdCtrl", -1, DumpFile("RdCtrl"), 0, false); }
        public void StopRdCtrlDump(bool bDelete) { StopTap("RdCtrl", bDelete); }
        public void StartRdDump(int iRd) { StartTap("RdDump" + iRd, "Rd" + iRd, -1, DumpFile("Rd" + iRd), 0, false); }
        public void StopRdDump(int iRd, bool bDelete) { StopTap("RdDump" + iRd, bDelete); }
        public void StartWrCtrlDump() { StartTap("WrCtrl", "WrCtrl", -1, DumpFile("WrCtrl"), 0, false); }
        public void StopWrCtrlDump(bool bDelete) { StopTap("WrCtrl", bDelete); }
        public void StartWrDump() { StartTap("WrDump", "Wr", -1, DumpFile("Wr"), 0, false); }
        public void StopWrDump(bool bDelete) { StopTap("WrDump", bDelete); }

        /// <summary>
        /// Streams a voice channel's bytes to the clients of TCP port iPort (every interface with
        /// bAnyClient, else this machine only).
        /// </summary>
        public void StartTcpVoiceChannel(int iIndex, int iPort, bool bAnyClient) { StartTap("TcpVoice" + iIndex, "Rd1", ReadBuffer(1, iIndex), null, iPort, bAnyClient); }
        /// <summary>
        /// The port argument is not used; the tap is found by its key alone.
        /// </summary>
        public void StopTcpVoiceChannel(int iIndex, int iPort) { StopTap("TcpVoice" + iIndex, false); }
        public void StartTcpDataChannel(int iIndex, int iPort, bool bAnyClient) { StartTap("TcpData" + iIndex, "Rd1", ReadBuffer(2, iIndex), null, iPort, bAnyClient); }
        public void StopTcpDataChannel(int iIndex, int iPort) { StopTap("TcpData" + iIndex, false); }
        public void StartTcpBuffer(int iIndex, int iPort, bool bAnyClient) { StartTap("TcpBuffer" + iIndex, "Rd1", iIndex, null, iPort, bAnyClient); }
        public void StopTcpBuffer(int iIndex, int iPort) { StopTap("TcpBuffer" + iIndex, false); }
        /// <summary>
        /// A whole-Rd stream takes entire frames, unlike the channel and buffer streams that take
        /// one 128-byte slice.
        /// </summary>
        public void StartTcpRd(int iRd, int iPort, bool bAnyClient) { StartTap("TcpRd" + iRd, "Rd" + iRd, -1, null, iPort, bAnyClient); }
        public void StopTcpRd(int iRd, int iPort) { StopTap("TcpRd" + iRd, false); }
        #endregion

        #region increment test
        /// <summary>
        /// These pass the Rd number and buffer index straight through to the increment test
        /// process.
        /// </summary>
        public void StartIncTest(int iRdNumber, int iBufferIndex) { m_IncProcess.StartIncProcess(iRdNumber, iBufferIndex); }
        public void StopIncTest(int iRdNumber, int iBufferIndex) { m_IncProcess.StopIncProcess(iRdNumber, iBufferIndex); }
        public void ResetInc(int iRdNumber, int iBufferIndex) { m_IncProcess.ResetInc(iRdNumber, iBufferIndex); }
        public void GetIncStatus(int iRdNumber, int iBufferIndex) { m_IncProcess.GetIncStatus(iRdNumber, iBufferIndex); }
        #endregion
    }

    /// <summary>
    /// The card's control endpoint: messages to the card, and the answers to its questions read
    /// back at once and handed on as messages from the card.
    /// </summary>
    public class CControlCommandService
    {
        private readonly CDevice m_Device;
        private readonly CyUSBDevice m_Usb;
        /// <summary>
        /// Serializes control transfers, which switch the shared endpoint's direction between the
        /// write and the reads.
        /// </summary>
        private readonly object m_objLock = new object();

        public CControlCommandService(CDevice device, CyUSBDevice usbDevice)
        {
            m_Device = device;
            m_Usb = usbDevice;
        }

        public bool WriteToCard(CMsgPacket packet)
        {
            // Nothing is sent while the control endpoint is disabled or the packet has no binary
            // form.
            if (!m_Device.m_bWriteControl || packet.m_BinaryPacket == null)
                return false;
            bool bResult;
            List<byte[]> listAnswer = new List<byte[]>();
            lock (m_objLock)
            {
                byte[] data = packet.m_BinaryPacket;
                int iLength = data.Length;
                m_Usb.ControlEndPt.Direction = CyConst.DIR_TO_DEVICE;
                bResult = m_Usb.ControlEndPt.XferData(ref data, ref iLength);
                m_Device.WriteTaps("WrCtrl", data, iLength);
                m_Usb.ControlEndPt.Direction = CyConst.DIR_FROM_DEVICE;
                // Answers are read in chunks of up to 256 bytes until a read fails or returns zero
                // bytes, and only when the packet is a question.
                byte[] answer = new byte[256];
                iLength = answer.Length;
                while (packet.m_bIsQuestion && m_Usb.ControlEndPt.XferData(ref answer, ref iLength) && iLength > 0)
                {
                    m_Device.WriteTaps("RdCtrl", answer, iLength);
                    // Each chunk is copied because the same 256-byte array is reused for the next
                    // read.
                    listAnswer.Add(answer.Take(iLength).ToArray());
                    iLength = answer.Length;
                }
            }
            // Answers are decoded and handed on after the lock is released, so the endpoint is
            // free again while they are processed.
            foreach (byte[] answer in listAnswer)
            {
                bool bMustBeDecode = false;
                CMsgPacket answerPacket = new CMsgPacket(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMsgPacket.eTypeProject.Card2Service, CMsgPacket.eTypeProject.TsHW,
                    CMainControl.Mc._XmlGroupSubject.GroupList, answer, m_Device.DeviceInfo.CardJumper_UInt64, ref bMustBeDecode, true);
                CPacketFunction.ReceiveFromCard(m_Device, answerPacket, ref bMustBeDecode);
            }
            // The result only reflects the write transfer; failed or empty answer reads do not
            // change it.
            return bResult;
        }

        public bool WriteToCard(List<CMsgPacket> listPacket)
        {
            bool bResult = true;
            // Every packet is sent even after one fails; the result is true only if all of them
            // succeed, and true for an empty list.
            foreach (CMsgPacket packet in listPacket)
                bResult &= WriteToCard(packet);
            return bResult;
        }

        /// <summary>
        /// iDirection 1: the card's iIndex-th IN endpoint, 2: its iIndex-th OUT endpoint.
        /// </summary>
        public void AbortEndPoint(int iDirection, int iIndex)
        {
            EndPoint(iDirection, iIndex)?.Abort();
        }

        public void ResetEndPoint(int iDirection, int iIndex)
        {
            EndPoint(iDirection, iIndex)?.Reset();
        }

        private CyUSBEndPoint EndPoint(int iDirection, int iIndex)
        {
            // Direction 1 picks IN endpoints and any other value picks OUT endpoints; an index
            // past the end gives null, so Abort and Reset then do nothing.
            return m_Usb.EndPoints.Where(e => e.bIn == (iDirection == 1)).ElementAtOrDefault(iIndex);
        }
    }
}
