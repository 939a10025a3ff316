// TelsaCallCenterDecoderEngine (missing from the first commit), written from its caller 002 JalvoVex: one SMDR
// line of the PBX as the decoder reads it.
namespace TelsaCallCenterDecoderEngine
{
    /// <summary>
    /// m_iStatus: 0 decoded by a format of the link, 1 a line to ignore (a format without fields, such as the
    /// header and alarm rows, or a CallCenterMsgFilter text), 2 not decoded (no format fits, or an error).
    /// The date is Gregorian yyyyMMdd and the time HHmmss; ring and duration are in seconds; direction 0 is an
    /// incoming call.
    /// </summary>
    public class clsDecodedMessage
    {
        public int m_iStatus = 2;
        public int m_iStartDate;
        public int m_iStartTime;
        public int m_iDirection;
        public int m_iRing;
        public int m_iDuration;
        public string m_strExt = "";
        public string m_strCo = "";
        public string m_strCallNumber = "";
        public string m_strCallerID = "";
        public bool m_bIsInternal;
        public bool m_bIsTransfer;
        public bool m_bIsNotAnswer;
        public bool m_bIsAnswer;
        public bool m_bIsRC;
        public bool m_bD0;
    }
}
