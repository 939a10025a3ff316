/*
 * Opens the client window against the service of the shared clsServiceFixture and waits until the
 * window lists card 0x1A2B3C4D. It checks the card's channel lists, then works one channel's
 * record and signal buttons and checks how the service's device and the streaming port respond.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using TelsaHWClient;
using WelneNex;
using Xunit;

namespace WelneNex.Tests
{
    /// <summary>
    /// 031's window against the service of the fixture (under Xvfb).
    /// </summary>
    [Collection("Service")]
    public class ClientTests
    {
        readonly clsServiceFixture m_Fixture;

        public ClientTests(clsServiceFixture fixture)
        {
            m_Fixture = fixture;
        }

        [Fact]
        public void Window_ShowsTheCardsChannels_AndRecordsAChannelFromItsButton()
        {
            // These are copied into the window's static ports before the window is created, so it
            // talks to the fixture's service.
            frmMain.m_iMessagePort = CMainControl.m_iMessagePort;
            frmMain.m_iClientInfoPort = CMainControl.m_iClientInfoPort;
            using (frmMain frm = new frmMain())
            {
                frm.Show();
                Assert.True(TestUtil.WaitFor(() => frm.m_ucServer.m_listCards.Any(c => c.m_JsonCardModel.CardJumper_UInt64 == 0x1A2B3C4D)), "no card");
                ucCard card = frm.m_ucServer.m_listCards.First(c => c.m_JsonCardModel.CardJumper_UInt64 == 0x1A2B3C4D);
                Assert.Equal(8, card.m_listReadVoiceChannels.Count);
                Assert.Equal(2, card.m_listReadDataChannels.Count);
                // Eight voice and two data channels make the ten read buffers.
                Assert.Equal(10, card.m_listReadBuffer.Count);

                // The channel's button asks the service to record; the file name it answers is shown.
                ucChannel channel = card.m_listReadVoiceChannels[3];
                // List index 3 is Channel:4, whose signal port is 2500 + 1 × 100 + 3 = 2603, which
                // is waited on at the end.
                channel.btnRecord.PerformClick();
                // Both the flag and a GUID in lblState are needed; the label text becomes the
                // failure message.
                Assert.True(TestUtil.WaitFor(() => channel.m_bRecording && Guid.TryParse(channel.lblState.Text, out _)), channel.lblState.Text);
                Assert.True(m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[3].IsRecording, "not recording");
                // A second click on the same button stops the recording.
                channel.btnRecord.PerformClick();
                Assert.True(TestUtil.WaitFor(() => !m_Fixture.m_Device.DeviceInfo.ReadVoiceChannelList[3].IsRecording), "still recording");

                // The signal view gets the channel's stream; closing it stops the stream.
                channel.btnSignal.PerformClick();
                frmSignal signal = Application.OpenForms.OfType<frmSignal>().Single();
                Assert.True(TestUtil.WaitFor(() => signal.m_lReceived > 0 && signal.m_arrSamples.Any(s => s > 1000)), "no signal");
                signal.Close();
                Assert.True(TestUtil.WaitFor(() => !clsServiceFixture.Listening(2603)), "still streaming");
                frm.Close();
            }
        }
    }
}
