/*
 * Builds the view of one card from its JSON model: a group box holding a top-down scrolling panel
 * with an IO status label, one ucChannel row for each read and write channel, and a row of
 * ucBuffer controls. Channels are sorted into voice and data lists by their mode, so ucServer can
 * later find read voice channels by index. The four Start/Stop methods flip a per-Rd flag and
 * redraw the label each time.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TelsaHWClient
{
    /// <summary>
    /// One card of the service: its channels (ucChannel), its buffers (ucBuffer) and the state of
    /// its IO.
    /// </summary>
    public class ucCard : UserControl
    {
        public JsonCardModel m_JsonCardModel;
        public ucServer m_Server;
        public List<ucChannel> m_listReadVoiceChannels = new List<ucChannel>();
        public List<ucChannel> m_listReadDataChannels = new List<ucChannel>();
        public List<ucChannel> m_listWriteVoiceChannels = new List<ucChannel>();
        public List<ucChannel> m_listWriteDataChannels = new List<ucChannel>();
        public List<ucBuffer> m_listReadBuffer = new List<ucBuffer>();
        public List<ucBuffer> m_listWriteBuffer = new List<ucBuffer>();
        public Label lblIO = new Label();
        /// <summary>
        /// Indexed by Rd number. ShowIO never shows slot 0, so the usable numbers are 1 to 3, and a
        /// number outside 0 to 3 throws IndexOutOfRangeException in the Start/Stop methods.
        /// </summary>
        private readonly bool[] m_arrReadIO = new bool[4];
        private readonly bool[] m_arrSaveRd = new bool[4];

        public ucCard(ucServer server, JsonCardModel card)
        {
            m_Server = server;
            m_JsonCardModel = card;
            FlowLayoutPanel pnl = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoScroll = true };
            GroupBox grp = new GroupBox { Text = card.CardName, Dock = DockStyle.Fill };
            grp.Controls.Add(pnl);
            lblIO.AutoSize = true;
            pnl.Controls.Add(lblIO);
            // Only ChannelMode "RealMap" counts as voice; any other mode, null included, goes to
            // the data list. Rows are added in this order: the IO label, the read channels, the
            // write channels, then the buffer row.
            foreach (JsonChannelModel channel in card.ReadChannelList)
                Add(pnl, channel.ChannelMode == "RealMap" ? m_listReadVoiceChannels : m_listReadDataChannels, channel, true);
            foreach (JsonChannelModel channel in card.WriteChannelList)
                Add(pnl, channel.ChannelMode == "RealMap" ? m_listWriteVoiceChannels : m_listWriteDataChannels, channel, false);
            foreach (JsonBufferModel buffer in card.ReadBuffChList)
                m_listReadBuffer.Add(new ucBuffer(this, buffer.BufferIndex, true));
            foreach (JsonBufferModel buffer in card.WriteBuffChannelList)
                m_listWriteBuffer.Add(new ucBuffer(this, buffer.BufferIndex, false));
            // All buffers share one auto-sized row placed after every channel, with read buffers
            // before write buffers.
            FlowLayoutPanel pnlBuffers = new FlowLayoutPanel { AutoSize = true };
            pnlBuffers.Controls.AddRange(m_listReadBuffer.Concat(m_listWriteBuffer).ToArray());
            pnl.Controls.Add(pnlBuffers);
            Controls.Add(grp);
            Size = new Size(560, 470);
            // The label is filled once here so it shows every Rd as off before any Start call.
            ShowIO();
        }

        private void Add(FlowLayoutPanel pnl, List<ucChannel> list, JsonChannelModel channel, bool bRead)
        {
            ucChannel c = new ucChannel(this, channel, bRead);
            list.Add(c);
            pnl.Controls.Add(c);
        }

        private void ShowIO()
        {
            // Example: with Rd2 on and saving and the others off, the label reads "Rd1: off  Rd2:
            // on, saving  Rd3: off".
            lblIO.Text = string.Join("  ", Enumerable.Range(1, 3).Select(i => "Rd" + i + ": " + (m_arrReadIO[i] ? "on" : "off") + (m_arrSaveRd[i] ? ", saving" : "")));
        }

        public void StartReadIO(int iRdNumber) { m_arrReadIO[iRdNumber] = true; ShowIO(); }
        public void StopReadIO(int iRdNumber) { m_arrReadIO[iRdNumber] = false; ShowIO(); }
        public void StartSaveRd(int iRdNumber) { m_arrSaveRd[iRdNumber] = true; ShowIO(); }
        public void StopSaveRd(int iRdNumber) { m_arrSaveRd[iRdNumber] = false; ShowIO(); }

        /// <summary>
        /// The card's Rd stream, which the service sends on port 2500 × Rd + the card's number.
        /// </summary>
        public void ShowSignal(int iRdNumber)
        {
            // Example: Rd 2 of a card whose number is 3 opens a view on port 2500 × 2 + 3 = 5003.
            // Each call opens a new, independent window.
            new frmSignal(2500 * iRdNumber + m_JsonCardModel.Card_Jumper_Int, m_JsonCardModel.CardName + " Rd" + iRdNumber).Show();
        }
    }
}
