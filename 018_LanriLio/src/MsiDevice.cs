using System;

namespace LanriLio.MsiDevice
{
    /// <summary>
    /// How a channel of a recorder card is reached: through a voice channel of its own (RealMap) or
    /// through a buffer of the card's frame (BufferMap). A buffer's RealMapChannelMode takes the
    /// same values.
    /// </summary>
    public enum EChannelMode { RealMap = 1, BufferMap = 2 }

    public static class RealMapChannelMode
    {
        public static string GetString(int iMode)
        {
            return Enum.IsDefined(typeof(EChannelMode), iMode) ? ((EChannelMode)iMode).ToString() : "None";
        }
    }

    /// <summary>
    /// The line a voice channel records: 1 analog, 2 E1.
    /// </summary>
    public static class VoiceChannel
    {
        public static string GetString(int iType)
        {
            switch (iType)
            {
                case 1:
                    return "Analog";
                case 2:
                    return "E1";
                default:
                    return "None";
            }
        }
    }

    /// <summary>
    /// What a data channel carries: the card's messages or its MSP data.
    /// </summary>
    public static class DataChannelMode
    {
        public static string GetString(bool bHasMessage)
        {
            return bHasMessage ? "Message" : "MspData";
        }
    }
}
