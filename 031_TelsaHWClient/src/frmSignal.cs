/*
 * A window that draws the samples streamed on one TCP port of the server. A background thread
 * connects, reads bytes, decodes each byte as one A-law sample and appends it to a fixed
 * 1000-sample array under a lock. A UI timer repaints every 100 ms, and OnPaint draws that array
 * as one line. Closing the form clears the run flag and closes the socket, which stops the thread.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using Generals;

namespace TelsaHWClient
{
    /// <summary>
    /// The signal the service streams on a TCP port (A-law samples), drawn as its last 1000
    /// samples.
    /// </summary>
    public class frmSignal : Form
    {
        public short[] m_arrSamples = new short[1000];
        public long m_lReceived;
        private readonly int m_iPort;
        private volatile bool m_bContinue = true;
        private TcpClient m_Tcp;
        private readonly System.Windows.Forms.Timer m_Timer = new System.Windows.Forms.Timer { Interval = 100 };

        public frmSignal(int iPort, string strTitle)
        {
            m_iPort = iPort;
            Text = strTitle + " (port " + iPort + ")";
            ClientSize = new Size(600, 200);
            DoubleBuffered = true;
            BackColor = Color.Black;
            m_Timer.Tick += (sender, e) => Invalidate();
            m_Timer.Start();
            new Thread(Receive) { IsBackground = true }.Start();
        }

        /// <summary>
        /// Connects (again while the service has not opened the port yet) and reads the stream.
        /// </summary>
        private void Receive()
        {
            byte[] buffer = new byte[1024];
            while (m_bContinue)
            {
                try
                {
                    m_Tcp = new TcpClient(frmMain.m_strServer, m_iPort);
                    int iRead;
                    // A read of 0 bytes means the service closed the stream; the outer loop then
                    // connects again.
                    while (m_bContinue && (iRead = m_Tcp.GetStream().Read(buffer, 0, buffer.Length)) > 0)
                    {
                        lock (m_arrSamples)
                        {
                            // Shifts the old samples left by the count read: 160 bytes move
                            // samples 160–999 to 0–839, and the new ones fill 840–999.
                            Array.Copy(m_arrSamples, iRead, m_arrSamples, 0, m_arrSamples.Length - iRead);
                            for (int i = 0; i < iRead; i++)
                                m_arrSamples[m_arrSamples.Length - iRead + i] = CG711.ALawDecode(buffer[i]);
                            m_lReceived += iRead;
                        }
                    }
                }
                catch (Exception)
                {
                    // Any failure, such as the port not being open yet, waits half a second before
                    // the next try while the form stays open.
                    Thread.Sleep(500);
                }
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Point[] arrPoint;
            lock (m_arrSamples)
                arrPoint = m_arrSamples.Select((s, i) => new Point(i * ClientSize.Width / m_arrSamples.Length, ClientSize.Height / 2 - s * ClientSize.Height / 65536)).ToArray();
            e.Graphics.DrawLines(Pens.Lime, arrPoint);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            m_bContinue = false;
            m_Timer.Stop();
            m_Tcp?.Close();
            base.OnFormClosed(e);
        }
    }
}
