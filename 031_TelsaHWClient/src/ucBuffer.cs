/*
 * A small button for one buffer of a card; the buttons of write buffers are disabled. Clicking a
 * read buffer sends the service a ShowSignalRdBuffer packet for the card's jumper and this buffer
 * index. ShowSignal opens a frmSignal on a port computed from the card and the index.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using LanriLio;

namespace TelsaHWClient
{
    /// <summary>
    /// One 128-byte buffer of a card's frame; a read buffer's button shows its signal.
    /// </summary>
    public class ucBuffer : UserControl
    {
        public int m_iBufferIndex;
        private readonly ucCard m_Card;

        public ucBuffer(ucCard card, int iBufferIndex, bool bRead)
        {
            m_Card = card;
            m_iBufferIndex = iBufferIndex;
            Button btn = new Button { Text = (bRead ? "Rd " : "Wr ") + iBufferIndex, Dock = DockStyle.Fill, Enabled = bRead };
            btn.Click += (sender, e) => Send();
            Controls.Add(btn);
            Size = new Size(50, 24);
        }

        /// <summary>
        /// Asks the service to stream the buffer (ShowSignalRdBuffer), then shows it.
        /// </summary>
        private void Send()
        {
            List<CDataStructure> listData = new List<CDataStructure>();
            // The packet carries a single data item with the value "1".
            listData.Add(CMsgPacket.CreateData(null, frmMain.m_XmlGroupSubjects.GroupList, CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdBuffer, 0, "1"));
            CMsgPacket packet = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, frmMain.m_XmlGroupSubjects.GroupList,
                CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdBuffer, m_Card.m_JsonCardModel.CardJumper_UInt64, m_iBufferIndex, false, listData, true);
            // The same packet goes to SendToService twice: first with the card and its server and
            // a final true, then with this buffer and a final false.
            CPacketFunction.SendToService(m_Card, m_Card.m_Server, m_Card.m_Server.m_tcpMessage, packet, true, true);
            CPacketFunction.SendToService(m_Card, this, m_Card.m_Server.m_tcpMessage, packet, true, false);
        }

        public void ShowSignal()
        {
            // Port = 2500 + jumper*100 + index + 2064, so jumper 1 and buffer 3 give 2500 + 100 +
            // 3 + 2064 = 4667.
            new frmSignal(2500 + m_Card.m_JsonCardModel.Card_Jumper_Int * 100 + m_iBufferIndex + 2064, m_Card.m_JsonCardModel.CardName + " Rd buffer " + m_iBufferIndex).Show();
        }
    }
}
