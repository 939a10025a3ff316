/*
 * Keeps one log per packet index, creating it the first time that index is seen, and appends each
 * packet's text with a timestamp and its direction. Close closes every log opened so far.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BriraTix;

namespace WelneNex
{
    class CLogPerIndex
    {
        public class CLog
        {
            public clsLog m_Log;
            public string m_strName;

            public CLog(string strName)
            {
                m_strName = strName;
                m_Log = new clsLog(strName, false, 0);
            }

            public void Close()
            {
                m_Log.Close();
            }
        }

        public enum eType
        {
            CardToService,
            ServiceToCard,
            ServiceToClient,
            ClientToService
        }

        /// <summary>
        /// Shared by all callers and searched linearly by name; entries are never removed, and
        /// Close does not clear it.
        /// </summary>
        static List<CLog> m_listLog = new List<CLog>(); // generic list of items

        public static void AddLog(eType type, LanriLio.CMsgPacket packet)
        {
            string strName = @"THW64\THW_PerIndex\";
            // Channel and buffer indexes are grouped under their card: WrBuffer with index value 3
            // gives THW64\THW_PerIndex\Card\Card <hex jumper>\WrBuffer\WrBuffer 3.
            if (packet.m_Subject.Index.Name == "Channel" || packet.m_Subject.Index.Name == "WriteVoiceChannel" || packet.m_Subject.Index.Name == "ReadDataChannel" || packet.m_Subject.Index.Name == "WriteDataChannel" || packet.m_Subject.Index.Name == "WrBuffer" || packet.m_Subject.Index.Name == "RdBuffer")
            {
                strName += $@"Card\Card {LanriLio.CGeneral.ConvertToHex(packet.m_iCardJumper)}\{packet.m_Subject.Index.Name}\{packet.m_Subject.Index.Name} {packet.m_iIndexValue}";
            }
            else if (packet.m_Subject.Index.Name == "Card")
            {
                strName += $@"Card\{packet.m_Subject.Index.Name} {packet.m_iIndexValue}";
            }
            else
            {
                strName += $@"{packet.m_Subject.Index.Name} {packet.m_iIndexValue}";
            }
            // The name is the lookup key, so every packet with the same index name, value and card
            // writes to one log.
            var log = m_listLog.FirstOrDefault(d => d.m_strName == strName);
            if (log == null)
            {
                log = new CLog(strName);
                m_listLog.Add(log);
            }
            // Writes the plain enum name, not the ConvertToString form.
            log.m_Log.AddReportLog(DateTime.Now + " " + type + " " + packet.m_TextPacket);
        }

        /// <summary>
        /// Returns the enum name, with two trailing spaces for the two ServiceTo values, and an
        /// empty string for any value outside the enum.
        /// </summary>
        private static string ConvertToString(eType type)
        {
            switch (type)
            {
                case eType.CardToService:
                    return type.ToString();
                case eType.ClientToService:
                    return type.ToString();
                case eType.ServiceToCard:
                    return $"{type.ToString()}  ";
                case eType.ServiceToClient:
                    return $"{type.ToString()}  ";
                default:
                    return "";
            }
        }

        public static void Close()
        {
            foreach (var item in m_listLog)
            {
                item.Close();
            }
        }
    }
}
