// Stand-in for the DirectSound player wrapper (DirectXWrapper.Player, a looping DirectSound secondary buffer, and
// Managed DirectX's BufferPlayFlags) that 016 NorbeTro's online player feeds. DirectSound can't be had here and no
// sound device is needed: the player keeps the PCM it is given in a ring buffer and, while playing, moves its play
// position through the written bytes at the buffer's frequency, as a sound card would.
using System;
using System.Diagnostics;

namespace Microsoft.DirectX.DirectSound
{
    [Flags]
    public enum BufferPlayFlags { Default = 0, Looping = 1 }
}

namespace DirectXWrapper
{
    /// <summary>The playback buffer: play position, frequency and volume of the written PCM.</summary>
    public class SecondaryBuffer
    {
        private readonly Player m_Player;
        private readonly Stopwatch m_Clock = new Stopwatch();
        private long m_lPosition;
        private int m_iFrequency;

        internal SecondaryBuffer(Player player, int iFrequency)
        {
            m_Player = player;
            m_iFrequency = iFrequency;
        }

        /// <summary>Bytes played so far; it never passes what was written (iStart).</summary>
        public int PlayPosition
        {
            get
            {
                lock (m_Player)
                {
                    long l = m_lPosition + m_Clock.ElapsedTicks * m_iFrequency * m_Player.m_iBlockAlign / Stopwatch.Frequency;
                    return (int)Math.Max(0, Math.Min(l, m_Player.iStart));
                }
            }
        }

        /// <summary>Samples a second; a change keeps the position reached.</summary>
        public int Frequency
        {
            get { return m_iFrequency; }
            set { lock (m_Player) { Hold(); m_iFrequency = value; } }
        }

        /// <summary>Attenuation in hundredths of a decibel, 0 (full) down to -10000.</summary>
        public int Volume { get; set; }

        public void SetCurrentPosition(int iPosition)
        {
            lock (m_Player) { m_lPosition = iPosition; if (m_Clock.IsRunning) m_Clock.Restart(); }
        }

        public void Play(int iPriority, Microsoft.DirectX.DirectSound.BufferPlayFlags flags)
        {
            lock (m_Player) { if (!m_Clock.IsRunning) m_Clock.Restart(); }
        }

        public void Stop()
        {
            lock (m_Player) { Hold(); m_Clock.Reset(); }
        }

        private void Hold()
        {
            m_lPosition = PlayPosition;
            if (m_Clock.IsRunning) m_Clock.Restart();
        }
    }

    /// <summary>The player: a ring buffer of PCM that Add writes at iStart.</summary>
    public class Player
    {
        public SecondaryBuffer playbackBuffer;
        /// <summary>The write position: bytes added since the start.</summary>
        public int iStart;
        public bool AutoFreq;
        internal readonly int m_iBlockAlign;
        private readonly byte[] m_arBuffer;

        public Player(int iBits, int iChannels, int iRate, IntPtr hwnd)
        {
            m_iBlockAlign = iBits / 8 * iChannels;
            m_arBuffer = new byte[iRate * m_iBlockAlign * 10];
            playbackBuffer = new SecondaryBuffer(this, iRate);
        }

        /// <summary>Writes the bytes at the write position; iLength returns the new write position.</summary>
        public void Add(byte[] arData, bool bData, ref int iLength)
        {
            lock (this)
            {
                for (int i = 0; i < arData.Length; i++)
                    m_arBuffer[(iStart + i) % m_arBuffer.Length] = arData[i];
                iStart += arData.Length;
                iLength = iStart;
            }
        }

        public void Play()
        {
            playbackBuffer.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Looping);
        }

        public void Pause()
        {
            playbackBuffer.Stop();
        }
    }
}
