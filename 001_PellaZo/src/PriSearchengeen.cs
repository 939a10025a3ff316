/*
 * Parses Q.931 call-control messages from one of two shared receive buffers and turns them into
 * call events. Initialize must run first to create and clear both TPriSharedValue slots.
 * Q931CompileMessage then picks a slot by index, finds the 0x08 protocol byte, reads the call
 * reference and message type, and walks the information elements. Each call reference maps to one
 * TCallControl in a keyed table that outlives a single call, so channel, ring count, numbers and
 * call state build up over successive messages until a clearing message removes the entry. Results
 * come back as a list of TEvent objects that share the live TCallControl, or null when the data is
 * too short, lacks the protocol byte, or any read throws.
 */
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;

namespace PellaZo
{
    public enum TCompileResult
    {
        crCompiledSuccessfully,
        crCompiledWithErrors,
        crCantCompile,
        // The 0xFF-marked layout that CompileData255 decodes, which 019's Channel 16 reader asks for.
        C255
    }
    /// <summary>
    /// Keeps two receive buffers and the table of calls seen so far. Q931CompileMessage depends on
    /// Initialize having filled m_pSharedValue.
    /// </summary>
    public class PriSearchengeen : CDC
    {
        /// <summary>
        /// Two slots, chosen by the bSecondTurn argument of Q931CompileMessage. Both stay null
        /// until Initialize runs, so parsing before that throws inside the try block and returns
        /// null.
        /// </summary>
        public TPriSharedValue[] m_pSharedValue = new TPriSharedValue[2];
        /// <summary>
        /// Open calls keyed by the hex form of their call reference. Entries persist between
        /// Q931CompileMessage calls and are removed only when a clearing message for that call is
        /// parsed; Initialize does not clear this table.
        /// </summary>
        private TCallControls m_pCallControls = new TCallControls();
        private bool m_bSetupSeen;
        private bool bAddEnabled;

        /// <summary>
        /// Creates any buffer slot that is still null and then resets both, so it can be called
        /// again to discard partly received data. It always returns 0 and leaves the call table
        /// untouched.
        /// </summary>
        public int Initialize()
        {
            m_bSetupSeen = false;
            if (null == m_pSharedValue[0])
                m_pSharedValue[0] = new TPriSharedValue();
            if (null == m_pSharedValue[1])
                m_pSharedValue[1] = new TPriSharedValue();
            m_pSharedValue[0].reset();
            m_pSharedValue[1].reset();
            return (0);
        }
        private int _n = 0;
        /// <summary>
        /// Parses the message held in slot bSecondTurn; any index other than 0 or 1 throws inside
        /// the try and yields null. It returns null if fewer than 6 bytes are held, no 0x08 byte is
        /// found, the call reference is too long for the data, a second message type cannot be
        /// located, or any exception occurs. Otherwise it returns a list of TEvent, which may be
        /// empty. It changes the shared buffer in place and updates the matching TCallControl.
        /// </summary>
        public ArrayList Q931CompileMessage(byte bSecondTurn)
        {
            try
            {
                ArrayList pList = new ArrayList();
                // Both slots share one call table, so the same reference seen in either slot
                // updates the same TCallControl.
                TPriSharedValue pSharedData = m_pSharedValue[bSecondTurn];
                byte[] pBuffer = pSharedData.m_pQ931Message;

                int i = 0;

                // With fewer than 6 held bytes, null is returned before the call table or the
                // buffer is touched.
                if (pSharedData.m_nQ931ProcessIndex < 6)
                    return (null);
                TEvent pEvent = null;
                // Skips the first four bytes. memchr never tests its start position, so the search
                // below begins at index 5.
                i += 2;
                i += 2;

                // Looks for the 0x08 byte (EnumPriHeaderValues.phvProtocolId) below
                // m_nQ931ProcessIndex - 4. With 20 bytes held, indexes 5 to 15 are tested.
                i = memchr(pBuffer, i, 8, pSharedData.m_nQ931ProcessIndex - 4);
                // k is the parsing end, so the last two received bytes are never treated as
                // message content.
                int k = pSharedData.m_nQ931ProcessIndex - 2;

                int nAnalyse = 0;
                string text;

                if (i < pBuffer.Length && i >= 0)
                {
                    int j = k - i;

                    //retrieve the Call REF
                    i++;                   //2.4 bytes contains cal ref length
                    // Only the low four bits of the length byte count, and the masked value is
                    // written back into the shared buffer.
                    pBuffer[i] &= 0x0F;
                    // Example: a reference length of 2 at i = 6 needs k > 10, so
                    // m_nQ931ProcessIndex must be above 12.
                    if (k <= (i + pBuffer[i] + 2))	// message too short
                        return (null);
                    // Clearing the top bit of each reference byte in place means references that
                    // differ only in that bit map to the same TCallControl.
                    for (byte n = 0; n < pBuffer[i]; n++)
                    {
                        pBuffer[i + n + 1] &= 0x7F;
                    }

                    // The array is one byte longer than the reference, so its last byte stays 0,
                    // and TCallControl writes that byte into the key like every other byte.
                    byte[] pCalleeData = new byte[pBuffer[i] + 1];
                    // If the copy throws, the exception is swallowed and the array stays
                    // zero-filled, so the key is built from zeros.
                    try
                    {
                        System.Array.ConstrainedCopy(pBuffer, i + 1, pCalleeData, 0, pBuffer[i]);
                    }
                    catch (Exception e)
                    { }

                    int m = -1;		//call not found

                    // A new control is built for every message, but it is kept only when no call
                    // with the same key exists yet.
                    TCallControl pCall = new TCallControl(pCalleeData);

                    // Moves past the length byte and the reference bytes to the message type. The
                    // top bit is dropped from the type.
                    i += pBuffer[i] + 1;
                    byte bMessageType = (byte)(pBuffer[i++] & 0x7F);	//message type resets msb
                    // A type of 0 (EnumPriMessageTypes.pri_msgtEscape) starts a second search for
                    // a 0x08 byte, this time up to m_nQ931ProcessIndex. The byte right after that
                    // match is then read as the type.
                    if (bMessageType == 0)	//2 byte message type
                    {
                        i = memchr(pBuffer, i, 8, pSharedData.m_nQ931ProcessIndex);
                        k = pSharedData.m_nQ931ProcessIndex - 2;
                        if (i >= pBuffer.Length || i < 0)
                            return (null);
                        i++;
                        bMessageType = (byte)(pBuffer[i++] & 0x7F);
                    }
                    
                    // KeyedCollection.Contains(string) tests the key. The loop then finds the
                    // position, which is needed because the clearing step removes the entry by
                    // index.
                    if (m_pCallControls.Contains(pCall.m_str))	// call already exists
                    {
                        m = -1;
                        for (int loop = 0; loop < m_pCallControls.Count; loop++)
                        {
                            if (m_pCallControls[loop].m_str == pCall.m_str)
                            {
                                m = loop;
                                break;
                            }else
                            {
                                m = -1;
                            }
                        }
                    }
                    // For an unknown reference the new control is appended and m points at it. Add
                    // is reached only for keys not yet present, because KeyedCollection would
                    // throw on a duplicate.
                    if (m < 0)
                    {
                        m_pCallControls.Add(pCall);
                        m = this.m_pCallControls.Count - 1;
                    }
                    TCallControl pCallControl = m_pCallControls[m];

                    // Once true, the flag stays true for the call. Release (0x4D) and Release
                    // Complete (0x5A) set it here, and a Sending Complete element sets it inside
                    // the loop.
                    if (pCallControl.m_bSendingCompleted == false) //get the boolean value from the object
                        pCallControl.m_bSendingCompleted = ((bMessageType == 0x4D) || (bMessageType == 0x5A));

                    // These hold across the whole element loop. text is only appended to, and
                    // bIsCallerId keeps the value set by the last number element, so later
                    // elements see the digits of earlier ones.
                    bool bIsCallerId = false;
                    text = "";
                    int nNumsize = 0;
                    bool bSendingComplete = false;
                    // Element IDs are read only while i is below k - 2, so none of the last four
                    // received bytes starts an element.
                    while (i < (k - 2))
                    {
                        byte bIEID = pBuffer[i++];

                        // The byte after the ID is taken as a one-byte length only when its top
                        // bit is clear. Otherwise j is 0, the element counts as having no body,
                        // and i stays on that byte.
                        if (((pBuffer[i] & 0x80) == 0) && (i < k))
                        {
                            j = pBuffer[i++];	//1 byte length
                        }
                        else
                        {
                            j = 0;
                        }
                        // x walks inside the element body while i stays at its start. i is
                        // advanced by j after the switch.
                        int x = i;
                        switch ((EnumPriInformationElementIDs)bIEID)
                        {
                            // The first body byte is used as the string length, and the bytes
                            // after it are decoded as ASCII.
                            case EnumPriInformationElementIDs.pri_ieCallIdentity:
                                pCallControl.m_strCallIdentity = pCallControl.Set(pBuffer, (x + 1), pBuffer[x]);
                                break;
                            case EnumPriInformationElementIDs.pri_ieChannelIdentification:
                                {
                                    // Bit 0x40 of the first octet marks exclusive. When bit 0x20
                                    // is clear, the element is left without reading a channel, and
                                    // the low two bits give the channel selection.
                                    bool bTmpExclusive = (pBuffer[x] & 0x40) != 0;
                                    bool bTmpD_Channel_Ind = (pBuffer[x] & 0x20) == 0;
                                    EnumPriInfoChannelSel InfoChannelSel = (EnumPriInfoChannelSel)(pBuffer[x] & 0x03);

                                    x++;

                                    // Skips following bytes while their top bit is set, and stops
                                    // after the first byte with that bit clear.
                                    if (bTmpExclusive)
                                    {
                                        while ((pBuffer[x++] & 0x80) != 0) ;
                                    }
                                    if (bTmpD_Channel_Ind)
                                    {
                                        break;
                                    }
                                    // Only selection value 1 is handled. pri_oiDescribed shares
                                    // that value, so it lands here too.
                                    switch (InfoChannelSel)
                                    {
                                        case EnumPriInfoChannelSel.pri_biB1Channel:
                                            {
                                                // A channel is taken only when none is set yet (255)
                                                // or the call has already rung, and only when bit
                                                // 0x10 of the next byte is clear. That byte is
                                                // consumed only when the first test passes, because
                                                // && stops early.
                                                if (((255 == pCallControl.m_nChannel) || (0 != pCallControl.m_nRing)) && 0 == (pBuffer[x++] & 0x10))
                                                {
                                                    // The channel is the low seven bits minus one, and
                                                    // results above 15 are lowered once more. For
                                                    // example, 0x85 gives 4, and 0x92 gives 18 - 1 = 17,
                                                    // then 16.
                                                    pCallControl.m_nChannel = (byte)((pBuffer[x] & 0x7F) - 1);
                                                    if (pCallControl.m_nChannel > 15)
                                                        pCallControl.m_nChannel--;
                                                    pEvent = null;

                                                    // The byte at fixed offset 13 of the buffer, not a
                                                    // position relative to i, decides between ring and
                                                    // off-hook. A value of 0x80 or 0, or a call that has
                                                    // rung while its state is still unknown, counts as a
                                                    // new ring.
                                                    if (pBuffer[13] == 0x80 || pBuffer[13] == 0 || (pCallControl.m_nRing > 0 && pCallControl.CallState == TCallControl.TCallState.UnKnown))
                                                    {
                                                        pCallControl.m_nRing++;
                                                        // The setter restarts m_startRingTime only when the
                                                        // state actually changes to Missed, so repeated
                                                        // rings keep the first start time.
                                                        pCallControl.CallState = TCallControl.TCallState.Misssed;
                                                        pCallControl.m_nHookState = 3;					//ring
                                                        pEvent = new TEvent(TeventType.Ring, ref pCallControl);
                                                    }
                                                    else if (pCallControl.CallState != TCallControl.TCallState.Misssed)
                                                    {
                                                        // Any other case becomes an outgoing call unless the
                                                        // call is already marked missed. In that case no
                                                        // event is raised.
                                                        pCallControl.m_nHookState = 0;					//offhook
                                                        pCallControl.CallState = TCallControl.TCallState.OutGoint;
                                                        pEvent = new TEvent(TeventType.OffHook, ref pCallControl);
                                                    }
                                                    if (pEvent != null)
                                                        pList.Add(pEvent);
                                                }
                                            }
                                            break;
                                        default:
                                            break;
                                    }
                                }
                                break;
                            // The first body byte is skipped, so a 5-byte element yields 4 digits
                            // and a length of 0 or 1 yields nothing.
                            case EnumPriInformationElementIDs.pri_ieCalledPartyNumber:
                                nNumsize = j;
                                if ((nNumsize > 1))
                                {
                                    nNumsize--;
                                    bIsCallerId = false;
                                    x++;
                                    // memcpy appends to text rather than replacing it.
                                    memcpy(ref text, pBuffer, x, (byte)nNumsize);
                                    // When there is no caller number yet (null or empty), the
                                    // digits count as dialled and build up in m_szCalleeID, with
                                    // one Dialling event per element.
                                    if (pCallControl.m_szCallerID == null)
                                    {
                                        if (pCallControl.m_szCalleeID == null)
                                        {
                                            pCallControl.m_szCalleeID = text;
                                        }
                                        else
                                        {
                                            pCallControl.m_szCalleeID += text;
                                        }
                                        pEvent = new TEvent(TeventType.Dialling, ref pCallControl);
                                        pList.Add(pEvent);
                                    }

                                    else if (pCallControl.m_szCallerID.Length == 0)
                                    {
                                        if (pCallControl.m_szCalleeID == null)
                                        {
                                            pCallControl.m_szCalleeID = text;
                                        }
                                        else
                                        {
                                            pCallControl.m_szCalleeID += text;
                                        }
                                        pEvent = new TEvent(TeventType.Dialling, ref pCallControl);
                                        pList.Add(pEvent);
                                    }
                                    else
                                    {
                                        if (pCallControl.m_szSubscriber == null)
                                        {
                                            pCallControl.m_szSubscriber = text;
                                        }
                                        else
                                        {
                                            pCallControl.m_szSubscriber += text;
                                        }
                                        // text still holds any calling number read earlier in this
                                        // message, so the caller ID is cut out of the subscriber
                                        // string. For example, caller "1234" followed by called
                                        // digits "56" gives text "123456" and a subscriber of
                                        // "56".
                                        pCallControl.m_szSubscriber = pCallControl.m_szSubscriber.Replace(pCallControl.m_szCallerID, "");
                                        pEvent = new TEvent(TeventType.Subscriber, ref pCallControl);
                                        pList.Add(pEvent);
                                    }
                                }
                                break;
                            case EnumPriInformationElementIDs.pri_ieCallingPartyNumber:
                                // Two leading body bytes are skipped before the digits, so the
                                // element needs a length above 2. A 6-byte element yields 4
                                // digits.
                                nNumsize = j;
                                if ((nNumsize > 2))
                                {
                                    nNumsize -= 2;
                                    bIsCallerId = true;
                                    x += 2;
                                    memcpy(ref text, pBuffer, x, (byte)nNumsize);
                                    // The caller ID takes the whole of text, including any digits
                                    // appended by an earlier number element in the same message.
                                    pCallControl.m_szCallerID = text;
                                    // A calling number marks the call as ringing and missed until
                                    // a Connect changes it to incoming.
                                    pCallControl.m_nHookState = 3;					//ring
                                    pCallControl.CallState = TCallControl.TCallState.Misssed;
                                    pEvent = new TEvent(TeventType.Cid, ref pCallControl);
                                    pList.Add(pEvent);
                                }
                                break;
                            // The flag also triggers the finalising and reporting step after the
                            // loop.
                            case EnumPriInformationElementIDs.pri_ieSendingComplete:
                                bSendingComplete = true;
                                pCallControl.m_bSendingCompleted = true;
                                break;
                            // Subaddress, redirecting-number and signal elements are passed over
                            // by their length alone.
                            case EnumPriInformationElementIDs.pri_ieCallingPartySubaddress:
                                break;
                            case EnumPriInformationElementIDs.pri_ieCalledPartySubaddress:
                                break;
                            case EnumPriInformationElementIDs.pri_ieRedirectingNumber:
                                break;
                            // The body is not read at its own position. Lengths are looked up at
                            // fixed buffer offsets 46, 40 and 36 in turn, and the first whose byte
                            // is 0 or from 4 to 20 is used. Offset 39 is the last fallback and is
                            // used whatever it holds.
                            case EnumPriInformationElementIDs.pri_ieCC:
                                {
                                    nAnalyse = 46;
                                    j = pBuffer[nAnalyse];
                                    if (j > 0)
                                    {
                                        if ((j > 20) || (j < 4))
                                        {
                                            nAnalyse = 40;
                                            j = pBuffer[nAnalyse];
                                            // Each fallback adds the length found at that offset
                                            // to i before that length is checked.
                                            i += j;
                                            if (j > 0)
                                            {
                                                if ((j > 20) || (j < 4))
                                                {
                                                    nAnalyse = 36;
                                                    j = pBuffer[nAnalyse];
                                                    i += j;
                                                }
                                            }

                                            if (j > 0)
                                                if ((j > 20) || (j < 4))
                                                {
                                                    nAnalyse = 39;
                                                    j = pBuffer[nAnalyse];
                                                    i += j;
                                                }
                                        }
                                    }

                                    x = i + j - 1;
                                    int loop = nAnalyse + 1;
                                    string strText = "";
                                    // Copies up to j bytes after the chosen offset as characters,
                                    // stopping early at k - 2. For example, pBuffer[46] = 10
                                    // copies bytes 47 to 56 into m_szInfo and leaves i at 57, and
                                    // the shared step after the switch then adds 10 more.
                                    while (((loop - (nAnalyse + 1)) < j) && (loop < k - 2))
                                    {
                                        strText += (char)pBuffer[loop];
                                        loop++;
                                    }
                                    // An empty result leaves any earlier m_szInfo in place.
                                    if (strText.Length > 0)
                                        pCallControl.m_szInfo = strText;
                                    i = loop;
                                }
                                break;
                            case EnumPriInformationElementIDs.pri_0x4C:
                                {
                                    // The element is read only in Connect (0x07) messages. In
                                    // other messages it is passed over by its length.
                                    if (bMessageType != (byte)EnumPriMessageTypes.pri_msgtConnect)
                                        break;

                                    // One body byte is skipped here and another before the digits,
                                    // so a 5-byte element yields 3 digits.
                                    if (j != 0)
                                    {
                                        j--;
                                        x++;
                                    }
                                    nNumsize = j;
                                    if ((nNumsize > 1))
                                    {
                                        nNumsize--;
                                        bIsCallerId = false;
                                        x++;
                                        memcpy(ref text, pBuffer, x, (byte)nNumsize);
                                        // Unlike the called-number case, the subscriber is
                                        // replaced by the whole of text rather than appended to,
                                        // and the caller ID is not removed from it.
                                        pCallControl.m_szSubscriber = text;
                                        pEvent = new TEvent(TeventType.Subscriber, ref pCallControl);
                                        pList.Add(pEvent);
                                    }
                                }
                                break;
                            case EnumPriInformationElementIDs.pri_ieSignal:
                                break;
                        }//end of big switch

                        // Runs after every element, not only number elements, once text holds two
                        // or more characters and does not start with a NUL. bIsCallerId from the
                        // last number element picks the target.
                        if (null != text && text.Length > 1 && text[0] != 0)
                        {
                            int size = text.Length;
                            int startnum = 0;
                            for (int s = 0; s < size; s++)
                            {
                                if (isdigit(text[s]))
                                    break;
                                else
                                    startnum++;
                            }
                            if (size != 0)
                            {
                                if (bIsCallerId)
                                {
                                    pCallControl.AddToCallerId(text, (byte)nNumsize, false);
                                }
                                else
                                {
                                    pCallControl.AddToCalleeId(text, (byte)nNumsize, false);
                                }
                            }
                        }

                        i += j;									// j is parameter length at this point, so move i to point at the start of the next header
                    }	//end of parsing message

                    // now that we've parsed the message in its entirety  we can do some reportiung 
                    if (true == bSendingComplete || bMessageType == 0x4D || bMessageType == 0x5A || bMessageType == (int)EnumPriMessageTypes.pri_msgtCallProceeding)
                    {
                        // Runs on Sending Complete, Release, Release Complete or Call Proceeding.
                        // The three number buffers are first finalised with the true flag and only
                        // then asked whether they should be reported, and each report is followed
                        // by its matching On call.
                        pCallControl.AddToCalleeId("", 0, true);
                        pCallControl.AddToCallerId("", 0, true);
                        pCallControl.AddToRedirectedNumber("", 0, true);
                        if (pCallControl.ShouldReportCalleeId())
                        {
                            ReportSubscriber(pCallControl.m_nChannel, pCallControl.m_szCalleeID);
                            pCallControl.OnReportCalleeId();
                        }
                        if (pCallControl.ShouldReportCallerId())
                        {
                            ReportCallerId(pCallControl.m_nChannel, pCallControl.m_szCallerID);
                            pCallControl.OnReportCallerId();
                        }
                        if (pCallControl.ShouldReportRedirectedNumber())
                        {
                            ReportRedirectedNumber(pCallControl.m_nChannel, pCallControl.m_szRedirectedNumber);
                            pCallControl.OnReportRedirectedNumber();
                        }
                    }
                    // Disconnect (0x45), Release (0x4D) and Release Complete (0x5A) end the call.
                    // An OnHook event is raised only if a channel was ever assigned, and the entry
                    // is removed either way, so a later message with the same reference starts a
                    // new TCallControl.
                    if ((bMessageType == 0x4D) || (bMessageType == 0x45) || (bMessageType == 0x5A))
                    {
                        if (pCallControl.m_nChannel != 255)
                        {
                            ReportChannelStateChange(pCallControl.m_nChannel, TCallControl.THookState.HookState_OnHook, 0);
                            pEvent = new TEvent(TeventType.OnHook, ref pCallControl);
                            pList.Add(pEvent);
                        }
                        // m is still the right index, because no entry is added or removed after m
                        // was found.
                        m_pCallControls.RemoveAt(m);
                    }
                    else if (bMessageType == 7)	//connect
                    {
                        // Connect raises OffHook only for a call that is not already off hook and
                        // whose channel is 70 or below. An unassigned channel (255) fails this
                        // test.
                        if (pCallControl.m_nHookState != 0 && pCallControl.m_nChannel <= 70) //get the boolean value from the object
                        {
                            // Changing Missed to InComming makes the CallState setter turn the
                            // elapsed ring time into m_nRing.
                            if (pCallControl.CallState == TCallControl.TCallState.Misssed)
                                pCallControl.CallState = TCallControl.TCallState.InComming;
                            pCallControl.m_nHookState = 0;					//offhook
                            pEvent = new TEvent(TeventType.OffHook, ref pCallControl);
                            pList.Add(pEvent);
                        }
                    }
                    else if (bMessageType == (int)EnumPriMessageTypes.pri_msgtAlerting)	//Alerting
                    {
                        // Alerting rings only a call whose state is still unknown. A call that
                        // already rang through its channel element does not ring a second time
                        // here.
                        if (pCallControl.CallState == TCallControl.TCallState.UnKnown)
                        {
                            pCallControl.CallState = TCallControl.TCallState.Misssed; //callstate
                            pCallControl.m_nHookState = 3;				//ring
                            pCallControl.m_nRing++;
                            pEvent = new TEvent(TeventType.Ring, ref pCallControl);
                            pList.Add(pEvent);
                        }
                    }
                    memset(pSharedData.m_pQ931Message, 0, pSharedData.m_pQ931Message.Length);

                    // Events reference the live TCallControl, so their m_call shows later changes,
                    // while m_ChannelId keeps the channel at creation time.
                    return pList;
                }//end of if!
                else
                    return (null);

            }
            catch (Exception e)
            {
                // Any exception, such as an index past the buffer caused by a bad length byte,
                // drops the events gathered so far. Changes already made to the TCallControl, the
                // call table and the buffer stay in place.
                return (null);
            }
        }

        #region The C++ to .NET convertion and redesign of .NET
        /// <summary>
        /// Appends rather than assigns: decodes nNumberLen bytes from ip as ASCII and adds them to
        /// szNumber. Bytes above 0x7F become '?', and a range past the buffer end throws.
        /// </summary>
        private void memcpy(ref string szNumber, byte[] pBuffer, int ip, byte nNumberLen)
        {
            // Convert the number data into a string
            szNumber += System.Text.Encoding.ASCII.GetString(pBuffer, ip, nNumberLen);

        }
        private void ReportChannelStateChange(byte p, object lsOnHook, int p_3)
        {
        }
        private void memset(byte[] p, int p_2, int p_3)
        {
        }
        private void ReportRedirectedNumber(object p, object p_2)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        private void ReportCallerId(object p, object p_2)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        private void ReportSubscriber(object p, object p_2)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        /// <summary>
        /// Accepts only the ASCII digits '0' to '9'.
        /// </summary>
        private bool isdigit(char p)
        {
            if (p > '9' || p < '0')
                return false;
            else
                return true;
        }
        private void memcpy(byte[] szCRV, string strCRV, int p)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        /// <summary>
        /// Returns the first index after iStart that holds cTarget and lies below both nLen and the
        /// buffer length, or -1 if there is none. The start byte itself is never tested, so
        /// memchr(buf, 4, 8, 10) checks indexes 5 to 9.
        /// </summary>
        private int memchr(byte[] pBuffer, int iStart, int cTarget, int nLen)
        {
            #region Fixing array index nLen which exceed the size of the array.
            // A negative start is raised to 0, so the first tested index is then 1.
            iStart = System.Math.Max(iStart, 0); // start should be no smaller then 0

            for (int i = iStart + 1; (i<nLen)&&(i<pBuffer.Length); i++)
            {
                if (pBuffer[i] == cTarget)
                    return i;
            }
            #endregion
            return (-1);
        }
        /// <summary>
        /// Copies nLength bytes between the same positions of both arrays, starting at nStartSrcCpy
        /// in each.
        /// </summary>
        private void memcpy(byte[] szSrc, byte[] szDes, int nStartSrcCpy, int nStartDes, int nLength)
        {
            int index = 0;
            int x = nStartSrcCpy;
            for (; index < nLength; index++)
            {
                szDes[x] = szSrc[x];
                x++;
            }
        }

        private int memchr(byte[] pBuffer, byte cTarget, int nCount)
        {
            return 0;
        }
        #endregion 
        
        #region Defining the Object.
        /// <summary>
        /// Receive state for one slot: a 256-byte Q.921 buffer and a 514-byte Q.931 buffer, with
        /// their fill indexes and counters.
        /// </summary>
        public class TPriSharedValue		//should be no bigger than 2KB
        {
            public TPriSharedValue()
            {
                m_pQ921Message = new byte[256];
                m_pQ931Message = new byte[514];
                reset();
            }
            /// <summary>
            /// Zeroes every counter and both buffers. With m_nQ931ProcessIndex at 0, parsing this
            /// slot returns null until at least 6 bytes are recorded.
            /// </summary>
            public void reset()
            {
                m_nTempByte = 0;
                m_nLockCount = 0;
                m_nReadCounter = 0;
                m_nSetBitCount = 0;
                m_bReceivingMessage = false;
                m_nQ921ProcessIndex = m_nQ931ProcessIndex = 0;
                memset(m_pQ921Message, 0, m_pQ921Message.Length);
                memset(m_pQ931Message, 0, m_pQ931Message.Length);
            }

            /// <summary>
            /// Fills the first nSize bytes with nValue. An nSize above the array length throws.
            /// </summary>
            private void memset(byte[] pAr, byte nValue, int nSize)
            {
                for (int loop = 0; loop < nSize; loop++)
                    pAr[loop] = nValue;
            }


            public bool m_bReceivingMessage;
            public int m_nQ921ProcessIndex;
            public byte[] m_pQ921Message; //256//0xFF
            /// <summary>
            /// Number of bytes held in m_pQ931Message. Q931CompileMessage needs at least 6 and
            /// parses only up to this index minus 2.
            /// </summary>
            public int m_nQ931ProcessIndex;
            public byte[] m_pQ931Message; //514
            public byte m_nReadCounter;
            public byte m_nSetBitCount;
            public byte m_nLockCount;
            public byte m_nTempByte;
        }

        /// <summary>
        /// Lookup by key uses m_str, which is read when an item is added. Changing m_str on an item
        /// already in the collection would leave the stored key stale.
        /// </summary>
        public class TCallControls : KeyedCollection<string, TCallControl>
        {
            protected override string GetKeyForItem(TCallControl item)
            {
                return item.m_str;
            }
        }

        public class TEvent
        {
            /// <summary>
            /// m_call holds the same TCallControl instance that the parser keeps updating, while
            /// m_ChannelId copies the channel number at construction.
            /// </summary>
            public TEvent(TeventType evt, ref TCallControl call)
            {
                m_evt = evt;
                m_ChannelId = call.m_nChannel;
                m_call = call;
            }

            public TeventType m_evt;
            public TCallControl m_call;
            public int m_ChannelId;
        }

        public enum TeventType
        {
            OnHook,
            OffHook,
            Subscriber,
            Ring,
            Dialling,
            Cid
        }
        /// <summary>
        /// Per-call state built up across messages that share one call reference: numbers, channel,
        /// ring count, hook state and call state.
        /// </summary>
        public class TCallControl
        {
            /// <summary>
            /// Table key, filled by the constructor from the reference bytes. With the trailing
            /// zero byte the parser adds, the reference 0x01 0x2A gives "012A00".
            /// </summary>
            public string m_str;

            /// <summary>
            /// The key is made from every byte written as two hex digits and joined. For example,
            /// bytes 0x01 and 0x2A give "012A". The channel starts at 0xFF, meaning none.
            /// </summary>
            public TCallControl(byte[] strCRV)
            {
                for (int loop = 0; loop < strCRV.Length; loop++)
                    m_str += (strCRV[loop].ToString("X2"));
                // Keeps a reference to the array that was passed in, not a copy.
                m_pure = strCRV;
                
                m_bSendingCompleted = false;
                // Hook values follow the THookState member order: 0 off hook, 2 unknown, 3 ring.
                m_nHookState = 2;	//unknown
                // 0xFF means no channel yet. The parser tests for 255 before assigning a channel
                // or raising OnHook.
                m_nChannel = 0xFF;
                m_nRing = 0;
                m_CallState = TCallState.UnKnown;
                m_startRingTime = DateTime.Now;
            }
            private byte[] m_pure;

            public string m_strCallIdentity;
            public string m_szCallerID;
            public string m_szSubscriber;
            public string m_szCalleeID;
            public string m_szInfo;

            /// <summary>
            /// Zero-based channel derived from the Channel Identification element, or 255 when none
            /// has been taken.
            /// </summary>
            public byte m_nChannel;
            /// <summary>
            /// Counted up by the parser on each ring. On a change to InComming it is overwritten
            /// with the elapsed seconds divided by 5.
            /// </summary>
            public int m_nRing;
            public long m_nHookState;
            public DateTime m_startRingTime;

            /// <summary>
            /// Decodes iLen bytes from iStart as ASCII. The parser uses it for the call identity
            /// element.
            /// </summary>
            public string Set(byte[] pBuffer, int iStart, int iLen)
            {
                return Encoding.ASCII.GetString(pBuffer, iStart, iLen);
            }

            public enum TCallState
            {
                InComming = 0,
                OutGoint = 1,
                Misssed = 3,
                UnKnown = 4
            }

            public TCallState CallState
            {
                get { return m_CallState; }
                set
                {
                    // Assigning the current state changes nothing, so repeated Missed assignments
                    // do not restart the ring start time.
                    if (value == m_CallState)
                        return;
                    if (value == TCallState.Misssed)
                        m_startRingTime = DateTime.Now;
                    else if (value == TCallState.InComming)
                    {
                        // Example: connecting 12.4 seconds after the ring started gives 12.4 / 5 =
                        // 2.48, which is truncated to 2 rings.
                        TimeSpan Diff_ms = DateTime.Now - m_startRingTime;
                        m_nRing = (int)(Diff_ms.TotalSeconds / 5);
                    }
                    m_CallState = value;
                }
            }

            private TCallState m_CallState;

            /// <summary>
            /// Fixed 52-character buffer that is passed to ReportRedirectedNumber in the finalising
            /// step.
            /// </summary>
            public char[] m_szRedirectedNumber = new char[52];

            /// <summary>
            /// Set by Release, Release Complete or a Sending Complete element, and never cleared
            /// for the call.
            /// </summary>
            public bool m_bSendingCompleted;

            /// <summary>
            /// Member order matches the numeric m_nHookState values the parser writes.
            /// </summary>
            public enum THookState
            {
                HookState_OffHook,
                HookState_OnHook,
                HookState_UnKnown,
                HookState_Ring
            }

            internal void AddToCalleeId(string szNumber, byte nNumberLen, bool p)
            {
            }

            internal void AddToCallerId(string p, int p_2, bool p_3)
            {
            }

            internal bool ShouldReportCalleeId()
            {
                return false;
            }

            internal void OnReportCalleeId()
            {
            }

            internal void OnReportCallerId()
            {
            }

            internal void OnReportRedirectedNumber()
            {
            }

            internal bool ShouldReportRedirectedNumber()
            {
                return false;
            }

            internal bool ShouldReportCallerId()
            {
                return false;
            }

            internal void AddToRedirectedNumber(string p, int p_2, bool p_3)
            {
            }
        }
        #endregion

        #region Objet connservative code. Each entry cross referenced to a name which could provide a better reference.
        /// <summary>
        /// Several names share each value, so Enum.ToString on one of these values may return any
        /// of its aliases.
        /// </summary>
        public enum EnumPriCallStates
        {
            pri_csNull = 0x00,
            pri_csU0 = 0x00,
            pri_csN0 = 0x00,
            pri_csCallInitiated = 0x01,
            pri_csU1 = 0x01,
            pri_csN1 = 0x01,
            pri_csOverlapSending = 0x02,
            pri_csU2 = 0x02,
            pri_csN2 = 0x02,
            pri_csOutgoingCallProcedding = 0x03,
            pri_csU3 = 0x03,
            pri_csN3 = 0x03,
            pri_csCallDelivered = 0x04,
            pri_csU4 = 0x04,
            pri_csN4 = 0x04,

            pri_csCallPresent = 0x06,
            pri_csU6 = 0x06,
            pri_csN6 = 0x06,
            pri_csCallReceived = 0x07,
            pri_csU7 = 0x07,
            pri_csN7 = 0x07,
            pri_csConnectRequest = 0x08,
            pri_csU8 = 0x08,
            pri_csN8 = 0x08,
            pri_csIncomingCallProceeding = 0x9,
            pri_csU9 = 0x9,
            pri_csN9 = 0x9,
            pri_csActive = 0x0A,
            pri_csU10 = 0x0A,
            pri_csN10 = 0x0A,
            pri_csDisconnectRequest = 0x0B,
            pri_csU11 = 0x0B,
            pri_csN11 = 0x0B,
            pri_csDisconnectIndication = 0x0C,
            pri_csU12 = 0x0C,
            pri_csN12 = 0x0C,

            pri_csSuspendRequest = 0x0F,
            pri_csU15 = 0x0F,
            pri_csN15 = 0x0F,
            pri_csResumeRequest = 0x11,
            pri_csU17 = 0x11,
            pri_csN17 = 0x11,
            pri_csReleaseRequest = 0x13,
            pri_csU19 = 0x13,
            pri_csN19 = 0x13,
            pri_csCallAbort = 0x16,
            pri_csN22 = 0x16,
            pri_csOverlapReceiving = 0x19,
            pri_csU25 = 0x19,
            pri_csN25 = 0x19,



            pri_gisNull = 0x00,
            pri_gisRest0 = 0x00,
            pri_gisRestartRequest = 0x3D,
            pri_gisRest1 = 0x3D,
            pri_gisRestart = 0x3E,
            pri_gisRest2 = 0x3E
        }
        public enum EnumPriChannelIndicationType
        {
            pri_chindByNumber = 0x00,
            pri_chindBySlotMap = 0x01
        }
        public enum EnumPriChannelTypeMap
        {
            pri_chtypemapBChannel = 0x03,
            pri_chtypemapH0Channel = 0x06,
            pri_chtypemapH11Channel = 0x08,
            pri_chtypemapH12Channel = 0x09
        }
        public enum EnumPriCodesets
        {
            pri_csCodeset4 = 0x04,
            pri_csCodeset5 = 0x05,
            pri_csCodeset6 = 0x06,
            pri_csCodeset7 = 0x07
        }
        public enum EnumPriDChannelIndicator
        {
            pri_dchIsNotDChannel = 0x00,
            pri_dchIsDChannel = 0x01
        }
        /// <summary>
        /// phvProtocolId 0x08 is the byte memchr looks for to find where the message starts.
        /// </summary>
        public enum EnumPriHeaderValues
        {
            phvProtocolId = 0x08,
            phvBearerCapId = 0x04,
            phvChannelId = 0x18,
            phvProgressIndId = 0x1E,
            phvCallingPartyId = 0x6C,
            phvCalledPartyId = 0x70
        }
        /// <summary>
        /// The bi and oi names overlap in value, and the parser switches only on value 1.
        /// </summary>
        public enum EnumPriInfoChannelSel
        {
            pri_biNoChannel = 0x00,
            pri_biB1Channel = 0x01,
            pri_biB2Channel = 0x02,
            pri_biAnyChannel = 0x03,
            pri_oiNoChannel = 0x00,
            pri_oiDescribed = 0x01,
            pri_oiReserved = 0x02,
            pri_oiAnyChannel = 0x03
        }
        /// <summary>
        /// IDs from 0x80 up have their top bit set. The switch in Q931CompileMessage compares the
        /// raw ID byte with these values.
        /// </summary>
        public enum EnumPriInformationElementIDs
        {
            pri_ieReserved = 0x80,
            pri_ieShift = 0x90,
            pri_ieMoreData = 0xA0,
            pri_ieSendingComplete = 0xA1,
            pri_ieCongestionLevel = 0xB0,
            pri_ieRepeatIndicator = 0xD0,

            pri_ieSegmentMessage = 0x00,
            pri_ieBearerCapability = 0x04,
            pri_ieCause = 0x08,
            pri_ieCallIdentity = 0x10,
            pri_ieCallState = 0x14,
            pri_ieChannelIdentification = 0x18,
            pri_ieProgressIndicator = 0x1E,
            pri_ieNetworkSpecific = 0x20,
            pri_ieNotificationIndicator = 0x27,
            pri_ieDisplay = 0x28,
            pri_ieDateTime = 0x29,
            pri_ieKeypadFacility = 0x2C,
            pri_ieSignal = 0x34,
            pri_ieInformationRate = 0x40,
            pri_ieEndToEndTransitDelay = 0x42,
            pri_ieTransitDelaySelection = 0x43,
            pri_iePacketLayerBinaryParameter = 0x44,
            pri_iePacketLayerWindowSize = 0x45,
            pri_iePacketSize = 0x46,
            pri_ieClosedUserGroup = 0x47,
            pri_ieReverseChargingIndication = 0x4A,
            pri_ieCallingPartyNumber = 0x6C,
            pri_ieCallingPartySubaddress = 0x6D,
            pri_ieCalledPartyNumber = 0x70,
            pri_ieCalledPartySubaddress = 0x71,
            pri_ieRedirectingNumber = 0x74,
            pri_ieTransitNetworkSelection = 0x78,
            pri_ieRestartIndicator = 0x79,
            pri_ieCC = 0x1C,
            pri_ieLowLayerCompatibility = 0x7C,
            pri_ieHighLayerCompatibility = 0x7D,
            pri_ieUserUser = 0x7E,
            pri_ieEscapeForExtension = 0x7F,

            /// <summary>
            /// Handled only in Connect messages, where the body after two skipped bytes becomes the
            /// subscriber number.
            /// </summary>
            pri_0x4C = 0x4C
        }
        public enum EnumPriInterfaceIdPresentation
        {
            pri_itfImplicitlyIdentified = 0x00,
            pri_itfExplicitlyIdentified = 0x01
        }
        public enum EnumPriInterfaceType
        {
            pri_itftBasicInterface = 0x00,
            pri_itftOtherInterface = 0x01
        }
        /// <summary>
        /// Q931CompileMessage compares raw numbers with several of these. 0x45, 0x4D and 0x5A clear
        /// a call, 0x07 connects it, 0x01 rings it, and 0x02 along with 0x4D and 0x5A triggers the
        /// number finalising step.
        /// </summary>
        public enum EnumPriMessageTypes
        {
            //messages for global call reference
            pri_msgtEscape = 0x00,

            //messages for call establish
            pri_msgtAlerting = 0x01,
            pri_msgtCallProceeding = 0x02,
            pri_msgtProgress = 0x03,
            pri_msgtSetup = 0x05,
            pri_msgtConnect = 0x07,
            pri_msgtSetupAcknowledge = 0x0D,
            pri_msgtConnectAcknowledge = 0x0F,

            //messages for call information
            pri_msgtUserInformation = 0x20,

            //messages for call suspension/resume
            pri_msgtSuspendReject = 0x21,
            pri_msgtResumeReject = 0x22,
            pri_msgtSuspend = 0x25,
            pri_msgtResume = 0x26,
            pri_msgtSuspendAcknowledge = 0x2D,
            pri_msgtResumeAcknowledge = 0x2E,

            //messages for call clearing
            pri_msgtDisconnect = 0x45,
            pri_msgtRestart = 0x46,
            pri_msgtRelease = 0x4D,
            pri_msgtRestartAcknowledge = 0x4E,
            pri_msgtReleaseComplete = 0x5A,

            //messages for miscellaneous(g. segmentation cap. of the network)
            pri_msgtSegment = 0x60,
            pri_msgtFacility = 0x62,
            pri_msgtNotify = 0x6E,
            pri_msgtStatusEnquiry = 0x75,
            pri_msgtCongestionControl = 0x79,
            pri_msgtInformation = 0x7B,
            pri_msgtStatus = 0x7D
        }
        public enum EnumPriNumberPlans
        {
            pri_npUnknown = 0x00,
            pri_npISDN_TelephonyNumberingPlan = 0x01,
            pri_npDataNumberingPlan = 0x03,
            pri_npTelexNumberingPlan = 0x04,
            pri_npNationalStandardNumberingPlan = 0x08,
            pri_npPrivateNumberingPlan = 0x09,
            pri_npExtension = 0x0F
        }
        public enum EnumPriNumberTypes
        {
            pri_numUnknown = 0x00,
            pri_numInternationalNumber = 0x01,
            pri_numNationalNumber = 0x02,
            pri_numNetworkSpecificNumber = 0x03,
            pri_numSubscriberNumber = 0x04,
            pri_numAbbreviatedNumber = 0x06,
            pri_numExtension = 0x0F
        }
        public enum EnumPriPreferredExclusive
        {
            pri_pePreferred = 0x00,
            pri_peExclusive = 0x01
        }
        public enum EnumPriPresentation
        {
            pri_presentationAllowed = 0x00,
            pri_presentationRestricted = 0x01,
            pri_presentationNumberNotAvail = 0x02,
            pri_presentationReserved = 0x03
        }
        public enum EnumPriRedirectReason
        {
            pri_redirUnknown = 0x00,
            pri_redirCalledDTE_busy = 0x01,
            pri_redirNoReply = 0x02,
            pri_redirCallDeflection = 0x04,
            pri_redirCalledDTEOutOfOrder = 0x09,
            pri_redirByTheCalledDTE = 0x10,
            pri_redirUnconditionalOrSystematic = 0x0F
        }
        public enum EnumPriScreeningIndicator
        {
            pri_screeningNotScreened = 0x00,
            pri_screeningVerifiedPassed = 0x01,
            pri_screeningVerifiedFailed = 0x02,
            pri_screeningNetworkProvided = 0x03
        }
        public enum EnumPriSignal
        {
            pri_toneDialTone = 0x00,
            pri_toneRingbackTone = 0x01,
            pri_toneInterceptTone = 0x02,
            pri_toneNetworkCongestionTone = 0x03,
            pri_toneBusyTone = 0x04,
            pri_toneConfirmTone = 0x05,
            pri_toneAnswerTone = 0x06,
            pri_toneCallWaitingTone = 0x07,
            pri_toneOffhookWarningTone = 0x08,
            pri_tonePreEmptionTone = 0x09,
            pri_toneTonesOff = 0x3F,

            pri_toneAlertingPattern0 = 0x40,
            pri_toneAlertingPattern1 = 0x41,
            pri_toneAlertingPattern2 = 0x42,
            pri_toneAlertingPattern3 = 0x43,
            pri_toneAlertingPattern4 = 0x44,
            pri_toneAlertingPattern5 = 0x45,
            pri_toneAlertingPattern6 = 0x46,
            pri_toneAlertingPattern7 = 0x47,
            pri_toneAlertingOff = 0x4F
        }
        public enum EnumPriSubaddressOddEven
        {
            pri_subaddroeEven = 0x00,
            pri_subaddroeOdd = 0x01
        }
        public enum EnumPriSubaddressTypes
        {
            pri_subaddrNSAP = 0x00,
            pri_subaddrUserSpecified = 0x02
        }

        #endregion
    }
}
