using System;
using System.Globalization;
using System.IO;

namespace LanriLio
{
    /// <summary>
    /// Common helpers of the THW64 stack: the program folder and the "0x" hex text of card jumpers
    /// and packet values.
    /// </summary>
    public class CGeneral
    {
        /// <summary>
        /// The folder of the running program, ending with a separator.
        /// </summary>
        public static string GetTarget()
        {
            string strPath = AppDomain.CurrentDomain.BaseDirectory;
            if (!strPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
                strPath += Path.DirectorySeparatorChar;
            return strPath;
        }

        public static string ConvertToHex(ulong iValue)
        {
            return "0x" + iValue.ToString("X");
        }

        public static string ConvertToHex(long iValue)
        {
            return "0x" + iValue.ToString("X");
        }

        public static string ConvertToHex(int iValue)
        {
            return "0x" + iValue.ToString("X");
        }

        public static string ConvertToHex(short iValue)
        {
            return "0x" + iValue.ToString("X");
        }

        /// <summary>
        /// Reads "0x..." as hex and anything else as decimal.
        /// </summary>
        public static ulong ConvertToUInt64(string strValue)
        {
            string s = strValue.Trim();
            if (s.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
                return ulong.Parse(s.Substring(2), NumberStyles.HexNumber);
            return ulong.Parse(s);
        }

        public static long ConvertToInt64(string strValue)
        {
            string s = strValue.Trim();
            if (s.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
                return long.Parse(s.Substring(2), NumberStyles.HexNumber);
            return long.Parse(s);
        }
    }
}
