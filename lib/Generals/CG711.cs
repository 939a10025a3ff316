// Generals: G.711 A-law, the sample format of the recorder cards' voice channels (0xD5 is silence).
namespace Generals
{
    public static class CG711
    {
        private static readonly int[] s_arrSegmentEnd = { 0x1F, 0x3F, 0x7F, 0xFF, 0x1FF, 0x3FF, 0x7FF, 0xFFF };

        /// <summary>
        /// The 13-bit magnitude picks a segment from s_arrSegmentEnd and keeps four bits of it,
        /// segments 0 and 1 sharing one step size; e.g. 1000 gives 125, segment 2, 0x2F, XOR 0xD5 =
        /// 0xFA.
        /// </summary>
        public static byte ALawEncode(short sSample)
        {
            int iValue = sSample >> 3;
            int iMask = 0xD5;
            if (iValue < 0)
            {
                iMask = 0x55;
                iValue = -iValue - 1;
            }
            int iSegment = 0;
            while (iSegment < 8 && iValue > s_arrSegmentEnd[iSegment])
                iSegment++;
            if (iSegment >= 8)
                return (byte)(0x7F ^ iMask);
            int iResult = (iSegment << 4) | ((iSegment < 2 ? iValue >> 1 : iValue >> iSegment) & 0x0F);
            return (byte)(iResult ^ iMask);
        }

        /// <summary>
        /// Undoes the mask and rebuilds the middle of the step: 0xFA gives 0xAF, segment 2, (240 +
        /// 264) &lt;&lt; 1 = 1008; a set sign bit means positive.
        /// </summary>
        public static short ALawDecode(byte bValue)
        {
            int iValue = bValue ^ 0x55;
            int iResult = (iValue & 0x0F) << 4;
            int iSegment = (iValue & 0x70) >> 4;
            if (iSegment == 0)
                iResult += 8;
            else
                iResult = (iResult + 0x108) << (iSegment - 1);
            return (short)((iValue & 0x80) != 0 ? iResult : -iResult);
        }
    }
}
