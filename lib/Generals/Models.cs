// Generals.Models: the suite's common hex helpers (written from their callers in 018, 032).
using System;
using System.Text;

namespace Generals.Models
{
    public static class CHexExtensions
    {
        /// <summary>
        /// Bytes as one run of two-digit hex, e.g. {0x01, 0xAB} gives "01AB"; ToHexByteArray reads it back.
        /// </summary>
        public static string ToHexStr(this byte[] arrData)
        {
            if (arrData == null)
                return "";
            StringBuilder sb = new StringBuilder(arrData.Length * 2);
            foreach (byte b in arrData)
                sb.Append(b.ToString("X2"));
            return sb.ToString();
        }

        public static string ToHexStr(this byte bData)
        {
            return bData.ToString("X2");
        }

        /// <summary>
        /// Two hex digits per byte; spaces and a leading "0x" are skipped.
        /// </summary>
        public static byte[] ToHexByteArray(this string strHex)
        {
            string s = strHex.Replace(" ", "");
            if (s.StartsWith("0x", StringComparison.OrdinalIgnoreCase))
                s = s.Substring(2);
            if (s.Length % 2 != 0)
                s = "0" + s;
            byte[] arrResult = new byte[s.Length / 2];
            for (int i = 0; i < arrResult.Length; i++)
                arrResult[i] = Convert.ToByte(s.Substring(i * 2, 2), 16);
            return arrResult;
        }

        public static string ConvertToHex(this ulong iValue)
        {
            return "0x" + iValue.ToString("X");
        }

        public static string ConvertToHex(this long iValue)
        {
            return "0x" + iValue.ToString("X");
        }

        public static string ConvertToHex(this int iValue)
        {
            return "0x" + iValue.ToString("X");
        }

        /// <summary>
        /// Bytes for a log line, e.g. "DD-01-02".
        /// </summary>
        public static string ToStringRepresentation(this byte[] arrData)
        {
            return arrData == null ? "" : BitConverter.ToString(arrData);
        }
    }
}
