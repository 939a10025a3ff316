using System;

namespace PellaZo
{
    /// <summary>
    /// Base of the signalling decoders (CDC2, CDC3, PriSearchengeen): channel count, buffer layout
    /// constants and the G.711 mu-law table the recorder client plays samples with.
    /// </summary>
    public class CDC
    {
        // DC2: one group record is two bytes for each of up to 8 channels.
        protected const int DC2_STEPCNT = 16;
        // DC3: a 64-byte frame is 16 header bytes (0xAA) and four steps of 4 group header bytes
        // (0xBB) and 8 data bytes.
        protected const int DC3_STEPCNT = 12;
        protected const int _DC3_DC_BUFFER_SIZE = 8;
        protected const int _DC3_HAPPY_BUFFER_SIZE = 16;
        protected const int _DC3_EXC_BUFFER_SIZE = _DC3_HAPPY_BUFFER_SIZE + 4 * DC3_STEPCNT;
        protected const int _DC3_MAX_BUFFER_SIZE = 64;
        protected const byte _DC3_FULL_BUFFER = 2;
        protected const byte _DC3_OUT_OF_SYNC = 4;

        public int nChannelsCount;
        public bool m_bSaveDC;

        public static short[] g_pMulawToLinearTable = CreateMulawTable();

        /// <summary>
        /// Returns 0 when the engine can run (a channel count is set later by the caller).
        /// </summary>
        public int InitializeEngine()
        {
            return nChannelsCount < 0 ? -1 : 0;
        }

        private static short[] CreateMulawTable()
        {
            short[] pTable = new short[256];
            for (int i = 0; i < 256; i++)
            {
                int u = ~i & 0xFF;
                int t = ((u & 0x0F) << 3) + 0x84;
                t <<= (u & 0x70) >> 4;
                pTable[i] = (short)((u & 0x80) != 0 ? 0x84 - t : t - 0x84);
            }
            return pTable;
        }
    }
}
