using System;

namespace WelneNex
{
    /*
    The write buffer is shared between the thread that write data and the thread that read data. So, there are lock statements
    around buffer read and write code
    */
    class CDeviceWrBuffer
    {
        /// <summary>
        /// 196608 is 48 × 4096, so a run of 4096-byte writes ends exactly at the end of the array
        /// and wraps back to 0.
        /// </summary>
        public const int m_iBuffSize = 196608;
        public byte[] m_Buffer;

        public int m_iPosition; //This is the write pointer, it counts in bytes
        private object m_lockObject;
        public CDeviceWrBuffer()
        {
            m_lockObject = new object();
            m_Buffer = new byte[m_iBuffSize];
            m_iPosition = 0;
        }
        ~CDeviceWrBuffer()
        {
            m_lockObject = null;
        }

        public enum EOutput
        {
            e_Sucess,
            e_ErrorInInputBufferSize,
            e_ErrorInCopyInputBuffer,
        }

        public EOutput Write(byte[] buff, int iBuffSize)
        {
            lock (m_lockObject)
            {
                // Only 4096-byte chunks are accepted; any other size returns an error and leaves
                // the position unchanged.
                if (iBuffSize == 4096)
                {
                    try
                    {
                        //copy to the indexed position
                        Buffer.BlockCopy(buff, 0, m_Buffer, m_iPosition, iBuffSize);
                        m_iPosition += iBuffSize;
                        // On wrap the next write overwrites the oldest data, because this class
                        // keeps no read pointer.
                        if (m_iPosition >= m_iBuffSize)
                        {
                            m_iPosition = 0;
                        }
                    }
                    catch
                    {
                        return EOutput.e_ErrorInCopyInputBuffer;
                    }
                }
                else
                {
                    return EOutput.e_ErrorInInputBufferSize;
                }
            }
            return EOutput.e_Sucess;
        }
    }
}
