/*
 * Counts rows of two local tables into TF_StatisticalData and uploads changed counters to the
 * vendor's server, each job in a subclass whose DoTask runs hourly on a background thread. The
 * local and remote managers share no objects, only the statistics rows: the local manager stamps
 * m_iLocalModifiedDate on each write, and the remote manager uploads only rows where that stamp is
 * later than m_iRemoteUpdateDate, then stamps the latter. Because stamps are yyyyMMddHHmmss
 * numbers, plain long comparison orders them in time.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using TFLicenceGeneralTools;
using Statistics = TFLicenceGeneralTools.clsSql.clsStatisticalData;

namespace TFCustomerAcceptance
{
    /// <summary>
    /// StartTask starts a background thread that does the manager's work at once and then every hour, for the
    /// life of the program.
    /// </summary>
    public abstract class clsConnectionManager
    {
        protected string m_strConnectionString;
        /// <summary>
        /// Static, so every manager instance writes to the same log.
        /// </summary>
        protected static BriraTix.clsLog m_logger = new BriraTix.clsLog("TFCustomerAcceptance");

        protected clsConnectionManager(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        public void StartTask()
        {
            new Thread(() =>
            {
                while (true)
                {
                    // Catching here keeps the loop alive: a failed run is logged under the
                    // concrete class name and retried after the sleep.
                    try { DoTask(); }
                    catch (Exception ex) { m_logger.AddExceptionLog(GetType().Name + ": " + ex.Message); }
                    // The hour counts from the end of a run, so the run's own time is added to
                    // each interval.
                    Thread.Sleep(TimeSpan.FromHours(1));
                }
            }) { IsBackground = true }.Start();
        }

        public abstract void DoTask();

        protected static long Now()
        {
            // Local time as a 14-digit number, so later times are larger numbers, which the remote
            // manager's date comparison needs.
            return long.Parse(DateTime.Now.ToString("yyyyMMddHHmmss"));
        }
    }

    /// <summary>Keeps this site's counters in TF_StatisticalData: the number of recorded calls and of call-centre messages.</summary>
    public class clsLocalConnectionManager : clsConnectionManager
    {
        public clsLocalConnectionManager(string strConnectionString) : base(strConnectionString) { }

        public override void DoTask()
        {
            Count(Statistics.m_cCustomerObjectOfflineCallInfoRecordNumber, "OfflineCallInfo");
            Count(Statistics.m_cCustomerObjectCallCenterMessageRecordNumber, "CallCenterMessage");
        }

        void Count(string strObjectName, string strTableName)
        {
            string strValue = clsSql.GetCountOfRows(m_strConnectionString, strTableName).ToString();
            // The first run adds the row with m_iRemoteUpdateDate 0, so any later local stamp
            // makes it count as changed and it is uploaded on the next remote run.
            if (Statistics.GetCountOfEachObject(m_strConnectionString, strObjectName) == 0)
                Statistics.AddToTable(m_strConnectionString, new Statistics.clsRow { m_strTF_Id = Guid.NewGuid().ToString(), m_strMachineCodePointer = "",
                    m_strObjectName = strObjectName, m_strValue = strValue, m_iLocalModifiedDate = Now(), m_iRemoteUpdateDate = 0, m_strDescription = "" });
            else
                Statistics.UpdateTable_LocalDateAndValue_Min(m_strConnectionString, strObjectName, strValue, Now());
        }
    }

    /// <summary>
    /// Copies the counters changed since their last upload to the vendor's server, under this machine's licence
    /// row there, and marks them uploaded.
    /// </summary>
    public class clsRemoteConnectionManager : clsConnectionManager
    {
        public clsRemoteConnectionManager(string strConnectionString) : base(strConnectionString) { }

        public override void DoTask()
        {
            string strLog = "";
            // An empty pointer means no licence row was found, and nothing is uploaded this run.
            string strMachineCodePointer = clsSql.clsLicenceTbl.GetMachineCodeId_Remote(m_strConnectionString, clsCheck.GetMachineCode(m_strConnectionString), ref strLog);
            if (strMachineCodePointer.Length == 0)
            {
                m_logger.AddReportLog("No licence row of this machine on the vendor's server. " + strLog);
                return;
            }
            List<Statistics.clsRow> list = new List<Statistics.clsRow>();
            Statistics.GetAllRows(m_strConnectionString, ref list);
            foreach (Statistics.clsRow row in list)
            {
                // Skips rows not changed since their last upload.
                if (row.m_iLocalModifiedDate <= row.m_iRemoteUpdateDate)
                    continue;
                // The remote row is filed under this machine's licence row, so the pointer is set
                // before Add_Remote or Update_Remote sends it.
                row.m_strMachineCodePointer = strMachineCodePointer;
                // Get_Remote decides whether the row already exists remotely, choosing update over
                // insert.
                bool bDone = Statistics.Get_Remote(m_strConnectionString, row.m_strTF_Id, ref strLog)
                    ? Statistics.Update_Remote(m_strConnectionString, row, ref strLog)
                    : Statistics.Add_Remote(m_strConnectionString, row, ref strLog);
                // Only a successful upload stamps the remote date, so a failed row stays changed
                // and is tried again in an hour.
                if (bDone)
                    Statistics.UpdateTable_RemoteDateAndValue_Specific(m_strConnectionString, row.m_strTF_Id, row.m_strValue, Now());
                else
                    m_logger.AddReportLog(row.m_strObjectName + " not uploaded. " + strLog);
            }
        }
    }
}
