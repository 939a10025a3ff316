using System.Collections.Generic;

namespace TelsaHWClient
{
    /// <summary>
    /// The service and its cards as its client-info server tells them (JSON); the members the
    /// client shows.
    /// </summary>
    public class JsonServerModel
    {
        public string ServerName { get; set; }
        public List<JsonCardModel> DeviceList { get; set; } = new List<JsonCardModel>();
    }

    public class JsonCardModel
    {
        public ulong CardJumper_UInt64 { get; set; }
        public int Card_Jumper_Int { get; set; }
        public string CardName { get; set; }
        public List<JsonChannelModel> ReadChannelList { get; set; } = new List<JsonChannelModel>();
        public List<JsonChannelModel> WriteChannelList { get; set; } = new List<JsonChannelModel>();
        public List<JsonBufferModel> ReadBuffChList { get; set; } = new List<JsonBufferModel>();
        public List<JsonBufferModel> WriteBuffChannelList { get; set; } = new List<JsonBufferModel>();
    }

    public class JsonChannelModel
    {
        public int ChannelIndex { get; set; }
        public string ChannelName { get; set; }
        /// <summary>
        /// RealMap: a voice channel; BufferMap: a data channel.
        /// </summary>
        public string ChannelMode { get; set; }
        public bool IsRecording { get; set; }
    }

    public class JsonBufferModel
    {
        public int BufferIndex { get; set; }
    }
}
