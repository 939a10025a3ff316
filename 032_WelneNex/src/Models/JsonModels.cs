/*
 * Plain data shapes with no logic, nested as a tree: a JsonServerModel holds a list of
 * JsonDeviceModel, and each device holds lists of JsonChannelModel, JsonEndpointModel and
 * JsonBufferModel. Nothing here fills or checks the values, so lists stay null, numbers 0 and
 * flags false until the code that builds them sets them. With a serializer that maps by property
 * name, each property name is the key a client reads, so renaming a property changes what the
 * client receives.
 */
using System.Collections.Generic;

namespace WelneNex.Models
{
    /// <summary>
    /// The service and its cards as the clients get them (JSON, on the client-info port).
    /// </summary>
    public class JsonServerModel
    {
        public string ServerName { get; set; }
        public string Ip { get; set; }
        /// <summary>
        /// Null until assigned, so a server with no devices should get an empty list here rather
        /// than none.
        /// </summary>
        public List<JsonDeviceModel> DeviceList { get; set; }
    }

    public class JsonDeviceModel
    {
        /// <summary>
        /// The card number appears twice on a device, as this ulong and as the int Card_Jumper_Int;
        /// the channel and buffer models carry only a ulong CardJumper.
        /// </summary>
        public ulong CardJumper_UInt64 { get; set; }
        public int Card_Jumper_Int { get; set; }
        public string UsbId { get; set; }
        public string CardName { get; set; }
        public bool HasRead1 { get; set; }
        public bool HasRead2 { get; set; }
        public bool HasRead3 { get; set; }
        public bool HasWrite { get; set; }
        public bool IsRd1Recording { get; set; }
        public bool IsRd2Recording { get; set; }
        public bool IsRd3Recording { get; set; }
        public bool IsRd1TcpStreaming { get; set; }
        public bool IsRd2TcpStreaming { get; set; }
        public bool IsRd3TcpStreaming { get; set; }
        public int ReadVoiceChannelCount { get; set; }
        public int WriteVoiceChannelCount { get; set; }
        public int ReadDataChannelCount { get; set; }
        public int WriteDataChannelCount { get; set; }
        public int Rd3ChannelCount { get; set; }
        public int MipsTcpPort { get; set; }
        public int DataReadyTcpPort { get; set; }
        public int RdDiffTcpPort { get; set; }
        /// <summary>
        /// The read and write channel lists are separate from the counts above, and nothing here
        /// keeps a count equal to its list's length.
        /// </summary>
        public List<JsonChannelModel> ReadChannelList { get; set; }
        public List<JsonChannelModel> WriteChannelList { get; set; }
        public List<JsonEndpointModel> EndpointList { get; set; }
        public List<JsonBufferModel> ReadBuffChList { get; set; }
        public List<JsonBufferModel> WriteBuffChannelList { get; set; }
    }

    public class JsonChannelModel
    {
        public int ChannelIndex { get; set; }
        public string ChannelName { get; set; }
        public ulong CardJumper { get; set; }
        public string ChannelMode { get; set; }
        public string ChannelType { get; set; }
        public bool IsRecording { get; set; }
        public string SyncStatus { get; set; }
        public string IncStatus { get; set; }
        public string DataChannelMode { get; set; }
    }

    public class JsonEndpointModel
    {
        public string EndpointName { get; set; }
        public int EndpointIndex { get; set; }
    }

    public class JsonBufferModel
    {
        public int BufferIndex { get; set; }
        public string VoiceChannelType { get; set; }
        public string RealMapChannelMode { get; set; }
        public int RealMapChannelId { get; set; }
        public string DataChannelModeType { get; set; }
        public ulong CardJumper { get; set; }
        public bool IsRecording { get; set; }
        public bool HasMessage { get; set; }
        public bool HasMspData { get; set; }
    }
}
