/*
 * Hosts the view of one service: a top bar with the install path, a filter box and a Config
 * button, a scrolling panel of card views, and at the bottom the full message log beside the
 * filtered one. ShowServer fills the panel from a server model and replaces any card that has the
 * same jumper. The other public methods are entry points that send a packet or a value to the log,
 * the filter list, a report window, the config form or a single channel. Channel lookups all go
 * through GetChannel, so anything addressed to an unknown card or to a channel that is not a read
 * voice channel is dropped.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BRIREVEL;
using LanriLio;

namespace TelsaHWClient
{
    /// <summary>
    /// One THW64 service: its cards (ucCard), the messages it sends, those that pass the filter,
    /// and the config and information it reports (frmShowConfig).
    /// </summary>
    public class ucServer : UserControl
    {
        /// <summary>
        /// Kept in step with pnlCards.Controls by ShowServer and RemoveCard; lookups by jumper
        /// search this list, not the panel.
        /// </summary>
        public List<ucCard> m_listCards = new List<ucCard>();
        public clsTcpClient m_tcpMessage;
        public Label lblInstallPath = new Label();
        public FlowLayoutPanel pnlCards = new FlowLayoutPanel();
        public ListBox lstMessages = new ListBox();
        public ListBox lstFiltered = new ListBox();
        public TextBox txtFilter = new TextBox();
        public frmShowConfig m_frmShowConfig = new frmShowConfig();

        public ucServer()
        {
            Button btnConfig = new Button { Text = "Config", Dock = DockStyle.Right };
            btnConfig.Click += (sender, e) => m_frmShowConfig.Show();
            lblInstallPath.Dock = DockStyle.Fill;
            txtFilter.Dock = DockStyle.Right;
            txtFilter.Width = 200;
            Panel pnlTop = new Panel { Dock = DockStyle.Top, Height = 26 };
            // Docking lays out controls from the end of the collection to the start, so the Fill
            // label must come first to take only the space the right-docked filter box and button
            // leave free.
            pnlTop.Controls.AddRange(new Control[] { lblInstallPath, txtFilter, btnConfig });
            pnlCards.Dock = DockStyle.Fill;
            pnlCards.AutoScroll = true;
            lstMessages.Dock = DockStyle.Fill;
            lstFiltered.Dock = DockStyle.Right;
            lstFiltered.Width = 300;
            Panel pnlBottom = new Panel { Dock = DockStyle.Bottom, Height = 180 };
            pnlBottom.Controls.AddRange(new Control[] { lstMessages, lstFiltered });
            // pnlCards is first for the same docking reason: it fills whatever the top and bottom
            // panels leave.
            Controls.AddRange(new Control[] { pnlCards, pnlTop, pnlBottom });
        }

        public void ShowServer(JsonServerModel server)
        {
            // Null entries in the device list are skipped. Removing by jumper first means that
            // showing the same server again replaces its cards instead of adding them twice.
            foreach (JsonCardModel card in server.DeviceList.Where(d => d != null))
            {
                RemoveCard(card.CardJumper_UInt64);
                ucCard c = new ucCard(this, card);
                m_listCards.Add(c);
                pnlCards.Controls.Add(c);
            }
            // The count is of every card in the list, so cards kept from earlier calls with other
            // jumpers are counted too.
            AddMessage(server.ServerName + ": " + m_listCards.Count + " cards");
        }

        public void RemoveCard(ulong iCardJumper)
        {
            ucCard card = m_listCards.FirstOrDefault(c => c.m_JsonCardModel.CardJumper_UInt64 == iCardJumper);
            if (card == null)
                return;
            m_listCards.Remove(card);
            pnlCards.Controls.Remove(card);
            card.Dispose();
        }

        public ucChannel GetChannel(ulong iCardJumper, int iIndex)
        {
            ucCard card = m_listCards.FirstOrDefault(c => c.m_JsonCardModel.CardJumper_UInt64 == iCardJumper);
            // Only read voice channels are searched; a data or write channel index, or an unknown
            // jumper, gives null.
            return card?.m_listReadVoiceChannels.FirstOrDefault(c => c.m_iChannelIndex == iIndex);
        }

        public void AddMessage(string strMsg)
        {
            lstMessages.Items.Add(strMsg);
            // Scrolling the last item to the top keeps the newest message in view.
            lstMessages.TopIndex = lstMessages.Items.Count - 1;
        }

        public void ManageMessageUI(CMsgPacket packet, string strTime)
        {
            AddMessage(strTime + " " + packet.m_TextPacket);
        }

        /// <summary>
        /// The packets whose text holds the filter's text are listed beside the messages.
        /// </summary>
        public void ManageFilteringMessage(CMsgPacket packet, string strTime)
        {
            // An empty filter lists nothing. The match is ordinal and case-sensitive and is
            // checked only when a packet arrives, so changing the filter text does not re-filter
            // earlier messages.
            if (txtFilter.Text.Length > 0 && packet.m_TextPacket.Contains(txtFilter.Text))
                lstFiltered.Items.Add(strTime + " " + packet.m_TextPacket);
        }

        public void TaskManager(CMsgPacket packet, string strTime)
        {
            AddMessage(strTime + " Task: " + packet.m_TextPacket);
        }

        public void ShowReportedWindow(CMsgPacket packet)
        {
            // Each report opens in its own new read-only window; nothing keeps a reference to it.
            Form frmReport = new Form { Text = packet.m_Subject.Name };
            frmReport.Controls.Add(new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, Text = packet.m_TextPacket });
            frmReport.Show();
        }

        public void ReceiveConfigInfoFromServer(CMsgPacket packet, string strTime, frmShowConfig.eMode mode)
        {
            m_frmShowConfig.ShowPacket(packet, strTime, mode);
        }

        public void SetUIPng(ulong iCardJumper, int iIndex, string strSubjectName, string strIndexName, string strDataName, string strValue)
        {
            // The state text reads "subject data: value"; the channel's label shows only the
            // latest value set by any of these setters.
            GetChannel(iCardJumper, iIndex)?.SetState(strSubjectName + " " + strDataName + ": " + strValue);
        }

        public void SetLed(ulong iCardJumper, int iIndex, int iValue)
        {
            GetChannel(iCardJumper, iIndex)?.SetLedCommand(iValue);
        }

        public void SetVoxLevelFromConfigFile(ulong iCardJumper, int iIndex, int iLevel)
        {
            GetChannel(iCardJumper, iIndex)?.SetState("VOX level: " + iLevel);
        }

        public void SetHookLevelFromConfigFile(ulong iCardJumper, int iIndex, int iLevel)
        {
            GetChannel(iCardJumper, iIndex)?.SetState("Hook level: " + iLevel);
        }

        public void SetInstallPath(string strPath)
        {
            lblInstallPath.Text = strPath;
        }

        /// <summary>
        /// A recording of the channel has started under this file name.
        /// </summary>
        public void OnlinePlay(ulong iCardJumper, int iIndex, string strFileName)
        {
            ucChannel channel = GetChannel(iCardJumper, iIndex);
            if (channel == null)
                return;
            // Setting the flag makes the channel's next Record click ask the service to stop
            // rather than start again.
            channel.m_bRecording = true;
            channel.SetLedCommand(2);
            channel.SetState(strFileName);
        }
    }
}
