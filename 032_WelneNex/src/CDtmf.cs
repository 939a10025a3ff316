/*
 * Builds the A-law bytes for one DTMF digit and queues them on a card's write buffer as a job that
 * plays once. SetDtmfSetting stores the shared timing and amplitude settings.
 */
using System;
using Generals;

namespace WelneNex
{
    /// <summary>
    /// DTMF digits played into a card's write buffer as A-law: silence, the digit's two tones for
    /// the on time, then silence for the off time (milliseconds, at 8000 samples a second).
    /// </summary>
    public class CDtmf
    {
        /// <summary>
        /// SendDtmf takes its timing and amplitude as arguments and does not read these fields;
        /// only SetDtmfSetting changes them.
        /// </summary>
        public static short m_sOnTime = 100, m_sOffTime = 100, m_sAmplitude = 8000, m_sSilenceTime = 0;

        /// <summary>
        /// A digit's index selects its row as index / 4 and its column as index % 4. For '5' the
        /// index is 5, giving row 1 (770 Hz) and column 1 (1336 Hz).
        /// </summary>
        private const string m_cDigits = "123A456B789C*0#D";
        private static readonly int[] s_arrRow = { 697, 770, 852, 941 };
        private static readonly int[] s_arrColumn = { 1209, 1336, 1477, 1633 };

        public static void SetDtmfSetting(short sOnTime, short sOffTime, short sAmplitude, short sSilenceTime)
        {
            m_sOnTime = sOnTime;
            m_sOffTime = sOffTime;
            m_sAmplitude = sAmplitude;
            m_sSilenceTime = sSilenceTime;
        }

        public static void SendDtmf(CDevice device, int iIndex, int iBufferIndex, char cDigit, short sOnTime, int iOffTime, short sAmplitude, short sSilenceTime)
        {
            int iDigit = m_cDigits.IndexOf(char.ToUpper(cDigit));
            if (iDigit < 0)
            {
                CMainControl.AddErrorLog("SendDtmf: no DTMF digit " + cDigit);
                return;
            }
            // Each millisecond is 8 samples at 8000 samples a second, so 100 ms gives 800 bytes.
            // The buffer holds silence, then on time, then off time.
            int iSilence = sSilenceTime * 8, iOn = sOnTime * 8, iOff = iOffTime * 8;
            byte[] data = new byte[iSilence + iOn + iOff];
            for (int i = 0; i < data.Length; i++)
            {
                double dSample = 0;
                if (i >= iSilence && i < iSilence + iOn)
                {
                    double t = (i - iSilence) / 8000.0;
                    // Each tone gets half the amplitude, so the sum of the two never exceeds
                    // sAmplitude.
                    dSample = sAmplitude / 2.0 * (Math.Sin(2 * Math.PI * s_arrRow[iDigit / 4] * t) + Math.Sin(2 * Math.PI * s_arrColumn[iDigit % 4] * t));
                }
                // Samples outside the on window stay 0 and encode as A-law silence.
                data[i] = CG711.ALawEncode((short)dSample);
            }
            // Once_File removes the job after its data ends, so the buffer's next queued job
            // plays. The byte value 0 is not used in that mode.
            device.m_writeJob.AddJob(iBufferIndex, new CWrite.CBufferJob(CWrite.eWriteType.VoiceChannel, iIndex, CWrite.CBufferJob.eMode.Once_File, 0, data));
        }
    }
}
