/*
 * Republishes each record line, trimmed, to authenticated clients of a clsTcpServer on fixed port
 * 2003. Unless the licence flag given at construction is true, SendData drops every message; Close
 * shuts the server.
 */
using System;
using BRIREVEL;

namespace JalvoVex
{
    public class clsWriteToTcp   // This port is for client's software
    {
        private clsTcpServer m_tcpServer;
        private bool m_bHasLicenc = false;
        public clsWriteToTcp(bool bHasLicnce)
        {
            m_bHasLicenc = bHasLicnce;
            m_tcpServer = new clsTcpServer(2003);
        }
        public void SendData(string strMsg)
        {
            if (m_bHasLicenc == true)
            {
                m_tcpServer.SendMsgToAllAuthenticationClient(strMsg.Trim());
            }
        }
        public void Close()
        {
            m_tcpServer.CloseTcpConnection();
        }
    }
}
