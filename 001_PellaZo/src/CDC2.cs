/*
 * Decodes a signalling byte stream into a dc array. Channels come in groups of up to eight, and
 * each record holds two bytes per channel: an index byte that rises by one and starts at
 * group*8+1, then a value byte. initalize derives the group count and record size and must run
 * before any decoding. CompileData4, or its variant CompileData2554, slides through the buffer and
 * calls TestDc2Header2 for each group until every group's index run is found, storing each group's
 * record start and delimiter offset in m_nProcess. CompileData3 and CompileData2553, the latter
 * reached through CompileData255 for streams split into 0xff-marked blocks, then walk the buffer
 * record by record. They rotate each record into cmp so its delimiter comes first, copy the value
 * bytes into dc and resync when a delimiter is not where expected.
 */
using System;
using System.Linq;

namespace PellaZo
{
    /// <summary>
    /// Per-group arrays are sized for DC2_MAX_MSP_COUNT (4) groups, so loops bounded by m_nMspCount
    /// stay inside them only while nChannelsCount is at most 32.
    /// </summary>
    public class CDC2 : CDC
    {
        /// <summary>
        /// Number of channel groups of up to eight, rounded up from nChannelsCount by initalize.
        /// </summary>
        public byte m_nMspCount;
        private const Int16 DC2_MAX_MSP_COUNT = 4;
        /// <summary>
        /// Bytes per record, two per channel (index then value); it is cast to a byte, so the value
        /// wraps for 128 channels or more.
        /// </summary>
        public byte m_nMspDataSize;
        public byte m_nMspChannelsCount;
        /// <summary>
        /// Set by initalize to nChannelsCount * m_nMspCount / 8, rounded down; 20 channels in 3
        /// groups give 60 &gt;&gt; 3 = 7.
        /// </summary>
        public byte m_nDateTimeout;
        /// <summary>
        /// Latest TestDc2Header2 result per group: the absolute position of that group's delimiter
        /// byte, or -1.
        /// </summary>
        public int[] m_pMspFirstData;
        /// <summary>
        /// Four rows of eight pattern bytes, all set to 0xff by initalize.
        /// </summary>
        public int[,] m_pMspPattern;
        
        /// <summary>
        /// Sync state per group, filled by CompileData4 or CompileData2554 and read by the
        /// decoders; see TProcess.
        /// </summary>
        private TProcess[] m_nProcess;
        /// <summary>
        /// Scratch record, rotated so its delimiter comes first; its 17 bytes hold the 16-byte
        /// copies made in CompileData3.
        /// </summary>
        public byte[] cmp;

        /// <summary>
        /// Allocates storage for the maximum of four groups; the sizes that depend on the channel
        /// count are set later by initalize.
        /// </summary>
        public CDC2()
        {
            m_bSaveDC = false;
            m_pMspFirstData = new int[DC2_MAX_MSP_COUNT];
            m_pMspPattern = new int[DC2_MAX_MSP_COUNT, 8];
            cmp = new byte[17];
            m_nProcess = new TProcess[DC2_MAX_MSP_COUNT];
        }

        /// <summary>
        /// Returns a negative InitializeEngine result unchanged and -1 when there are no channels;
        /// otherwise it derives the layout. With 20 channels: groups (20+7)&gt;&gt;3 = 3, channels
        /// per group min(20,8) = 8, record size 40 bytes.
        /// </summary>
        public int initalize()
        {
            int nResult;
            nResult = InitializeEngine();
            if (nResult < 0)
                return nResult;
            if (nChannelsCount == 0)
                return -1;
            m_nMspCount = (byte)((nChannelsCount + 7) >> 3);
            m_nMspChannelsCount = (byte)Math.Min(nChannelsCount, 8);
            m_nMspDataSize = (byte)(nChannelsCount << 1);
            m_nDateTimeout = (byte)((nChannelsCount * m_nMspCount) >> 3);

            // m_pMspPattern.Length/4 is 32/4 = 8, the row length, so every cell of the four rows
            // is filled.
            for (int i = 0; i < (m_pMspPattern.Length/DC2_MAX_MSP_COUNT); i++)
            {
                m_pMspPattern[0, i] = 0xff;
                m_pMspPattern[1, i] = 0xff;
                m_pMspPattern[2, i] = 0xff;
                m_pMspPattern[3, i] = 0xff;
            }

            return nResult;
        }

        /// <summary>
        /// Checks whether an index run for group nMspNumber starts at nStartIndex. It walks every
        /// second byte, first from offset 0 and, if that run breaks, from offset 1. Each byte must
        /// be one less than the byte two further on, or equal that byte plus nBottomFirst where the
        /// index wraps back to the group's first. Returns the absolute position of the last
        /// delimiter seen in the passing run, or -1 when both runs break or a read would pass the
        /// buffer end.
        /// </summary>
        private int TestDc2Header(ref byte[] pBuffer, int nMspNumber, int nStartIndex)
        {
            int nStepResult;
            int nResult = -1;
            int nCounter;
            byte nBottomFirst;
            byte nMspDelimitter;

            int nStepCount;
            nStepCount = DC2_STEPCNT;
            // The delimiter is the group's first index: group 0 gives 1, group 1 gives 9, group 3
            // gives 25.
            nMspDelimitter = (byte)((nMspNumber << 3) + 1);
            nBottomFirst = (byte)((nChannelsCount >= 8) ? 7 : nChannelsCount);

            for (nCounter = 0; nCounter < 2; nCounter++)
            {
                for (nStepResult = nCounter; nStepResult < nStepCount; nStepResult += 2)
                {
                    // Each step also reads the byte two further on, so the scan stops before that
                    // read leaves the buffer.
                    if (nStepResult + nStartIndex + 2 >= pBuffer.Length)
                        return -1;
                    if ((pBuffer[nStepResult + nStartIndex] + 1 != pBuffer[nStepResult + nStartIndex + 2]) &&
                        (pBuffer[nStepResult + nStartIndex] != pBuffer[2 + nStepResult + nStartIndex] + nBottomFirst))
                    {
                        // A break on one of the last two steps is still accepted when the byte is
                        // one below the pass's first byte; the delimiter found so far is returned.
                        if (((nStepResult == (nStepCount - 1)) || (nStepResult == (nStepCount - 2)))
                            && (pBuffer[nStepResult + nStartIndex] + 1 == pBuffer[nCounter + nStartIndex]))
                            return nResult;

                        nResult = -1;
                        break;
                    }
                    else
                    {
                        if (pBuffer[nStepResult + nStartIndex] == nMspDelimitter)
                            nResult = nStepResult + nStartIndex;
                    }
                }
                // A pass that ran all its steps without a break is final; otherwise the second
                // pass tries the odd offset.
                if (nStepResult >= nStepCount)
                    break;
            }

            return nResult;
        }

        /// <summary>
        /// Header check used by the compile methods: same two passes over every second byte, within
        /// min(2*channels, DC2_STEPCNT) steps. nProcessed reports where the run ended, and nStart
        /// is set to the passing pass's start. Example with 4 channels, step count 8 and group 0 at
        /// 0, bytes 1,_,2,_,3,_,4,_,1: every step passes (4 equals 1 plus nBottomFirst 3), so the
        /// result is 0 and nProcessed is 8. nStart becomes 0 if the caller passed a negative one.
        /// </summary>
        private int TestDc2Header2(ref byte[] pBuffer,  int nMspNumber, int nStartIndex, 
            ref int nProcessed, ref int nStart)
        {
            int nStepResult;
            int nResult = -1;
            int nCounter;
            byte nTopFirst;
            byte nBottomFirst;
            byte nMspDelimitter;
            int nStepCount;
            nStepCount = Math.Min(nChannelsCount << 1, DC2_STEPCNT);
            nMspDelimitter = (byte)((nMspNumber << 3) + 1);
            // For fewer than eight channels, the wrap from the group's top index back to its first
            // is a drop of channels-1, e.g. 4 to 1 with four channels.
            nBottomFirst = (byte)((nChannelsCount >= 8) ? 7 : nChannelsCount - 1);
            nProcessed = 0;
            nTopFirst = 0;
            for (nCounter = 0; nCounter < 2; nCounter++)
            {
                // nTopFirst counts the passing steps of the current pass, so a run that has gone
                // exactly nBottomFirst steps may end on the group's top index.
                nTopFirst = 0;
                for (nStepResult = nCounter; nStepResult < nStepCount; nStepResult += 2)
                {
                    if (nStepResult + nStartIndex + 2 >= pBuffer.Length)
                        return -1;
                    if ((pBuffer[nStepResult + nStartIndex] + 1 != pBuffer[nStepResult + nStartIndex + 2])
                        && (pBuffer[nStepResult + nStartIndex] != pBuffer[2 + nStepResult + nStartIndex] + nBottomFirst))
                    {
                        // && binds tighter than ||. The run is accepted either when a byte on one
                        // of the last two steps is one below the pass's first byte, or when
                        // exactly nBottomFirst steps passed and the byte equals the delimiter plus
                        // nBottomFirst, the group's top index.
                        if (((nStepResult == (nStepCount - 1)) || (nStepResult == (nStepCount - 2)))
                            && (pBuffer[nStepResult + nStartIndex] + 1 == pBuffer[nCounter + nStartIndex]) ||
                            (nTopFirst == nBottomFirst) && (pBuffer[nStepResult + nStartIndex] == nMspDelimitter + nBottomFirst))
                        {
                            // Group 0 keeps a start the caller already holds; later groups always
                            // overwrite it.
                            if ((nMspNumber != 0) || (nStart < 0))
                                nStart = nCounter + nStartIndex;

                            nProcessed = nStepResult + nStartIndex;
                            if (pBuffer[nStepResult + nStartIndex] == nMspDelimitter)
                                nResult = nStepResult + nStartIndex;

                            return nResult;
                        }

                        nResult = -1;
                        // A broken pass reports 1 processed byte before the odd-offset pass is
                        // tried.
                        nProcessed = 1;
                        break;
                    }
                    else
                    {
                        if (pBuffer[nStepResult + nStartIndex] == nMspDelimitter)
                        {
                            nResult = nStepResult + nStartIndex;
                            nTopFirst++;
                        }
                        else
                            nTopFirst++;
                    }
                }
                if (nStepResult >= nStepCount)
                    break;
            }
            // A run that found the delimiter and reached the loop end reports the steps covered
            // from its offset, e.g. 8 - 0 = 8.
            if ((nProcessed <= 1) && (nResult > -1))
                nProcessed = nStepCount - nCounter;

            // nCounter is 0 when the even pass completed and 2 when both passes broke, so nStart
            // lands on the passing offset or two past nStartIndex.
            if ((nMspNumber != 0) || (nStart < 0))
                nStart = nCounter + nStartIndex;

            return nResult;
        }

        /// <summary>
        /// Tells whether the byte at nIndex looks like an index byte. Positions within
        /// nChannelsCount of either end are rejected, and 1 is accepted. nChannelsCount is accepted
        /// only when the byte nChannelsCount earlier is nChannelsCount-1. Any other value needs its
        /// neighbour two before to be one less, or its neighbour two after to be one more. A read
        /// outside the array is caught and gives false.
        /// </summary>
        private bool IsDC(ref byte[] SignallingBuffer,int lSize, int nIndex)
        {
            try
            {
                if (nIndex < nChannelsCount || nIndex + nChannelsCount >= lSize)
                    return false;

                if (SignallingBuffer[nIndex] == 1)
                    return true;

                if (SignallingBuffer[nIndex] == nChannelsCount)
                {
                    if (SignallingBuffer[nIndex - nChannelsCount] == nChannelsCount - 1)
                        return true;
                }
                else if (SignallingBuffer[nIndex - 2] == (SignallingBuffer[nIndex] - 1) ||
                         SignallingBuffer[nIndex + 2] == (SignallingBuffer[nIndex] + 1))
                    return true;
                return false;
            }
            catch (Exception)
            {
            }
            return false;
        }

        /// <summary>
        /// Locates all groups at once; lsig is the scan position and lSize the bytes left, and both
        /// are updated for the caller. At each trial position every group is tested and its start
        /// and delimiter are recorded. The position is accepted when group 0 and each later group
        /// were found with rising delimiter positions. Returns 1 with crCantCompile when lSize runs
        /// out first, otherwise 0 once the loop ends; on acceptance each nMspIndex becomes an
        /// offset from its nStartIndex.
        /// </summary>
        public int CompileData4(byte[] SignallingBuffer, ref int lSize, ref int lsig, 
            ref TCompileResult plCompileResult)
        {
            int nResult = -1;
            int nCounter = 0;
            if (lsig < 0)
                lsig = 0;

            int nStart = -1;
            bool bFound = false;
            // Steps per record as TestDc2Header2 counts them, used below to realign group starts.
            int nStep = Math.Min(nChannelsCount << 1, DC2_STEPCNT);

            // The outer loop repeats the whole search when the alignment step below rejects the
            // groups found.
            do
            {
                for (int cnt = 0; cnt < m_nMspCount; cnt++)
                {
                    m_nProcess[cnt].nStartIndex = -1;
                    m_nProcess[cnt].nMspIndex = -1;
                }


                while (lSize > 0)
                {
                    nStart = -1;
                    for (nCounter = 0; nCounter < m_nMspCount; nCounter++)
                    {
                            m_pMspFirstData[nCounter] =TestDc2Header2(ref SignallingBuffer, nCounter, lsig,
                                                                   ref nResult, ref nStart);
                            if (m_pMspFirstData[nCounter] != -1)
                            {
                                if (nCounter == 0)
                                {
                                    // Group 0's start snaps to the scan position when it lies
                                    // within one byte of it.
                                    if (Math.Abs(nStart - lsig) < 2)
                                        nStart = lsig;
                                }
                                m_nProcess[nCounter].nStartIndex = nStart;
                                m_nProcess[nCounter].nMspIndex = m_pMspFirstData[nCounter];
                                // nResult here is TestDc2Header2's nProcessed. If lsig is 10 and
                                // the run ended at 26, lSize drops by 16 and lsig becomes 23. If a
                                // run completing 8 steps reports 8 while lsig is 20, the else
                                // branch moves lsig to 29 and takes 9 from lSize.
                                if (nResult > lsig)
                                {
                                    lSize -= nResult - lsig;
                                    lsig = lsig + 13;
                                }
                                else
                                {
                                    lSize -= nResult + 1;
                                    lsig += nResult + 1;
                                }
                            }
                    }
                    // A lone group (up to 8 channels) that was not found also resumes the search
                    // one byte later.
                    bFound = m_nProcess[0].nMspIndex != -1;
                    // The group loop always runs to m_nMspCount, so this check always applies:
                    // each later group must be found, with its delimiter after the previous
                    // group's.
                    if (nCounter == m_nMspCount)
                    {
                        for (int cnt = 1; cnt < m_nMspCount; cnt++)
                        {
                            if (m_nProcess[cnt].nMspIndex == -1 ||
                                m_nProcess[cnt - 1].nMspIndex == -1 ||
                                m_nProcess[cnt-1].nMspIndex >= m_nProcess[cnt].nMspIndex)
                            {
                                bFound = false;
                                break;
                            }
                        }
                    }
                    if (bFound)
                        break;
                    // No full match at this position, so the search retries one byte further on.
                    lsig = lsig + 1;
                    lSize = lSize - 1;
                }
                if ((lSize <= 0) && !bFound)
                {
                    plCompileResult = TCompileResult.crCantCompile;
                    return 1;
                }
                else
                {
                    int nShift;
                    for (int i = 0; i < m_nMspCount; ++i)
                    {
                        // Starts an odd distance apart are pulled into step, with nShift being
                        // nStep minus that distance. With nStep 16, starts 10 and 25 give nShift
                        // 1, and the next start becomes 26. Starts 10 and 31 give nShift -5,
                        // beyond 3, so the whole search repeats.
                        if (i + 1 < m_nMspCount && Math.Abs(m_nProcess[i + 1].nStartIndex - m_nProcess[i].nStartIndex) % 2 != 0)
                        {
                            nShift = nStep - Math.Abs(m_nProcess[i + 1].nStartIndex - m_nProcess[i].nStartIndex);
                            if (Math.Abs(nShift) > 3)
                            {
                                bFound = false;
                                break;
                            }
                            m_nProcess[i+1].nStartIndex = m_nProcess[i].nStartIndex + nStep;
                        }
                        // Turns the absolute delimiter position into an offset inside the record.
                        m_nProcess[i].nMspIndex -= m_nProcess[i].nStartIndex;
                    }
                }

            } while (!bFound && lSize > 0);

            return 0;
        }

        /// <summary>
        /// Decodes using fixed 16-byte records with eight values per group. CompileData4 first
        /// syncs from position 0, then each group is walked record by record while more than 16
        /// bytes remain past the record start. Each record is rotated into cmp and its value bytes
        /// are copied to the group's dc slots. Returns -1 when the first sync fails, 0 when a later
        /// resync fails, otherwise group 0's start index.
        /// </summary>
        public int CompileData3(byte[] SignallingBuffer, int lSize, 
            ref TCompileResult plCompileResult, ref Int16[] dc)
        {
            int nResult = -1;
            try
            {
                bool bFound = false;
                int nErrorCount = 0;
                int nStart=0;
                int lsig = lSize;
                int nCounter = 0;
                // Each group writes from its own dc base: 0, 8, 16 or 24.
                m_nProcess[0].nMsp = 0;
                m_nProcess[1].nMsp = 8;
                m_nProcess[2].nMsp = 16;
                m_nProcess[3].nMsp = 24;
                // CompileData4 takes the size first and the position second, so lsig carries the
                // size here and nStart the position.
                if (CompileData4(SignallingBuffer, ref lsig, ref nStart, ref plCompileResult) != 0)
                    return -1;
                nResult = m_nProcess[0].nStartIndex;
                bFound = true;
                // Bytes left after the position the sync reached, used as the size for later
                // resyncs.
                lsig = lSize - nStart;
                for (nCounter = 0; nCounter < m_nMspCount; nCounter++)
                {
                    byte nIndex = (byte)((nCounter << 3) + 1);
                    int nStart2 = m_nProcess[nCounter].nStartIndex;
                    while (nStart2 < lSize - 16)
                    {
                        try
                        {
                            // When the delimiter is not at its offset in this record, the sync
                            // restarts two bytes before where it was expected, and the walk
                            // resumes from the group's new start.
                            if (SignallingBuffer[nStart2 + m_nProcess[nCounter].nMspIndex] != nIndex)
                            {
                                nStart = nStart2 + m_nProcess[nCounter].nMspIndex - 2;
                                if (CompileData4(SignallingBuffer, ref lsig, ref nStart, ref plCompileResult) != 0)
                                    return 0;
                                nStart2 = m_nProcess[nCounter].nStartIndex;
                            }
                        }
                        catch (Exception)
                        {
                        }

                        try
                        {
                            // With a delimiter offset of 6, record bytes 6-15 fill cmp[0..9] and
                            // bytes 0-5 fill cmp[10..15], so the delimiter lands at cmp[0].
                            Array.ConstrainedCopy(SignallingBuffer,
                                                  nStart2 + m_nProcess[nCounter].nMspIndex,
                                                  cmp, 0, 16 - m_nProcess[nCounter].nMspIndex);
                            Array.ConstrainedCopy(SignallingBuffer, nStart2,
                                                  cmp, 16 - m_nProcess[nCounter].nMspIndex,
                                                  m_nProcess[nCounter].nMspIndex);
                        }
                        catch (Exception)
                        {
                        }
                        try
                        {
                            for (int cnt = 0; cnt < 8; cnt++)
                            {
                                // Odd cmp positions hold the value byte that follows each index.
                                dc[m_nProcess[nCounter].nMsp + cnt] = cmp[cnt * 2 + 1];
                            }
                            // The group's dc slot moves on by m_nMspDataSize/2, the channel count,
                            // for the next record.
                            m_nProcess[nCounter].nMsp += (byte)(m_nMspDataSize / 2);
                        }
                        catch (Exception)
                        {
                        }
                        nStart2 += m_nMspDataSize;
                    }
                }

                if ((bFound) && (nErrorCount != 0))
                    plCompileResult = TCompileResult.crCompiledWithErrors;
                else if (bFound)
                    plCompileResult = TCompileResult.crCompiledSuccessfully;
                else
                    plCompileResult = TCompileResult.crCantCompile;


                return nResult;
            }
            catch (Exception)
            {
            }
            return nResult;
        }
    
        /// <summary>
        /// Variant of CompileData4. During one pass of the outer loop, a group once found keeps its
        /// start while the position moves on, and later groups only need to be found, with no order
        /// required between delimiters. Odd start distances are corrected against a fixed 16-byte
        /// record by moving one start back. Returns 1 with crCantCompile when lSize runs out,
        /// otherwise 0.
        /// </summary>
        public int CompileData2554(byte[] SignallingBuffer, ref int lSize, ref int lsig, 
            ref TCompileResult plCompileResult)
        {
            int nResult = -1;
            int nCounter = 0;
            if (lsig < 0)
                lsig = 0;

            int nStart = -1;
            bool bFound = false;

            do
            {
                for (int cnt = 0; cnt < m_nMspCount; cnt++)
                {
                    m_nProcess[cnt].nStartIndex = -1;
                    m_nProcess[cnt].nMspIndex = -1;
                }


                while (lSize > 0)
                {
                    nStart = -1;
                    for (nCounter = 0; nCounter < m_nMspCount; nCounter++)
                    {
                        // Only groups still unfound are tested, so earlier hits survive the
                        // one-byte retries.
                        if (m_nProcess[nCounter].nStartIndex == -1)
                        {
                            m_pMspFirstData[nCounter] = TestDc2Header2(ref SignallingBuffer, nCounter, lsig,
                                                                   ref nResult, ref nStart);
                            if (m_pMspFirstData[nCounter] != -1)
                            {
                                if (nResult > lsig)
                                {
                                    lSize -= nResult - lsig;
                                    lsig = lsig + 13;
                                }
                                else
                                {
                                    lSize -= nResult + 1;
                                    lsig += nResult + 1;
                                }
                                m_nProcess[nCounter].nStartIndex = nStart;
                                m_nProcess[nCounter].nMspIndex = m_pMspFirstData[nCounter];
                            }
                        }
                    }
                    bFound = m_nProcess[0].nMspIndex != -1;
                    if (nCounter == m_nMspCount)
                    {
                        for (int cnt = 1; cnt < m_nMspCount; cnt++)
                        {
                            if (m_nProcess[cnt].nMspIndex == -1 || m_nProcess[cnt -1].nMspIndex == -1)
                            {
                                bFound = false;
                                break;
                            }
                        }
                    }
                    if (bFound)
                        break;
                    lsig = lsig + 1;
                    lSize = lSize - 1;
                }
                if ((lSize <= 0) && !bFound)
                {
                    plCompileResult = TCompileResult.crCantCompile;
                    return 1;
                }
                else
                {
                    int nShift = 0;
                    for (int i = 0; i < m_nMspCount; ++i)
                    {
                        if (i + 1 < m_nMspCount && Math.Abs(m_nProcess[i + 1].nStartIndex - m_nProcess[i].nStartIndex) % 2 != 0)
                        {
                            // Starts 10 and 25 give nShift 1; since 10 < 25, group 0's start moves
                            // back to 9, leaving a 16-byte gap.
                            nShift = 16 - Math.Abs(m_nProcess[i + 1].nStartIndex - m_nProcess[i].nStartIndex);
                            if (Math.Abs(nShift) > 3)
                            {
                                bFound = false;
                                break;
                            }
                            // If moving back would go below zero, the group is first pushed one
                            // record later, delimiter included.
                            if (m_nProcess[i].nStartIndex - nShift < 0)
                            {
                                m_nProcess[i].nStartIndex += m_nMspDataSize;
                                m_nProcess[i].nMspIndex += m_nMspDataSize;
                            }
                            if (m_nProcess[i].nStartIndex < m_nProcess[i + 1].nStartIndex)
                            {
                                m_nProcess[i].nStartIndex -= nShift;
                            }
                            else if (nShift > 0)
                            {
                                m_nProcess[i + 1].nStartIndex -= nShift;
                            }
                            else
                                m_nProcess[i].nStartIndex -= Math.Abs(nShift);
                        }
                        // As in CompileData4, the delimiter position becomes an offset from the
                        // record start.
                        m_nProcess[i].nMspIndex -= m_nProcess[i].nStartIndex;
                    }
                }

            } while (!bFound && lSize > 0);

            return 0;
        }

        /// <summary>
        /// Match predicate for the 0xff block marker.
        /// </summary>
        private static bool Find255(byte b)
        {
            return b == 0xff;
        }
        /// <summary>
        /// Returns the index of the first 0xff at or after lsig when it lies before the buffer's
        /// last two bytes. Returns -1 when there is none, when it lies later, or when lsig is
        /// already at the last byte.
        /// </summary>
        private int FindStartMspBuffer(byte[] SignallingBuffer, int lsig)
        {
            int nStart = -1;
            for (var i = lsig; i < SignallingBuffer.Length - 1; i++)
            {
                nStart = Array.FindIndex(SignallingBuffer, lsig, Find255);
                if (nStart >= 0 && nStart < SignallingBuffer.Length - 2)
                {
                    if (SignallingBuffer[nStart] != 0xff)
                        continue;

                    return nStart;
                }
                else
                    break;
            }
            return -1;
        }

        /// <summary>
        /// Decodes a stream split into blocks, each a 0xff marker followed by 128 bytes. From the
        /// byte after the first marker, CompileData4 syncs all groups; then each group is walked
        /// record by record. Inside a block the delimiter is checked, and the group resyncs with
        /// TestDc2Header2, or from the next marker, when it is missing. The record is then rotated
        /// into cmp and up to eight values go to dc. At a block's end the walk moves to the next
        /// marker. Returns 1 without a marker, -1 on a failed first sync, else group 0's start.
        /// </summary>
        public int CompileData2553(byte[] SignallingBuffer, int lSize, ref TCompileResult plCompileResult, ref Int16[] dc)
        {
            int nResult = -1;
            try
            {
                int nStep = Math.Min(nChannelsCount << 1, DC2_STEPCNT);
                bool bFound = false;
                int nErrorCount = 0;
                int nStart = 0;
                int lsig = lSize;

                int nCounter = 0;
                int nMspStart = 0;
                int nMspStart2 = 0;
                m_nProcess[0].nMsp = 0;
                m_nProcess[1].nMsp = 8;
                m_nProcess[2].nMsp = 16;
                m_nProcess[3].nMsp = 24;

                nMspStart = FindStartMspBuffer(SignallingBuffer, nMspStart);
                if (nMspStart < 0)
                {
                    return 1;
                }

                // The sync search begins right after the marker, and lsig carries the size into
                // CompileData4.
                nStart = nMspStart + 1;
                nMspStart2 = nMspStart;

                if (CompileData4(SignallingBuffer, ref lsig, ref nStart, ref plCompileResult) != 0)
                    return -1;

                nResult = m_nProcess[0].nStartIndex;
                bFound = true;
                for (nCounter = 0; nCounter < m_nMspCount; nCounter++)
                {
                    byte nIndex = (byte)((nCounter << 3) + 1);
                    nMspStart2 = nMspStart;
                    // Only records that fit wholly before lSize are visited.
                    for (var nStart2 = m_nProcess[nCounter].nStartIndex; 
                        nStart2 < lSize - m_nMspDataSize + 1; 
                        nStart2 += m_nMspDataSize)
                    {
                        // A record belongs to the current block when it starts before marker + 129
                        // - record size; a marker at 0 with 16-byte records admits starts up to
                        // 112.
                        if (nStart2 < nMspStart2 + (8 << 4) + 1 - m_nMspDataSize)
                        {
                            try
                            {
                                if (SignallingBuffer[nStart2 + m_nProcess[nCounter].nMspIndex] != nIndex ||
                                    SignallingBuffer[nStart2] == 255)
                                {
                                    // Up to three 0xff bytes at the record start are stepped over
                                    // before the header is rechecked.
                                    if (SignallingBuffer[nStart2] == 255)
                                        nStart2 += 1;
                                    if (SignallingBuffer[nStart2] == 255)
                                        nStart2 += 1;
                                    if (SignallingBuffer[nStart2] == 255)
                                        nStart2 += 1;

                                    nStart = nStart2;
                                    int nProcessed = nStart;

                                    // nStart serves as both the search start and the returned run
                                    // start.
                                    var nFound = TestDc2Header2(ref SignallingBuffer, nCounter, nStart, ref nProcessed,
                                                                ref nStart);
                                    if (nFound < 0)
                                    {
                                        nFound = FindStartMspBuffer(SignallingBuffer, nStart);
                                        if (nFound < 0)
                                            continue;

                                        // Group nCounter is expected nCounter*nStep bytes past the
                                        // new marker's first data byte.
                                        nStart = nFound + 1 + nCounter * nStep;
                                        nMspStart2 = nFound;
                                        nStart2 = nStart;
                                        nMspStart2 = nFound;
                                        nFound = TestDc2Header2(ref SignallingBuffer, nCounter, nStart, ref nProcessed,
                                                                ref nStart);
                                        nStart2 = nStart;

                                        if (nFound < 0)
                                            continue;
                                    }

                                    nStart2 = nStart;
                                    
                                    // A delimiter before the record start would give a negative
                                    // offset, so the record keeps its old offset.
                                    if (nFound - nStart2 < 0)
                                        continue;

                                    if (nCounter > 0 && nStart - nMspStart2 > 0)
                                    {
                                        if (nStart - nMspStart2 - 1 % nStep != 0)
                                        {
                                            // When the delimiter's distance from the marker's
                                            // first data byte, taken modulo nStep, is odd, the
                                            // record start moves back one byte to restore the
                                            // two-byte pairing.
                                            var nShift = (nFound - nMspStart2 - 1) % nStep;
                                            if (nShift % 2 != 0)
                                            {
                                                nStart -= 1;
                                                nStart2 = nStart;
                                            }
                                        }

                                        if (nFound - nStart2 < 0)
                                            continue;
                                    }
                                    // The new offset holds for the following records of this group
                                    // until the next resync.
                                    m_nProcess[nCounter].nMspIndex = nFound - nStart2;
                                }
                            }
                            catch (Exception)
                            {
                            }

                            try
                            {
                                // The copy runs only when a record of nStep bytes ends inside the
                                // array; cmp is cleared first, so values not copied read as 0.
                                if (nStart2 + m_nProcess[nCounter].nMspIndex + nStep - m_nProcess[nCounter].nMspIndex < SignallingBuffer.Length)
                                {
                                    Array.Clear(cmp, 0, cmp.Length);
                                    Array.ConstrainedCopy(SignallingBuffer,
                                                          nStart2 + m_nProcess[nCounter].nMspIndex,
                                                          cmp, 0, nStep - m_nProcess[nCounter].nMspIndex);
                                    Array.ConstrainedCopy(SignallingBuffer, nStart2,
                                                          cmp, nStep - m_nProcess[nCounter].nMspIndex,
                                                          m_nProcess[nCounter].nMspIndex);
                                }
                            }
                            catch (Exception)
                            {
                            }
                            try
                            {
                                // Writes min(channels, 8) values and skips any slot beyond dc's
                                // length.
                                for (int cnt = 0; cnt < System.Math.Min(nChannelsCount, 8); cnt++)
                                {
                                    if (m_nProcess[nCounter].nMsp + cnt < dc.Length)
                                        dc[m_nProcess[nCounter].nMsp + cnt] = cmp[cnt * 2 + 1];
                                }
                                m_nProcess[nCounter].nMsp += (byte)(nChannelsCount);
                            }
                            catch (Exception)
                            {
                            }
                            continue;
                        }
                        // The block ends at marker + 129. Decoding goes on there when another
                        // marker sits there; otherwise, or when the data ends there, the next
                        // marker is searched from the current record.
                        if (nMspStart2 + 129 >= lSize || SignallingBuffer[nMspStart2 + 129] != 0xff)
                        {
                            // A marker found at 300 with 16-byte records sets nStart2 to 285, and
                            // the loop step brings it to 301, the marker's first data byte.
                            nMspStart2 = FindStartMspBuffer(SignallingBuffer, nStart2);
                            if (nMspStart2 < 0)
                                break;
                            nStart2 = nMspStart2 - m_nMspDataSize;
                            nStart2++;
                            continue;
                        }
                        // The next block's marker sits 129 bytes on.
                        nMspStart2 += 129;
                    }
                }


                if ((bFound) && (nErrorCount != 0))
                    plCompileResult = TCompileResult.crCompiledWithErrors;
                else if (bFound)
                    plCompileResult = TCompileResult.crCompiledSuccessfully;
                else
                    plCompileResult = TCompileResult.crCantCompile;


                return nResult;
            }
            catch (Exception)
            {
            }
            return nResult;
        }

        public int CompileData255(ref byte[] SignallingBuffer, 
            int lSize, ref TCompileResult plCompileResult, ref Int16[] dc)
        {
            // Forwards to CompileData2553 with the same buffer and size.
            return CompileData2553(SignallingBuffer, lSize, ref plCompileResult, ref dc);
        }

        /// <summary>
        /// Position within a record, e.g. 37 % 16 = 5; initalize must have set a nonzero record
        /// size first.
        /// </summary>
        private int DC2_Index(int idx)
        {
            return (idx % m_nMspDataSize);
        }

        /// <summary>
        /// Per-group sync state: nStartIndex is the record start, and nMspIndex is the delimiter
        /// position (absolute during the search, an offset from nStartIndex after it). nMsp is the
        /// next dc slot the group writes.
        /// </summary>
        struct TProcess
        {
            public int nStartIndex;
            public int nMspIndex;
            public int nMsp;
        }
    }
}
