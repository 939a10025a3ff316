/*
 * Runs a background worker that reads decoded call records from a queue and uses them to fill in
 * the CallCenterCo value of channel rows. The constructor starts the worker, AddToList queues
 * records from any thread, and Close clears m_bContinue, which stops new records from being queued
 * and ends the loop. The worker loads the channel list once and retries while it is empty. It
 * keeps running only if some channel still has no Co. For each record between 5 minutes and 1 hour
 * old that carries an unassigned Co, it looks up the matching call in the call-info table and
 * writes the Co to that channel, both in memory and in the database.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using TelsaCallCenterDecoderEngine;
using static TelsaCallCenterDecoderEngine.clsDatabase;

namespace JalvoVex
{
    class clsCallCenterCoProcess
    {

        /// <summary>
        /// Created by the constructor and then used only by the worker thread.
        /// </summary>
        clsDatabase m_Db;

        /// <summary>
        /// Shared between callers of AddToList and Close and the worker thread. It turns false when
        /// Close is called or when the worker finds no channel left to fill.
        /// </summary>
        bool m_bContinue = true;
        /// <summary>
        /// Any thread may enqueue here, while only Processor dequeues.
        /// </summary>
        ConcurrentQueue<svrTelsaCallCenterPhsicalLayer.clsDecodedMsgInfo> m_listDecodedMassages = new ConcurrentQueue<svrTelsaCallCenterPhsicalLayer.clsDecodedMsgInfo>();

        /// <summary>
        /// Holds the channel list loaded by the worker. Entries are updated in place when a Co is
        /// assigned, so a later record with the same Co is found at the first lookup and needs no
        /// database search.
        /// </summary>
        List<clsChannel> m_listChannels = new List<clsChannel>();

        /// <summary>
        /// The worker starts at once, so records queued right after construction are kept while the
        /// channel list is still loading. As a background thread it does not keep the process
        /// alive.
        /// </summary>
        public clsCallCenterCoProcess(string strConnectionString)
        {
            m_Db = new clsDatabase(strConnectionString);
            m_bContinue = true;
            Thread th = new Thread(Processor);
            th.IsBackground = true;
            th.Start();

        }


        /// <summary>
        /// After Close, or after the worker has found nothing to fill, records are dropped without
        /// notice.
        /// </summary>
        public void AddToList(svrTelsaCallCenterPhsicalLayer.clsDecodedMsgInfo dmsg)
        {
            if (m_bContinue)
            {
                m_listDecodedMassages.Enqueue(dmsg);
            }
        }

        void Processor()
        {
            // The list is read again only while it is empty, so channel rows added after a
            // non-empty load are not seen during this run.
            m_listChannels = m_Db.GetChannels();
            // An empty table is retried every 5 seconds until Close.
            while (m_listChannels.Count == 0 && m_bContinue)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Channel table is empty!, sleep for 5 sec", 1, 3);
                Thread.Sleep(5000);
                m_listChannels = m_Db.GetChannels();
                
            }

            //check and end Thread if not necessary
            bool bEndThread = true;
            // The worker continues only if at least one channel has an empty Co. A NULL
            // CallCenterCo is already turned into "" by GetChannels, so it counts as empty.
            for (int i = 0; i < m_listChannels.Count; i++)
            {
                if (m_listChannels[i].m_strCallCenterCo == "")
                {
                    bEndThread = false;
                    break;
                }
            }
            if (bEndThread)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("All CallCenterCo is initialized in channel setting. Thread is finished.", 1, 3);
            }

            // When every channel already has a Co, the loop below is skipped, and from then on
            // AddToList discards new records.
            m_bContinue = !bEndThread;

            // Counts waits across all records; the value is only logged.
            int cntrWaitInLastMsg = 0;

            while (m_bContinue)
            {
                try
                {
                    // An empty queue is checked again after 5 seconds, so a new record can wait up
                    // to that long before it is handled.
                    if (m_listDecodedMassages.Count == 0)
                    {
                        Thread.Sleep(5000);
                    }
                    else
                    {
                        svrTelsaCallCenterPhsicalLayer.clsDecodedMsgInfo dmsg = new svrTelsaCallCenterPhsicalLayer.clsDecodedMsgInfo();
                        // Only this thread dequeues, so after a non-zero Count the dequeue finds
                        // an item.
                        m_listDecodedMassages.TryDequeue(out dmsg);
                        // A record whose date or time cannot be parsed is not counted as older
                        // than an hour, so it still goes through the steps below.
                        if (!IsOlderThan1Hour(dmsg.m_dmsg.m_iStartDate, dmsg.m_dmsg.m_iStartTime))
                        {
                            int iDiffMin = 0;
                            // A very recent record may not yet have its row in the call-info
                            // table, so the worker sleeps for iDiffMin minutes, until the record
                            // is five minutes old. Example: a record 3 minutes old sleeps 2
                            // minutes; a record dated in the future also waits out the time
                            // until then.
                            if (IsEarlierThan5Minut(dmsg.m_dmsg.m_iStartDate, dmsg.m_dmsg.m_iStartTime, out iDiffMin))
                            {
                                cntrWaitInLastMsg++;
                                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog($"Now : {DateTime.Now.ToString()}, Msg Time : {dmsg.m_dmsg.m_iStartDate}, earlier than 5 minuts, " +
                                                      "WaitCntr= " + cntrWaitInLastMsg.ToString() +
                                                      $" Sleep for {iDiffMin} minutes.",
                                                      1, 3);
                                // While this sleep runs, all other queued records wait too. When
                                // the check is true, iDiffMin is at least 1, because the age is
                                // under 5 and the remaining time is rounded up.
                                Thread.Sleep(iDiffMin * 60 * 1000);
                            }


                            // Only records that carry a Co can be used to fill a channel.
                            if (dmsg.m_dmsg.m_strCo.Length > 0)
                            {
                                // If a channel already holds this Co, the record is only logged.
                                clsChannel ch = m_listChannels.FirstOrDefault(d => d.m_strCallCenterCo == dmsg.m_dmsg.m_strCo);
                                if (ch == null)
                                {
                                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Co: " + dmsg.m_dmsg.m_strCo + " is assigned to no Channel.", 1, 3);
                                    int iRecorderServer = 0;
                                    int iCardId = 0;
                                    int iChannelId = 0;
                                    bool bIncoming = false;
                                    string strCallNumber = "";
                                    // Direction 0 searches the incoming caller columns with the
                                    // caller ID. Any other value is treated as outgoing and uses
                                    // the dialled number.
                                    if (dmsg.m_dmsg.m_iDirection == 0)//incomming call
                                    {
                                        bIncoming = true;
                                        strCallNumber = dmsg.m_dmsg.m_strCallerID;
                                    }
                                    else
                                    {
                                        strCallNumber = dmsg.m_dmsg.m_strCallNumber;
                                    }
                                    // The time is padded to six digits, so 93000 becomes "093000"
                                    // and passes the length check in SearchInCallInfo.
                                    m_Db.SearchInCallInfo(ref iRecorderServer, ref iCardId, ref iChannelId, strCallNumber, bIncoming, dmsg.m_dmsg.m_iStartDate.ToString(), dmsg.m_dmsg.m_iStartTime.ToString("000000"));
                                    // The ids stay 0 when the query fails, finds no row, or finds
                                    // more than one row. A zero in any of them therefore means
                                    // there is no usable match.
                                    if (iRecorderServer != 0 && iCardId != 0 && iChannelId != 0)
                                    {
                                        // If no loaded channel has this exact server, card and
                                        // channel combination, nothing is written or logged.
                                        ch = m_listChannels.FirstOrDefault(d => d.m_iRecordServerId == iRecorderServer &&
                                                                                d.m_iCardId == iCardId &&
                                                                                d.m_iChannelId == iChannelId);
                                        if (ch != null)
                                        {
                                            // The in-memory value is set before the database
                                            // update. If the update fails, the list still holds
                                            // this Co for the rest of the run, so later records
                                            // with the same Co are not retried.
                                            ch.m_strCallCenterCo = dmsg.m_dmsg.m_strCo;
                                            if (m_Db.UpdateChannel(ch))
                                            {
                                                svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog($"Co: {dmsg.m_dmsg.m_strCo} is assigned to a Channel : {iChannelId}, is updated in Database",
                                                                           1, 3);
                                            }
                                            else
                                            {
                                                svrTelsaCallCenterPhsicalLayer.m_Log.AddErrorLog("Updateting Co: " + dmsg.m_dmsg.m_strCo, 1, 3);
                                            }
                                        }
                                    }
                                    else
                                    {
                                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("No row in CallInfo is compatible by this msg", 1, 3);
                                    }
                                    
                                }
                                else
                                {
                                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog($"Co {ch.m_strCallCenterCo} is assighned by RecorderID: {ch.m_iRecordServerId}, CardID: {ch.m_iCardId}, ChannelID: {ch.m_iChannelId}",
                                                              2, 3);
                                }
                            }
                            else
                            {
                                svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Msg has not Co number. Useless Msg.", 1, 3);
                            }
                            // Pauses one second after each record that reaches this point. Records
                            // dropped as older than an hour skip the pause.
                            Thread.Sleep(1000);
                        }
                        else
                        {
                            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog($"Now : {DateTime.Now.ToString()}, Msg_Date: {dmsg.m_dmsg.m_iStartDate}, Msg_Time: {dmsg.m_dmsg.m_iStartTime} Older than 1 hour, Useless Msg.",
                                                  1, 3);
                        }
                    }
                }
                catch
                {

                }
            }
        }

        /// <summary>
        /// Expects the date as yyyyMMdd (8 digits) and the time as HHmmss (6 digits, so 93000 is
        /// 09:30:00). Any other length or an invalid date returns false, never true.
        /// </summary>
        private bool IsOlderThan1Hour(int iDate, int iTime)
        {
            try
            {
                string strDate = iDate.ToString();
                // The "000000" format pads short times. A value above 999999 gives more than six
                // digits and fails the length check.
                string strTime = iTime.ToString("000000");
                if (strDate.Length == 8 && strTime.Length == 6)
                {
                    // An impossible component such as month 13 throws, is caught, and leads to
                    // false.
                    DateTime dt = new DateTime(Convert.ToInt32(strDate.Substring(0, 4)), Convert.ToInt32(strDate.Substring(4, 2)), Convert.ToInt32(strDate.Substring(6, 2)),
                                               Convert.ToInt32(strTime.Substring(0, 2)), Convert.ToInt32(strTime.Substring(2, 2)), Convert.ToInt32(strTime.Substring(4, 2)));
                    
                    // The record time is compared with local DateTime.Now. Example: a record at
                    // 08:20 checked at 09:30 is about 1.17 hours old and returns true. At exactly
                    // 1 hour it returns false.
                    var dHours = (DateTime.Now - dt).TotalHours;
                    if (dHours > 1)
                    {
                        return true;
                    }
                }
            }            
            catch
            {

            }
            return false;
        }

        /// <summary>
        /// iDiff receives the minutes left until the record is five minutes old, rounded up (an age
        /// of 3.4 minutes gives 2). It stays 0 when parsing fails; in that case the method returns
        /// false.
        /// </summary>
        private bool IsEarlierThan5Minut(int iDate, int iTime, out int iDiff)
        {
            iDiff = 0;
            try
            {
                string strDate = iDate.ToString();
                string strTime = iTime.ToString("000000");
                if (strDate.Length == 8 && strTime.Length == 6)
                {
                    DateTime dt = new DateTime(Convert.ToInt32(strDate.Substring(0, 4)), Convert.ToInt32(strDate.Substring(4, 2)), Convert.ToInt32(strDate.Substring(6, 2)),
                                               Convert.ToInt32(strTime.Substring(0, 2)), Convert.ToInt32(strTime.Substring(2, 2)), Convert.ToInt32(strTime.Substring(4, 2)));
                    
                    // Example: checked at 10:03:24, a record at 10:00:00 is 3.4 minutes old, so
                    // iDiff is Ceiling(1.6) = 2 and the result is true. A record 2 minutes in the
                    // future gives -2 and iDiff 7. A record 10 minutes old gives iDiff -5 and
                    // false.
                    var iMin = (DateTime.Now - dt).TotalMinutes;
                    iDiff = Convert.ToInt32(Math.Ceiling(5 - iMin));
                    if (iMin < 5)
                    {
                        return true;
                    }
                }
            }            
            catch
            {

            }
            return false;
        }

        /// <summary>
        /// This only sets the flag. The worker notices it after its current sleep, which can last 5
        /// seconds or several minutes. Records still in the queue are not processed, and the method
        /// does not wait for the thread to end.
        /// </summary>
        public void Close()
        {
            m_bContinue = false;
        }
    }
}
