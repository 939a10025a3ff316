// Generals: the thread buffers (written from the calls of 032 WelneNex): a byte ring that one thread
// writes and several readers pop at their own pace, and a queue of packets for a sending thread.
using System;
using System.Collections.Generic;
using System.Threading;

namespace Generals
{
    /// <summary>
    /// A byte ring written by one thread (Push) and read by any number of readers (CreateReader),
    /// each at its own position. A reader that falls more than the ring's size behind loses the
    /// oldest bytes and goes on from the oldest byte still held.
    /// </summary>
    public class CWriteBuffer
    {
        public const int QUEUE_NOERROR = 0;
        public const int QUEUE_EMPTY = 1;

        private readonly object m_objLock = new object();
        private byte[] m_Buffer;
        private long m_lWritten;
        private readonly List<CReadBuffer> m_listReaders = new List<CReadBuffer>();

        public CWriteBuffer(int iSize)
        {
            m_Buffer = new byte[iSize];
        }

        public void Push(byte[] data, int iSize)
        {
            lock (m_objLock)
            {
                for (int i = 0; i < iSize; i++)
                    m_Buffer[(m_lWritten + i) % m_Buffer.Length] = data[i];
                m_lWritten += iSize;
            }
        }

        public CReadBuffer CreateReader()
        {
            lock (m_objLock)
            {
                CReadBuffer reader = new CReadBuffer(this);
                m_listReaders.Add(reader);
                return reader;
            }
        }

        public void FreeReader(CReadBuffer reader)
        {
            lock (m_objLock)
            {
                m_listReaders.Remove(reader);
            }
        }

        internal long Written
        {
            get { lock (m_objLock) return m_lWritten; }
        }

        internal int Pop(ref long lPosition, byte[] data, int iSize)
        {
            lock (m_objLock)
            {
                if (m_lWritten - lPosition > m_Buffer.Length)
                    lPosition = m_lWritten - m_Buffer.Length;
                if (m_lWritten - lPosition < iSize)
                    return QUEUE_EMPTY;
                for (int i = 0; i < iSize; i++)
                    data[i] = m_Buffer[(lPosition + i) % m_Buffer.Length];
                lPosition += iSize;
                return QUEUE_NOERROR;
            }
        }
    }

    /// <summary>
    /// One reader of a CWriteBuffer. Init moves it to the newest byte, so it pops only what is
    /// written after that; a reader that belongs to no buffer pops nothing.
    /// </summary>
    public class CReadBuffer
    {
        private readonly CWriteBuffer m_Owner;
        private long m_lPosition;

        public CReadBuffer()
        {
        }

        internal CReadBuffer(CWriteBuffer owner)
        {
            m_Owner = owner;
        }

        public void Init()
        {
            if (m_Owner != null)
                m_lPosition = m_Owner.Written;
        }

        /// <summary>
        /// Fills data with the next iSize bytes and returns QUEUE_NOERROR, or returns QUEUE_EMPTY
        /// while fewer bytes are waiting.
        /// </summary>
        public int Pop(ref byte[] data, int iSize)
        {
            if (m_Owner == null)
                return CWriteBuffer.QUEUE_EMPTY;
            return m_Owner.Pop(ref m_lPosition, data, iSize);
        }
    }

    /// <summary>
    /// Bytes handed from one thread to another, e.g. a slice of a card frame for a TCP stream.
    /// </summary>
    public class CBytePacket
    {
        public byte[] m_Data;
        public int m_iSize;

        public CBytePacket(byte[] data, int iSize)
        {
            m_Data = data;
            m_iSize = iSize;
        }
    }

    /// <summary>
    /// A bounded queue from producers to one consuming thread. Push drops the item when the queue
    /// is full; Pop waits for an item until Done is called.
    /// </summary>
    public class CGenericWriteBuffer<T>
    {
        private readonly Queue<T> m_Queue = new Queue<T>();
        private int m_iCapacity;
        private bool m_bDone;

        public void Init(int iCapacity)
        {
            lock (m_Queue)
            {
                m_iCapacity = iCapacity;
                m_Queue.Clear();
                m_bDone = false;
            }
        }

        public bool Push(T item)
        {
            lock (m_Queue)
            {
                if (m_bDone || m_Queue.Count >= m_iCapacity)
                    return false;
                m_Queue.Enqueue(item);
                Monitor.PulseAll(m_Queue);
                return true;
            }
        }

        /// <summary>
        /// Waits up to iTimeoutMs for an item; false when none came or the buffer is done.
        /// </summary>
        public bool Pop(out T item, int iTimeoutMs)
        {
            lock (m_Queue)
            {
                if (m_Queue.Count == 0 && !m_bDone)
                    Monitor.Wait(m_Queue, iTimeoutMs);
                if (m_Queue.Count == 0 || m_bDone)
                {
                    item = default(T);
                    return false;
                }
                item = m_Queue.Dequeue();
                return true;
            }
        }

        public void Done()
        {
            lock (m_Queue)
            {
                m_bDone = true;
                m_Queue.Clear();
                Monitor.PulseAll(m_Queue);
            }
        }
    }
}
