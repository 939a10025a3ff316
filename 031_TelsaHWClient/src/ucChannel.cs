using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using LanriLio;

namespace TelsaHWClient
{
    /// <summary>
    /// One channel of a card: its LED, its state (the recording's file name, levels), a button that
    /// starts and stops recording a read voice channel and one that shows its signal.
    /// </summary>
    public class ucChannel : UserControl
    {
        public int m_iChannelIndex;
        public CXmlStructure.SubjectXmlDoc m_XmlGroupSubjects = frmMain.m_XmlGroupSubjects;
        public bool m_bRecording;
        public ucCard m_Card;
        public Panel pnlLed = new Panel();
        public Label lblState = new Label();
        public Button btnRecord = new Button();
        public Button btnSignal = new Button();
        private readonly bool m_bVoice;
        private readonly bool m_bRead;

        public ucChannel(ucCard card, JsonChannelModel channel, bool bRead)
        {
            m_Card = card;
            m_iChannelIndex = channel.ChannelIndex;
            m_bVoice = channel.ChannelMode == "RealMap";
            m_bRead = bRead;
            Label lblName = new Label { Text = channel.ChannelName ?? (bRead ? "" : "Write ") + (m_bVoice ? "Channel " : "Data Channel ") + (channel.ChannelIndex + 1), Location = new Point(22, 5), Width = 130 };
            pnlLed.SetBounds(4, 7, 12, 12);
            lblState.SetBounds(155, 5, 250, 20);
            btnRecord.SetBounds(410, 2, 55, 24);
            btnRecord.Text = "Record";
            btnRecord.Visible = bRead && m_bVoice;
            btnRecord.Click += (sender, e) => Record(!m_bRecording);
            btnSignal.SetBounds(468, 2, 55, 24);
            btnSignal.Text = "Signal";
            btnSignal.Visible = bRead;
            btnSignal.Click += (sender, e) => Send(m_bVoice ? CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdVoiceChannel : CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdDataChannel, "1", true);
            Controls.AddRange(new Control[] { pnlLed, lblName, lblState, btnRecord, btnSignal });
            Size = new Size(526, 28);
            SetLedCommand(channel.IsRecording ? 2 : 0);
        }

        /// <summary>
        /// Sends a subject of this channel with one data value to the service; with bUI its UI
        /// action runs too (a signal view opens).
        /// </summary>
        private void Send(int iSubjectCode, string strValue, bool bUI)
        {
            List<CDataStructure> listData = new List<CDataStructure>();
            listData.Add(CMsgPacket.CreateData(null, m_XmlGroupSubjects.GroupList, CTFConst.m_GroupCode_TelsaRecorder, iSubjectCode, 0, strValue));
            CMsgPacket packet = new CMsgPacket(null, CMsgPacket.eTypeProject.Client, CMsgPacket.eTypeProject.Client, m_XmlGroupSubjects.GroupList,
                CTFConst.m_GroupCode_TelsaRecorder, iSubjectCode, m_Card.m_JsonCardModel.CardJumper_UInt64, m_iChannelIndex, false, listData, true);
            CPacketFunction.SendToService(m_Card, m_Card.m_Server, m_Card.m_Server.m_tcpMessage, packet, true, true);
            if (bUI)
                CPacketFunction.SendToService(m_Card, this, m_Card.m_Server.m_tcpMessage, packet, true, false);
        }

        /// <summary>
        /// Asks the service to start or stop recording; the file name it answers is shown.
        /// </summary>
        public void Record(bool bStart)
        {
            Send(CTFConst.CSubjectCost.m_SubjectCode_Save, bStart ? "1" : "0", false);
            if (!bStart)
            {
                m_bRecording = false;
                SetLedCommand(0);
                SetState("");
            }
        }

        public void SetState(string strState)
        {
            lblState.Text = strState;
        }

        /// <summary>
        /// 0 off, 1 green (busy), 2 red (recording), other values yellow.
        /// </summary>
        public void SetLedCommand(int iValue)
        {
            pnlLed.BackColor = iValue == 0 ? Color.Gray : iValue == 1 ? Color.LimeGreen : iValue == 2 ? Color.Red : Color.Yellow;
        }

        private int Port(int iOffset)
        {
            return 2500 + m_Card.m_JsonCardModel.Card_Jumper_Int * 100 + m_iChannelIndex + iOffset;
        }

        /// <summary>
        /// The DC level (MSP data) of the card, which the service streams for this channel.
        /// </summary>
        public void ShowDC(bool bHasHookLevel)
        {
            new frmSignal(Port(1064), Text + " DC").Show();
        }

        /// <summary>
        /// The channel's signal, which the service streams on its port once asked (ShowSignal).
        /// Closing the view asks the service to stop.
        /// </summary>
        public void ShowSignal(bool bHasVoxLevel)
        {
            frmSignal frm = new frmSignal(Port(m_bVoice ? 0 : 64), m_Card.m_JsonCardModel.CardName + " " + (m_bVoice ? "Channel " : "Data Channel ") + (m_iChannelIndex + 1));
            frm.FormClosed += (sender, e) => Send(m_bVoice ? CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdVoiceChannel : CTFConst.CSubjectCost.m_SubjectCode_ShowSignalRdDataChannel, "0", false);
            frm.Show();
        }
    }
}
