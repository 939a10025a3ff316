/*
 * Assembles the signalling stream into 64-byte frames and decodes each full frame into dc.
 * CompileData feeds bytes one at a time to AddToBuffer, which accepts a frame only if it opens
 * with 0xAA header bytes and reports when the frame is full. DecodeData then splits the frame into
 * four sections from offset 16, and FormatMspBuffer finds a 0xBB marker run in each and copies the
 * bytes after it. The fill level and the partial frame carry over between calls, while nCounter
 * picks the 30-slot block of dc that each decoded frame fills.
 */
using System;

namespace PellaZo
{
    public class CDC3 : CDC
    {
        const byte DC3FPGAHEADER = 0xAA;
        const byte DC3MSPHEADER = 0xBB;
        const byte DC3IGNOREORDER = 0x00;
        const byte DC3IGNORESEQUENCE = 0x00;

        /// <summary>
        /// Frame being assembled; m_nBufferTop is its fill level.
        /// </summary>
        private byte[] m_pSignallingBuffer = new byte[64];
        private byte fpga_header;
        private byte msp_header;
        private byte m_nBufferTop;
        /// <summary>
        /// Read position in the caller's buffer, kept across an early return of 1.
        /// </summary>
        private long m_lCurrentPos;
        private byte ignore_order;
        private byte ignore_sequence;
        /// <summary>
        /// Frames decoded in the current call; DecodeData writes from nCounter*30.
        /// </summary>
        private int nCounter = 1;

        public CDC3()
        {
            m_nBufferTop = 0;
            System.Array.Clear(m_pSignallingBuffer, 0, m_pSignallingBuffer.Length - 1);
            m_lCurrentPos = 0;
            fpga_header = DC3FPGAHEADER;
            msp_header = DC3MSPHEADER;
            ignore_order = DC3IGNOREORDER;
            ignore_sequence = DC3IGNORESEQUENCE;
        }

        public int CompileData(ref byte[] SignallingBuffer, int lSize, 
            ref TCompileResult plCompileResult, ref Int16[] dc)
        {

            bool bErrorFound = false;
            bool bFound = false;
            nCounter = 0;

            while (m_lCurrentPos < lSize)
            {
                byte nStatus;
                // A frame already full is decoded without consuming a byte.
                if (m_nBufferTop == 64)
                    nStatus = _DC3_FULL_BUFFER;
                else
                {
                    // A frame that does not open with the header byte marks the call as having
                    // errors.
                    if (m_nBufferTop == 0 && SignallingBuffer[m_lCurrentPos] != fpga_header)
                        bErrorFound = true;
                    nStatus = AddToBuffer(SignallingBuffer[m_lCurrentPos++]);
                    // Reaching 64 bytes without a full report returns 1 at once, leaving
                    // m_lCurrentPos where it is.
                    if (nStatus != _DC3_FULL_BUFFER && m_nBufferTop == 64)
                        return 1;
                }
                if (nStatus == _DC3_OUT_OF_SYNC)
                    bErrorFound = true;
                else if (nStatus == _DC3_FULL_BUFFER)
                {
                    if (DecodeData(ref bErrorFound, ref dc))
                        bFound = true;
                    m_nBufferTop = 0;
                }
            }

            m_lCurrentPos = 0;
            // Returns 1 if the buffer ended the call full; the read position is reset in
            // either case.
            if (m_nBufferTop == 64)
                return 1;

            if ((bFound) && (bErrorFound))
                plCompileResult = TCompileResult.crCompiledWithErrors;
            else if (bFound)
                plCompileResult = TCompileResult.crCompiledSuccessfully;
            else
                plCompileResult = TCompileResult.crCantCompile;

            return 0;
        }

        /// <summary>
        /// Wraps a position within one section of DC3_STEPCNT bytes.
        /// </summary>
        byte MSP_Index(byte idx)
        {
            return (byte)(idx % DC3_STEPCNT);
        }

        /// <summary>
        /// Finds a 0xBB marker whose next three bytes, wrapped within the section, hold at most one
        /// non-marker byte: BB BB 12 BB passes, BB 12 34 fails. The data then starts four bytes
        /// after the marker, and _DC3_DC_BUFFER_SIZE bytes, wrapping, are copied to pResult.
        /// Returns false when no position qualifies.
        /// </summary>
        bool FormatMspBuffer(ref byte[] pBuffer, ref byte[] pResult,byte nStart)
        {
            byte i, j;

            for (i = 0; i < DC3_STEPCNT; i++)
            {
                if (pBuffer[i + nStart] == msp_header)
                {
                    byte byFound = 0;
                    for (j = 1; j < 4; j++)
                    {
                        if (pBuffer[nStart + MSP_Index((byte)(i + j))] != msp_header)
                        {
                            if (byFound != 0)
                                break;
                            else
                                byFound = 1;
                        }
                    }
                    if (j == 4)
                    {
                        i = MSP_Index((byte)(i + 4));
                        for (j = 0; j < _DC3_DC_BUFFER_SIZE; j++)
                        {
                            pResult[j] = pBuffer[nStart + MSP_Index((byte)(i + j))];
                        }
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Below _DC3_HAPPY_BUFFER_SIZE only the 0xAA header byte is kept, and any other byte
        /// empties the frame and reports out of sync. At that size, extra header bytes are dropped
        /// without storing. Later bytes are stored, and the result is the full code at
        /// _DC3_EXC_BUFFER_SIZE, 1 past _DC3_MAX_BUFFER_SIZE, 3 past 16, otherwise 0.
        /// </summary>
        byte AddToBuffer(byte bData)
        {
            byte result;

            if (m_nBufferTop < _DC3_HAPPY_BUFFER_SIZE)
            {
                if (bData == fpga_header)
                {
                    m_pSignallingBuffer[m_nBufferTop++] = bData;
                    result = 0;
                }
                else
                {
                    m_nBufferTop = 0;
                    result = _DC3_OUT_OF_SYNC;
                }
            }
            else if (m_nBufferTop == _DC3_HAPPY_BUFFER_SIZE && bData == fpga_header)
                result = 0;
            else
            {
                m_pSignallingBuffer[m_nBufferTop++] = bData;
                if (m_nBufferTop == _DC3_EXC_BUFFER_SIZE)
                        result = _DC3_FULL_BUFFER;
                else if (m_nBufferTop > _DC3_MAX_BUFFER_SIZE)
                    result = 1;
                else if (m_nBufferTop > 16)
                    result = 3;
                else
                    result = 0;
            }
            return result;
        }

        /// <summary>
        /// Sections start at offset 16 and lie DC3_STEPCNT apart. With ignore_order and
        /// ignore_sequence both 0, sections 0 and 2 leave out their first data byte while sections
        /// 1 and 3 keep all of theirs. Values from the decoded sections run on consecutively from
        /// nCounter*30. Returns whether any section decoded; a failed section sets pbErrorFound.
        /// </summary>
        bool DecodeData(ref bool pbErrorFound, ref Int16[] dc)
        {
            bool bResult = false;
            byte nResult = 0;
            byte j,nSequence;

            nSequence = 16;
            for (byte nMsp = 0; nMsp < 4; nMsp++)
            {
                byte[] pBuffer = new byte[_DC3_DC_BUFFER_SIZE];
                if (!FormatMspBuffer(ref m_pSignallingBuffer, ref pBuffer, nSequence))
                    pbErrorFound = true;
                else
                {
                    byte nInvertOrder = (byte)(((nMsp & 1) == (ignore_order)) ? 1 : 0);
                    bResult = true;
                    for (j = 0; j < _DC3_DC_BUFFER_SIZE; j++)
                    {
                        if (nInvertOrder == 0 || j != ignore_sequence)
                        {
                            dc[nResult + (nCounter*30)] = pBuffer[j];
                            nResult++;
                        }
                    }
                }
                nSequence += DC3_STEPCNT;
            }
            // The frame is emptied whether or not any section decoded.
            m_nBufferTop = 0;

            if (bResult)
                nCounter++;
            return bResult;
        }
    }
}
