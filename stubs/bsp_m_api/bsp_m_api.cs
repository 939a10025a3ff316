// Stand-in for the vendor's fax-modem library bsp_m_api, which can't be had. Convert listens to a recording (a WAV
// file, PCM 8/16-bit or A-law) for the tones of a fax call: the calling tone CNG (1100 Hz), the answer tone CED
// (2100 Hz) and the V.21 preamble of T.30 (1650/1850 Hz). It tells fax from no fax; it decodes no pages and writes
// no TIFF: a fax counts as one page, and its protocol names the tones heard.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace bsp_m_api
{
    public class bsp_m_api
    {
        /// <summary>Blocks of 20 ms: each tone below fits a whole number of cycles in one.</summary>
        const int m_cBlockMs = 20;

        /// <summary>The library's own licence number and folder are taken as given.</summary>
        public bsp_m_api(int iLicenceNumber, string strFolder)
        {
        }

        /// <summary>
        /// 0 when the recording was read, with strPages "1" for a fax and "0" for none; -1 with the reason in
        /// strError when it could not be read.
        /// </summary>
        public int Convert(string strWav, string strTif, ref string strPages, ref string strProtocol, ref string strError)
        {
            float[] arrSamples;
            int iRate;
            try
            {
                arrSamples = ReadWav(strWav, out iRate);
            }
            catch (Exception ex)
            {
                strError = ex.Message;
                return -1;
            }

            // A tone counts when it holds most of a block's energy for long enough without a break: CNG sounds
            // for 0.5 s, CED for 2.6 s or more, the V.21 preamble (HDLC flags) for 1 s.
            string[] arrNames = { "CNG", "CED", "V.21" };
            int[] arrNeededMs = { 400, 1500, 600 };
            int[] arrRunMs = new int[3];
            bool[] arrHeard = new bool[3];
            int iBlock = iRate * m_cBlockMs / 1000;
            for (int iStart = 0; iBlock > 0 && iStart + iBlock <= arrSamples.Length; iStart += iBlock)
            {
                double dEnergy = 0;
                for (int i = iStart; i < iStart + iBlock; i++)
                    dEnergy += arrSamples[i] * arrSamples[i];
                bool bSound = dEnergy / iBlock > 1e-6;
                bool[] arrTone =
                {
                    bSound && Share(arrSamples, iStart, iBlock, iRate, 1100, dEnergy) > 0.6,
                    bSound && Share(arrSamples, iStart, iBlock, iRate, 2100, dEnergy) > 0.6,
                    bSound && V21Share(arrSamples, iStart, iBlock, iRate, dEnergy) > 0.6
                };
                for (int t = 0; t < 3; t++)
                {
                    arrRunMs[t] = arrTone[t] ? arrRunMs[t] + m_cBlockMs : 0;
                    arrHeard[t] |= arrRunMs[t] >= arrNeededMs[t];
                }
            }

            List<string> heard = new List<string>();
            for (int t = 0; t < 3; t++)
                if (arrHeard[t]) heard.Add(arrNames[t]);
            strPages = heard.Count > 0 ? "1" : "0";
            strProtocol = string.Join(", ", heard);
            strError = "";
            return 0;
        }

        /// <summary>The share of the block's energy at one frequency (Goertzel): 1 for a pure tone, near 0 without it.</summary>
        static double Share(float[] arrSamples, int iStart, int iCount, int iRate, double dFrequency, double dEnergy)
        {
            double dCoeff = 2 * Math.Cos(2 * Math.PI * dFrequency / iRate);
            double s1 = 0, s2 = 0;
            for (int i = iStart; i < iStart + iCount; i++)
            {
                double s0 = arrSamples[i] + dCoeff * s1 - s2;
                s2 = s1;
                s1 = s0;
            }
            return 2 * (s1 * s1 + s2 * s2 - dCoeff * s1 * s2) / (iCount * dEnergy);
        }

        /// <summary>The share of the block's energy from 1550 to 1950 Hz, where V.21's 1650 and 1850 Hz keying falls.</summary>
        static double V21Share(float[] arrSamples, int iStart, int iCount, int iRate, double dEnergy)
        {
            double dShare = 0;
            for (int iFrequency = 1550; iFrequency <= 1950; iFrequency += 1000 / m_cBlockMs)
                dShare += Share(arrSamples, iStart, iCount, iRate, iFrequency, dEnergy);
            return dShare;
        }

        /// <summary>The first channel of a WAV file's samples, from -1 to 1.</summary>
        static float[] ReadWav(string strPath, out int iRate)
        {
            using (BinaryReader rd = new BinaryReader(File.OpenRead(strPath)))
            {
                string strRiff = Encoding.ASCII.GetString(rd.ReadBytes(4));
                rd.ReadInt32();
                if (strRiff != "RIFF" || Encoding.ASCII.GetString(rd.ReadBytes(4)) != "WAVE")
                    throw new InvalidDataException("Not a WAV file: " + strPath);
                int iFormat = 0, iChannels = 1, iBits = 16;
                iRate = 8000;
                while (rd.BaseStream.Position + 8 <= rd.BaseStream.Length)
                {
                    string strChunk = Encoding.ASCII.GetString(rd.ReadBytes(4));
                    int iSize = rd.ReadInt32();
                    if (strChunk == "data")
                        return Decode(rd.ReadBytes(iSize), iFormat, iChannels, iBits);
                    byte[] arrChunk = rd.ReadBytes(iSize + (iSize & 1));
                    if (strChunk == "fmt ")
                    {
                        iFormat = BitConverter.ToInt16(arrChunk, 0);
                        iChannels = BitConverter.ToInt16(arrChunk, 2);
                        iRate = BitConverter.ToInt32(arrChunk, 4);
                        iBits = BitConverter.ToInt16(arrChunk, 14);
                    }
                }
                throw new InvalidDataException("No data in the WAV file: " + strPath);
            }
        }

        static float[] Decode(byte[] arrData, int iFormat, int iChannels, int iBits)
        {
            int iFrame = Math.Max(1, iBits / 8 * iChannels);
            float[] arrSamples = new float[arrData.Length / iFrame];
            for (int i = 0; i < arrSamples.Length; i++)
            {
                int o = i * iFrame;
                if (iFormat == 1 && iBits == 8)
                    arrSamples[i] = (arrData[o] - 128) / 128f;
                else if (iFormat == 1 && iBits == 16)
                    arrSamples[i] = BitConverter.ToInt16(arrData, o) / 32768f;
                else if (iFormat == 6)
                    arrSamples[i] = ALaw(arrData[o]) / 32768f;
                else
                    throw new InvalidDataException("WAV format " + iFormat + " with " + iBits + " bits is not read");
            }
            return arrSamples;
        }

        /// <summary>G.711 A-law to a 16-bit sample.</summary>
        static int ALaw(byte a)
        {
            a ^= 0x55;
            int t = (a & 0x0F) << 4;
            int iSegment = (a & 0x70) >> 4;
            t = iSegment == 0 ? t + 8 : (t + 0x108) << (iSegment - 1);
            return (a & 0x80) != 0 ? t : -t;
        }
    }
}
