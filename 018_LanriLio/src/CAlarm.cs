using System.Collections.Generic;

namespace LanriLio
{
    /// <summary>
    /// The alarm state of a THW64 program (written from the calls of 032's card check). Each change
    /// of the state ticks once, and while the state is not OK it ticks again every 5 s; a tick
    /// carries the state as the data of the Alarm message.
    /// </summary>
    public class CAlarm
    {
        public enum eFlag { OK, Important, Alarm }

        public delegate void delTick(List<CDataStructure> listData);
        public event delTick m_evtTick;

        private readonly System.Timers.Timer m_timer = new System.Timers.Timer(5000);
        private eFlag m_eFlag = eFlag.OK;

        public CAlarm()
        {
            m_timer.Elapsed += (sender, e) => Tick();
        }

        public void SetStatus(eFlag flag)
        {
            bool bChanged = flag != m_eFlag;
            m_eFlag = flag;
            m_timer.Enabled = flag != eFlag.OK;
            if (bChanged)
                Tick();
        }

        private void Tick()
        {
            m_evtTick?.Invoke(new List<CDataStructure> { new CDataStructure("State", ((int)m_eFlag).ToString(), m_eFlag.ToString()) });
        }

        public void Close()
        {
            m_timer.Stop();
            m_timer.Dispose();
        }
    }
}
