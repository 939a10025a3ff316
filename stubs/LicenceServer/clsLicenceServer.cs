// Stand-in for the vendor's licence server, which can't be had here. It listens where the
// clients connect (1998 for the trial request of 014, 1999 for 033 and 041) and answers every
// request line, in the encrypted form the clients parse, with an error: it always refuses.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace LicenceServer
{
    public class clsLicenceServer
    {
        /// <summary>
        /// The pass phrase the clients encrypt and decrypt their licence-server traffic with.
        /// </summary>
        private const string m_cKey = "ENCRYPTION_KEY_PLACEHOLDER";
        private readonly TcpListener m_listener;

        public clsLicenceServer(int iPort)
        {
            m_listener = new TcpListener(IPAddress.Loopback, iPort);
            m_listener.Start();
            new Thread(Accept) { IsBackground = true }.Start();
        }

        private void Accept()
        {
            try
            {
                while (true)
                {
                    TcpClient c = m_listener.AcceptTcpClient();
                    new Thread(() => Serve(c)) { IsBackground = true }.Start();
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        private static void Serve(TcpClient c)
        {
            using (c)
            using (NetworkStream stream = c.GetStream())
            using (StreamReader reader = new StreamReader(stream, Encoding.UTF8))
            {
                try
                {
                    string strLine;
                    while ((strLine = reader.ReadLine()) != null)
                    {
                        string strReply = MSIEncryption.clsStringCipher.Encrypt("error: the licence server refuses this request", m_cKey) + "\r\n";
                        byte[] arrReply = Encoding.UTF8.GetBytes(strReply);
                        stream.Write(arrReply, 0, arrReply.Length);
                    }
                }
                catch (IOException) { }
            }
        }

        public void Stop()
        {
            m_listener.Stop();
        }

        static void Main(string[] args)
        {
            string[] arrPorts = args.Length > 0 ? args : new[] { "1998", "1999" };
            foreach (string strPort in arrPorts)
            {
                new clsLicenceServer(int.Parse(strPort));
                Console.WriteLine("Licence server stand-in refusing on 127.0.0.1:" + strPort);
            }
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
