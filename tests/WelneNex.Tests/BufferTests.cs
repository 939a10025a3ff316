/*
 * Checks the card buffers: each reader of a CWriteBuffer ring keeps its own place, and CWrite
 * fills each buffer of a frame from that buffer's jobs in turn, or with silence.
 */
using Generals;
using WelneNex;
using Xunit;

namespace WelneNex.Tests
{
    public class BufferTests
    {
        [Fact]
        public void ReadersOfTheCardBuffer_PopAtTheirOwnPace_AndLoseWhatTheRingOverwrote()
        {
            CWriteBuffer ring = new CWriteBuffer(8);
            CReadBuffer early = ring.CreateReader();
            early.Init();
            ring.Push(new byte[] { 1, 2, 3 }, 3);
            CReadBuffer late = ring.CreateReader();
            late.Init();
            byte[] data = new byte[4];
            // Asking for more than the 3 waiting bytes fails with QUEUE_EMPTY and consumes
            // nothing, so the next pop of 3 still gets them.
            Assert.Equal(CWriteBuffer.QUEUE_EMPTY, early.Pop(ref data, 4));
            Assert.Equal(CWriteBuffer.QUEUE_NOERROR, early.Pop(ref data, 3));
            Assert.Equal(new byte[] { 1, 2, 3, 0 }, data);
            // 12 bytes more: the ring of 8 keeps the last 8, which the late reader gets from the oldest on.
            ring.Push(new byte[] { 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15 }, 12);
            Assert.Equal(CWriteBuffer.QUEUE_NOERROR, late.Pop(ref data, 4));
            Assert.Equal(new byte[] { 8, 9, 10, 11 }, data);
            // The early reader, left at byte 3, was overrun too and also resumes at the oldest
            // kept byte, 8.
            Assert.Equal(CWriteBuffer.QUEUE_NOERROR, early.Pop(ref data, 4));
            Assert.Equal(new byte[] { 8, 9, 10, 11 }, data);
        }

        [Fact]
        public void WriteJobs_PlayInTurnPerBuffer_AndSilenceFillsTheRest()
        {
            CWrite write = new CWrite();
            write.AddJob(1, new CWrite.CBufferJob(CWrite.eWriteType.VoiceChannel, 0, CWrite.CBufferJob.eMode.Once_File, 0, new byte[200]));
            write.AddJob(1, new CWrite.CBufferJob(CWrite.eWriteType.VoiceChannel, 0, CWrite.CBufferJob.eMode.Hex, 0x11, null));
            byte[] frame = write.GetFrame(2);
            // Buffer 0 has no job, so its 128 bytes are silence; buffer 1 starts the file's 200
            // zero bytes.
            Assert.Equal(256, frame.Length);
            Assert.All(frame, (b, i) => Assert.Equal(i < 128 ? CWrite.m_cSilence : 0, b));
            // The file's last 72 bytes, then silence; the next frame plays the next job.
            frame = write.GetFrame(2);
            // 200 − 128 = 72 file bytes remain, so 128 + 71 is the last of them and 128 + 72 the
            // first silence.
            Assert.Equal(new byte[] { 0, CWrite.m_cSilence }, new[] { frame[128 + 71], frame[128 + 72] });
            Assert.Equal(0x11, write.GetFrame(2)[200]);
            write.CloseJob(1);
            Assert.Equal(CWrite.m_cSilence, write.GetFrame(2)[200]);
        }
    }
}
