/*
 * Plays a repeating 2000 Hz, 400 ms console beep on a worker thread until StopBeep clears the
 * shared static flag.
 */
using System.Threading;
using System.Runtime.InteropServices;

namespace LanriLio
{
    public class CSoundBeep
    {
        static bool m_bContinue = false;
        static Thread m_thBeep;

        [DllImport("kernel32.dll")]
        static extern bool Beep(int freq, int duration);


        public static void StartBeep()
        {
            m_bContinue = true;
            m_thBeep = new Thread(BeepJob);
            if (m_thBeep.ThreadState != System.Threading.ThreadState.Running)
            {
                m_thBeep.Start();
            }
        }

        public static void StopBeep()
        {
            m_bContinue = false;
        }

        static void BeepJob()
        {
            // Each round beeps for 400 ms and then sleeps one second, so after StopBeep the loop
            // ends within about 1.4 seconds.
            while (m_bContinue)
            {
                System.Console.Beep(2000, 400);
                System.Threading.Thread.Sleep(1000);
            }
        }
    }
}
