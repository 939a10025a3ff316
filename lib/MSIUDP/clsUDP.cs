using System;
using System.Configuration;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace MSIUDP
{
    /// <summary>Receives text datagrams on a port and hands each one to m_eventReceived, from its own thread.</summary>
    public class clsUDPReceiver
    {
        public delegate void RecHandler(string strMsg);
        public event RecHandler m_eventReceived;

        int m_iPort;
        UdpClient m_Client;

        public clsUDPReceiver(int iPort)
        {
            m_iPort = iPort;
        }

        public void Start()
        {
            m_Client = new UdpClient(m_iPort);
            new Thread(Receive) { IsBackground = true }.Start();
        }

        void Receive()
        {
            try
            {
                while (true)
                {
                    IPEndPoint remote = new IPEndPoint(IPAddress.Any, 0);
                    byte[] arrData = m_Client.Receive(ref remote);
                    m_eventReceived?.Invoke(Encoding.UTF8.GetString(arrData));
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        public void Stop()
        {
            m_Client?.Close();
        }
    }

    /// <summary>
    /// Sends text datagrams to a port of the address in the appSetting "UDPSenderAddress" of the host program
    /// (default the local network's broadcast address, 255.255.255.255).
    /// </summary>
    public class clsUDPSender
    {
        public static string m_strAddress = ConfigurationManager.AppSettings["UDPSenderAddress"] ?? "255.255.255.255";
        int m_iPort;

        public clsUDPSender(int iPort)
        {
            m_iPort = iPort;
        }

        public void Send(string strMsg)
        {
            using (UdpClient client = new UdpClient())
            {
                client.EnableBroadcast = true;
                byte[] arrData = Encoding.UTF8.GetBytes(strMsg);
                client.Send(arrData, arrData.Length, m_strAddress, m_iPort);
            }
        }
    }
}
