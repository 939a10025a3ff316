// Stand-in for the PBX (stubs/Pbx): the telephone exchange whose SMDR output (one line per call) 002 JalvoVex
// reads. It plays the lines of a text file:
// - on TCP: mono bin/Pbx.exe FILE -port N [-password P]: listens on 127.0.0.1:N; a client sends "SMDR", is asked
//   for the password ("Password:") until it answers P (default PCCSMDR), then gets the lines;
// - on a serial link: mono bin/Pbx.exe FILE -serial DEVICE: writes the lines to DEVICE, one end of a
//   pseudo-terminal pair made by socat; the other end is the link's port in CallCenterPhysicalLayer.
// -delay MS waits between lines (default 200). It runs until it is stopped.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace Pbx
{
    static class Program
    {
        static string[] m_arrLines;
        static string m_strPassword = "PCCSMDR";
        static int m_iDelay = 200;

        static int Main(string[] args)
        {
            string strSerial = null;
            int iPort = 0;
            for (int i = 1; i + 1 < args.Length; i++)
            {
                if (args[i] == "-port") iPort = int.Parse(args[++i]);
                else if (args[i] == "-password") m_strPassword = args[++i];
                else if (args[i] == "-serial") strSerial = args[++i];
                else if (args[i] == "-delay") m_iDelay = int.Parse(args[++i]);
            }
            if (args.Length == 0 || (strSerial == null && iPort == 0))
            {
                Console.WriteLine("mono Pbx.exe FILE (-port N [-password P] | -serial DEVICE) [-delay MS]");
                return 1;
            }
            m_arrLines = File.ReadAllLines(args[0]);
            if (strSerial != null)
            {
                using (FileStream fs = new FileStream(strSerial, FileMode.Open, FileAccess.Write))
                {
                    Play(fs);
                    Console.WriteLine("Sent " + m_arrLines.Length + " lines to " + strSerial);
                    Thread.Sleep(Timeout.Infinite);
                }
            }
            TcpListener listener = new TcpListener(IPAddress.Loopback, iPort);
            listener.Start();
            Console.WriteLine("PBX stand-in on 127.0.0.1:" + iPort);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static void Play(Stream stream)
        {
            foreach (string strLine in m_arrLines)
            {
                Thread.Sleep(m_iDelay);
                byte[] arr = Encoding.ASCII.GetBytes(strLine + "\r\n");
                stream.Write(arr, 0, arr.Length);
                stream.Flush();
            }
        }

        static void Serve(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            using (StreamReader reader = new StreamReader(stream, Encoding.ASCII))
            {
                try
                {
                    string strLine;
                    while ((strLine = reader.ReadLine()) != null && strLine.Trim().ToUpper() != "SMDR") { }
                    do
                    {
                        byte[] arr = Encoding.ASCII.GetBytes("Password:\r\n");
                        stream.Write(arr, 0, arr.Length);
                        while ((strLine = reader.ReadLine()) != null && strLine.Trim().Length == 0) { }
                    } while (strLine != null && strLine.Trim() != m_strPassword);
                    if (strLine == null) return;
                    Play(stream);
                    Console.WriteLine("Sent " + m_arrLines.Length + " lines to " + client.Client.RemoteEndPoint);
                    while (reader.ReadLine() != null) { }
                }
                catch (IOException) { }
            }
        }
    }
}
