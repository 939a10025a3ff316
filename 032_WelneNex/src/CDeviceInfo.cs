using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace WelneNex
{
    public enum CallResult { Ok, Fail, Successful, Failed, InvalidParam }

    /// <summary>
    /// What is known of one card: its identity from USB, and its layout as the card reports it
    /// (CardStruct, RdBuffStruct, WrBuffStruct).
    /// </summary>
    public class CDeviceInfo
    {
        public ulong CardJumper_UInt64;
        /// <summary>
        /// The card's number in this service (1, 2, ...), given when the card is started.
        /// </summary>
        public int CardJumper_Int;
        public string UsbId;
        public string CardIdName;
        public bool HasRead1, HasRead2, HasRead3, HasWrite;
        public int ReadVoiceChannelCount, WriteVoiceChannelCount, ReadDataChannelCount, WriteDataChannelCount, Rd3ChannelCount;
        public int MipsTcpPort, DataReadyTcpPort, RdDiffTcpPort;
        /// <summary>
        /// The read frame's size in bytes is OutBuffSize × 256 + InBuffSize.
        /// </summary>
        public int OutBuffSize, InBuffSize;
        public List<CChannelModel> ReadVoiceChannelList = new List<CChannelModel>();
        public List<CChannelModel> WriteVoiceChannelList = new List<CChannelModel>();
        public List<CChannelModel> ReadDataChannelList = new List<CChannelModel>();
        public List<CChannelModel> WriteDataChannelList = new List<CChannelModel>();
        public List<BuffChannelModel> ReadBuffChList = new List<BuffChannelModel>();
        public List<BuffChannelModel> WriteBuffChannelList = new List<BuffChannelModel>();
        public List<CEndpointModel> EndpointList = new List<CEndpointModel>();
    }

    public class CChannelModel
    {
        public int ChannelIndex;
        public int ChannelType;
        /// <summary>
        /// The buffer of the card's frame that carries a data channel.
        /// </summary>
        public int BufferIndex = -1;
        public bool IsRecording;
        public string m_strName;

        public override string ToString()
        {
            return m_strName + " " + (ChannelIndex + 1);
        }
    }

    public class CEndpointModel
    {
        public int EndpointIndex;
        public string m_strName;

        public override string ToString()
        {
            return m_strName;
        }
    }

    /// <summary>
    /// One 128-byte buffer of the card's frame and the channel it carries: RealMapChannelMode 1 a
    /// voice channel, 2 a data channel; a data channel's Information is 1 for the card's messages,
    /// 2 for its MSP data.
    /// </summary>
    public class BuffChannelModel
    {
        public int BufferIndex;
        public int VoiceChannelType;
        public int RealMapChannelMode;
        public int RealMapChannelId;
        public int Information;
        public ulong CardJumper;
        public bool IsRecording;
        public string SyncStatus = "";
        public string IncStatus = "";
        public int FirstInfIndex;
        public int SecondInfIndex;
    }

    /// <summary>
    /// Not used by this service: the auto-attendant's voice mail boxes would be listed with it.
    /// </summary>
    public class CIVRVoiceMailBox
    {
    }

    public static class WinApi
    {
        [DllImport("winmm.dll", EntryPoint = "timeBeginPeriod")]
        private static extern uint timeBeginPeriod(uint uMilliseconds);

        /// <summary>
        /// Sets Windows' timer resolution; other systems keep theirs.
        /// </summary>
        public static uint TimeBeginPeriod(uint uMilliseconds)
        {
            return System.Environment.OSVersion.Platform == System.PlatformID.Win32NT ? timeBeginPeriod(uMilliseconds) : 0;
        }
    }
}
