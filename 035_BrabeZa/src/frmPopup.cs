// frmPopup (missing from the first commit), written from its caller clsMng: the pop-up window of one call,
// on a recorder channel (Telsa4Centralizer) or a call-centre extension (JalvoVex).
using System;
using System.Drawing;
using System.Media;
using System.Windows.Forms;
using LanriLio;
using MSIAuthentication;

namespace BrabeZa
{
    /// <summary>
    /// The RingStatus values of the catalogue's CallWindow packet.
    /// </summary>
    public enum eRingingStatus
    {
        Stop = 0,
        Ring = 1
    }

    public partial class frmPopup : Form
    {
        public delegate void delShowRecords(string strWhere, bool bInCurrentMonth);
        public delegate void delShowFacturs(int iCompanyPersonId);
        public delegate void delShowFinancialDocuments(int iCompanyPersonId);
        public delegate void delShowInteraction(int iCompanyPersonId);
        public delegate void delCloseWin(frmPopup f);
        public event delShowRecords m_evtShowRecords;
        public event delShowFacturs m_evtShowFacturs;
        public event delShowFinancialDocuments m_evtShowFinancialDocuments;
        public event delShowInteraction m_evtShowInteraction;
        public event delCloseWin m_evtCloseWin;

        // Recorder channel of the call
        public ulong m_iCardNum = 0;
        public int m_iChannelNum = 0;
        // Call-centre line of the call
        public string m_strCo = "";
        public string m_strExt = "";
        public string m_strCallCenterTF_Id = "";

        /// <summary>
        /// The phone-book (company person) id of the caller, 0 while none is known.
        /// </summary>
        public int m_iPhoneBookId = 0;
        /// <summary>
        /// The local path of the call's recording (a share path mapped by MSIAuthentication), "" while none.
        /// </summary>
        public string m_strPlayPath = "";
        private SoundPlayer m_Player;

        private static readonly Color[] m_arrColors = { SystemColors.Control, Color.LightSkyBlue, Color.LightGreen, Color.LightSalmon, Color.Khaki };

        public frmPopup()
        {
            InitializeComponent();
        }

        public void SetPosition(Point pt)
        {
            Location = pt;
        }

        public Point GetPsition()
        {
            return Location;
        }

        public void SetGeneralInfo(ulong iCardNum, int iChannelNum, string strRecordServerTF_Id, string strChannelName)
        {
            m_iCardNum = iCardNum;
            m_iChannelNum = iChannelNum;
            Text = strChannelName;
            // The channel is zero-based in the packet and one-based for the user.
            lblGeneralInfo.Text = strChannelName + " (Card " + CGeneral.ConvertToHex(iCardNum) + ", Channel " + (iChannelNum + 1) + ")";
        }

        public void SetGeneralInfo(string strCo, string strExt, string strPhysicalLayerId, string strPhysicalLayerName)
        {
            m_strCo = strCo;
            m_strExt = strExt;
            m_strCallCenterTF_Id = strPhysicalLayerId;
            Text = strPhysicalLayerName;
            lblGeneralInfo.Text = strPhysicalLayerName + " (Co " + strCo + ", Ext " + strExt + ")";
        }

        public void SetCallType(int iCallType)
        {
            lblCallType.Text = "Call type: " + iCallType;
        }

        public void SetColor(int iColor)
        {
            BackColor = m_arrColors[Math.Abs(iColor) % m_arrColors.Length];
        }

        public void SetNumber(string strKind, string strNumber)
        {
            lblNumber.Text = strKind + ": " + strNumber;
        }

        public void SetPhoneBook(string strId, string strName, string strPercent, string strType)
        {
            int.TryParse(strId, out m_iPhoneBookId);
            lblPhoneBook.Text = strName + " (" + strType + ", " + strPercent + "%)";
            btnRecords.Enabled = btnFacturs.Enabled = btnFinancialDocuments.Enabled = btnInteraction.Enabled = m_iPhoneBookId > 0;
        }

        public void SetFileName(string strFileName)
        {
            lblFileName.Text = strFileName;
        }

        /// <summary>
        /// Logs on to the recorder server's share and keeps the recording's local path for the play button; an
        /// empty path (no reachable recorder path) leaves play off.
        /// </summary>
        public void InitOnlinePlay(string strServer, string strUserName, string strPassword, string strPath)
        {
            m_strPlayPath = "";
            if (strPath.Length > 0 && clsAuthentication.IsAuthenticated(strServer, strUserName, strPassword))
            {
                m_strPlayPath = clsAuthentication.GetLocalPath(strPath);
            }
            btnPlay.Enabled = m_strPlayPath.Length > 0;
        }

        /// <summary>
        /// The call is over for the centralizer: play stops and the window closes (m_evtCloseWin takes it off
        /// the caller's list).
        /// </summary>
        public void SetStopSaveCentralizer()
        {
            StopPlay();
            if (IsHandleCreated && !IsDisposed)
                Close();
            else
                m_evtCloseWin?.Invoke(this);
        }

        private void StopPlay()
        {
            if (m_Player != null)
            {
                m_Player.Stop();
                m_Player.Dispose();
                m_Player = null;
            }
        }

        private void btnPlay_Click(object sender, EventArgs e)
        {
            try
            {
                StopPlay();
                m_Player = new SoundPlayer(m_strPlayPath);
                m_Player.Play();
            }
            catch (Exception ex)
            {
                lblFileName.Text = ex.Message;
            }
        }

        private void btnRecords_Click(object sender, EventArgs e)
        {
            // The same filter as the contact form's records (alias i of the calls).
            m_evtShowRecords?.Invoke("   i.PhoneBookID=" + m_iPhoneBookId + "   ", chkCurrentMonth.Checked);
        }

        private void btnFacturs_Click(object sender, EventArgs e)
        {
            m_evtShowFacturs?.Invoke(m_iPhoneBookId);
        }

        private void btnFinancialDocuments_Click(object sender, EventArgs e)
        {
            m_evtShowFinancialDocuments?.Invoke(m_iPhoneBookId);
        }

        private void btnInteraction_Click(object sender, EventArgs e)
        {
            m_evtShowInteraction?.Invoke(m_iPhoneBookId);
        }

        private void frmPopup_FormClosed(object sender, FormClosedEventArgs e)
        {
            StopPlay();
            m_evtCloseWin?.Invoke(this);
        }
    }
}
