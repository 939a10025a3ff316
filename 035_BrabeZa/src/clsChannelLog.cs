/*
 * Holds a per-channel log for one card and channel, with the card number and a one-based channel
 * number.
 */
using System;
using LanriLio;

namespace BrabeZa
{
    public class clsChannelLog
    {
        public BriraTix.clsLog m_LogFile;
        public UInt64 m_iCardNumber = 0;
        public int m_iChannelNumber = 0;
        public clsChannelLog(UInt64 iCard, int iChannel)
        {
            m_iCardNumber = iCard;
            // Stored one-based, while the log path below keeps the zero-based value: channel 0
            // logs under "Channel0".
            m_iChannelNumber = iChannel + 1;
            m_LogFile = new BriraTix.clsLog("BrabeZa\\PerChannelLog\\Card" + CGeneral.ConvertToHex(iCard) + "Channel" + iChannel.ToString(), false, 0);
        }
    }
}
