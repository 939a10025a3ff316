/*
 * Tracks one auto-answered call through a small state machine and reports the outcome through two
 * events. A number that matches a configured symbol stops the timer and raises the hook-flash
 * event with that number. While the call is still greeting or collecting digits, any other number
 * moves it to GetNumber and restarts a 5-second timer. If that timer fires, the call moves to
 * EndCall and the end-call event is raised. The timer is started only from NumberIsComming, not
 * from the constructor.
 */
using Generals;
using BRIREVEL;
using LanriLio;
using System;
using System.Collections.Generic;
using System.Linq;

namespace WelneNex
{
    class CIVRAutoAnswering
    {
        public CDevice m_device;
        public clsAcceptableClient m_Client;

        public ulong m_iCardJumper;
        public int m_iIndex;

        public CSetting m_Setting;

        public delegate void m_delEndCall(CIVRAutoAnswering aa);
        public event m_delEndCall m_evtEndCall;

        public delegate void m_delHookFalash(CIVRAutoAnswering aa, string strNumber);
        public event m_delHookFalash m_evtHookFlash;

        System.Timers.Timer m_timer = new System.Timers.Timer();

        public enum EState
        {
            StartGreeting,
            StopGreeting,
            GetNumber,
            HookFlash,
            EndCall
        }


        EState m_State = EState.StartGreeting;
        public CIVRAutoAnswering(clsAcceptableClient client, CDevice device, ulong iCardJumper, int iIndex, CSetting setting)
        {
            this.m_Client = client;
            this.m_device = device;
            this.m_iCardJumper = iCardJumper;
            this.m_iIndex = iIndex;
            this.m_State = EState.StartGreeting;
            m_Setting = setting;

            // The interval is in milliseconds, so each digit leaves 5 s of silence before the call
            // ends. Elapsed runs on a thread-pool thread, so the end-call event is raised there.
            m_timer.Interval = 5000;
            m_timer.Elapsed += M_timer_Elapsed;
        }

        private void M_timer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            m_timer.Stop();
            Stop();
        }

        public class CSetting
        {
            public int m_iState = 0;


            public List<CNumberAssign> m_listNumberAssign = new List<CNumberAssign>();

            /// <summary>
            /// Entry 0 is read as an integer state and entry 1 as the assignment string. Fewer than
            /// two entries throws, and so does a non-numeric entry 0.
            /// </summary>
            public CSetting(List<CDataStructure> listAutoAnsweringSetting)
            {
                m_iState = Convert.ToInt32(listAutoAnsweringSetting[0].m_strValue);

                string TotalSetting = listAutoAnsweringSetting[1].m_strValue;

                // For "(1,101)-(2,102)", splitting on '-' and removing the parentheses gives
                // "1,101" and "2,102", stored as symbol/extension pairs. A piece without exactly
                // one comma is skipped, and spaces stay in the values.
                string[] FirstSplitStr = TotalSetting.Split('-');

                foreach (var item in FirstSplitStr)
                {
                    var SecoundSplitStr1 = item.Replace("(", "").Replace(")", "");

                    var SecoundSplitStr2 = SecoundSplitStr1.Split(',');
                    if (SecoundSplitStr2.Length == 2)
                    {
                        m_listNumberAssign.Add(new CNumberAssign(SecoundSplitStr2[0], SecoundSplitStr2[1]));
                    }

                }

            }
            public class CNumberAssign
            {
                public string m_strSymbol;
                public string m_strExt;

                public CNumberAssign(string strSymbol, string strExt)
                {
                    this.m_strSymbol = strSymbol;
                    this.m_strExt = strExt;
                }
            }
        }




        public void NumberIsComming(String strNumber)
        {
            // The match is tested before the state, so a configured symbol raises hook-flash even
            // after EndCall. Duplicate symbols change nothing, since only existence is checked.
            if (m_Setting.m_listNumberAssign.FirstOrDefault(d => d.m_strSymbol == strNumber) != null)
            {
                m_timer.Stop();
                m_State = EState.HookFlash;
                m_evtHookFlash?.Invoke(this, strNumber);
            }
            else if (m_State == EState.StartGreeting || m_State == EState.StopGreeting || m_State == EState.GetNumber)
            {
                // Stop then Start restarts the countdown from this digit. In HookFlash or EndCall,
                // an unmatched number is ignored.
                m_State = EState.GetNumber;
                m_timer.Stop();
                m_timer.Start();

            }
        }


        void Stop()
        {
            m_State = EState.EndCall;
            m_evtEndCall?.Invoke(this);

        }
    }
}
