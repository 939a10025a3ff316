using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace WelneNex
{
    /// <summary>
    /// What the service plays into a card's write buffers. Each buffer has a queue of jobs; its
    /// first job fills the buffer's 128 bytes of every write frame, and a buffer without a job
    /// sends A-law silence.
    /// </summary>
    public class CWrite
    {
        public const byte m_cSilence = 0xD5;

        public enum eWriteType { VoiceChannel, DataChannel, Buffer }

        public class CBufferJob
        {
            public enum eMode { Hex, Once_File, Repeat_File, Inc }

            public eWriteType m_eType;
            public int m_iIndex;
            public eMode m_eMode;
            private byte m_bValue;
            private readonly byte[] m_Data;
            private int m_iPosition;

            /// <summary>
            /// Hex repeats bValue, Inc counts up from it, the file modes play data once or over
            /// and over.
            /// </summary>
            public CBufferJob(eWriteType type, int iIndex, eMode mode, byte bValue, byte[] data)
            {
                m_eType = type;
                m_iIndex = iIndex;
                m_eMode = mode;
                m_bValue = bValue;
                m_Data = data;
            }

            /// <summary>
            /// Fills iSize bytes of frame from iOffset; false when a file played once has ended.
            /// </summary>
            public bool Fill(byte[] frame, int iOffset, int iSize)
            {
                for (int i = 0; i < iSize; i++)
                {
                    switch (m_eMode)
                    {
                        case eMode.Hex:
                            frame[iOffset + i] = m_bValue;
                            break;
                        case eMode.Inc:
                            frame[iOffset + i] = m_bValue++;
                            break;
                        default:
                            if (m_iPosition >= m_Data.Length)
                            {
                                if (m_eMode == eMode.Once_File || m_Data.Length == 0)
                                {
                                    for (; i < iSize; i++)
                                        frame[iOffset + i] = m_cSilence;
                                    return false;
                                }
                                m_iPosition = 0;
                            }
                            frame[iOffset + i] = m_Data[m_iPosition++];
                            break;
                    }
                }
                return true;
            }
        }

        private readonly Dictionary<int, List<CBufferJob>> m_dicJobs = new Dictionary<int, List<CBufferJob>>();

        public void DefineJob(eWriteType type, int iIndex, int iBufferIndex, CBufferJob.eMode mode, byte bValue, string strFilePath, CDevice device)
        {
            byte[] data = null;
            if (mode == CBufferJob.eMode.Once_File || mode == CBufferJob.eMode.Repeat_File)
            {
                if (!File.Exists(strFilePath))
                {
                    CMainControl.AddErrorLog($"CardJumper: {LanriLio.CGeneral.ConvertToHex(device.DeviceInfo.CardJumper_UInt64)} - Write {type} {iIndex}: no file {strFilePath}");
                    return;
                }
                data = File.ReadAllBytes(strFilePath);
            }
            AddJob(iBufferIndex, new CBufferJob(type, iIndex, mode, bValue, data));
            CMainControl.AddReportLog($"CardJumper: {LanriLio.CGeneral.ConvertToHex(device.DeviceInfo.CardJumper_UInt64)} - Write {type} {iIndex} (buffer {iBufferIndex}): {mode}");
        }

        public void AddJob(int iBufferIndex, CBufferJob job)
        {
            lock (m_dicJobs)
            {
                if (!m_dicJobs.ContainsKey(iBufferIndex))
                    m_dicJobs[iBufferIndex] = new List<CBufferJob>();
                m_dicJobs[iBufferIndex].Add(job);
            }
        }

        /// <summary>
        /// Ends the buffer's current job; the next one in its queue plays.
        /// </summary>
        public void CloseJob(int iBufferIndex)
        {
            lock (m_dicJobs)
            {
                if (m_dicJobs.TryGetValue(iBufferIndex, out List<CBufferJob> list) && list.Count > 0)
                    list.RemoveAt(0);
            }
        }

        public void ClearJobs(int iBufferIndex)
        {
            lock (m_dicJobs)
            {
                m_dicJobs.Remove(iBufferIndex);
            }
        }

        /// <summary>
        /// The next write frame of iBufferCount buffers.
        /// </summary>
        public byte[] GetFrame(int iBufferCount)
        {
            byte[] frame = Enumerable.Repeat(m_cSilence, iBufferCount * 128).ToArray();
            lock (m_dicJobs)
            {
                foreach (KeyValuePair<int, List<CBufferJob>> item in m_dicJobs)
                {
                    if (item.Key < iBufferCount && item.Value.Count > 0 && !item.Value[0].Fill(frame, item.Key * 128, 128))
                        item.Value.RemoveAt(0);
                }
            }
            return frame;
        }
    }
}
