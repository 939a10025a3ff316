using System;
using System.Linq;
using LanriLio;

namespace WelneNex
{
    /// <summary>
    /// A watchdog over one card message: the subject's WDTimer (name: milliseconds) in its
    /// Service_to_Card or Service_to_Client function. Each new message of it resets the timer; when
    /// none comes in time it ticks, for the card and/or the clients.
    /// </summary>
    public class CWDTimer
    {
        public delegate void delTimerTick(CMsgPacket packet, CDevice device, bool bSentToCard, bool bSentToClient);
        public event delTimerTick m_evtTimerTick;

        public CMsgPacket m_Packet;
        private readonly CDevice m_Device;
        private readonly System.Timers.Timer m_timer;

        public CWDTimer(CDevice device, CMsgPacket packet)
        {
            m_Device = device;
            m_Packet = packet;
            CXmlStructure.FunctionsModel toCard = packet.m_Subject.ServiceSendFunctionsList.FirstOrDefault(d => d.Name == "Service_to_Card_NonQuestion" && d.WDTimer.Name != null);
            CXmlStructure.FunctionsModel toClient = packet.m_Subject.ServiceSendFunctionsList.FirstOrDefault(d => d.Name == "Service_to_Client_NonQuestion" && d.WDTimer.Name != null);
            m_timer = new System.Timers.Timer(Convert.ToDouble((toCard ?? toClient).WDTimer.Name));
            m_timer.Elapsed += (sender, e) => m_evtTimerTick?.Invoke(m_Packet, m_Device, toCard != null, toClient != null);
            m_timer.Start();
        }

        public void ResetTimer()
        {
            m_timer.Stop();
            m_timer.Start();
        }
    }
}
