/*
 * Records a program's lifecycle in the SQL log through a CSqlLog instance. Each status change
 * becomes a message packet carrying project-name and status data under group code 1 and subject
 * code 1, using the group list loaded from the message XML. A Start status also inserts an Update
 * row under a new GUID and starts a one-minute timer that keeps refreshing that row's timestamp. A
 * Stop status halts the timer and closes the logger, so the instance cannot log again after Stop.
 */
using System;
using System.Collections.Generic;
using System.Timers;
using BriraTix;

namespace LanriLio
{
    public class CProjectPresentation
    {
        const int c_SubjectCode_ProjectStatus = 1;
        const int c_GroupCode_General = 1;

        /// <summary>
        /// Values run from 1 to 14 in declaration order and match the numeric strings in
        /// CreateProjectNameData; JalroTro and JalvoVex are aliases sharing the values 3 and 7, so
        /// they select the same cases.
        /// </summary>
        public enum eProjects
        {
            eTelsaHW64Server = 1,
            eTelsaHW64Client,
            eJalroTro,
            eTelsaArchive,
            eTelsaCentralizer,
            eTelsaOfflineProcess,
            eJalvoVex,
            eTelsaCallcenterDecoder,
            eTeslaFaxDetection,
            eTelsaOfflinePhoneBook,
            eTelsaOfflineCartable,
            eTelsaEncryption,
            eTelsaRecycle,
            eTelsaIVRServer,
            JalroTro = eJalroTro,
            JalvoVex = eJalvoVex,
        };

        /// <summary>
        /// On and Active equal Start (1), and Off and NotActive equal Stop (0), so any of these
        /// names reach the matching branches below.
        /// </summary>
        public enum eProjectStatus
        {
            Start = 1,
            Stop = 0,
            Update = 2,
            On = Start,
            Active = Start,
            Off = Stop,
            NotActive = Stop,
        };

        System.Timers.Timer m_timerPrsesentation = new Timer();
        /// <summary>
        /// Empty until the first Start; the timer handler only refreshes a row once it holds a
        /// GUID.
        /// </summary>
        string m_strTF_Id = "";
        CSqlLog m_sqlLog = new CSqlLog();
        CXmlStructure.SubjectXmlDoc m_GroupXml = new CXmlStructure.SubjectXmlDoc();
        /// <summary>
        /// The read result and its message are ignored; if the file is missing or bad, m_GroupXml
        /// keeps the empty document created by its field initializer.
        /// </summary>
        public CProjectPresentation()
        {
            string strLog = "";
            CMsgXmlReader.Read(ref strLog, ref m_GroupXml);
        }

        string CreateGuid()
        {
            return System.Guid.NewGuid().ToString();
        }

        /// <summary>
        /// Builds the "ProjectName" data item from the enum value, its number as text and a display
        /// name. Values outside the enum return null.
        /// </summary>
        CDataStructure CreateProjectNameData(eProjects proj)
        {
            switch (proj)
            {
                case eProjects.eTelsaHW64Server:
                    return new CDataStructure("ProjectName", "1", "TelsaHW64Server");
                case eProjects.eTelsaHW64Client:
                    return new CDataStructure("ProjectName", "2", "TelsaHW64Client");
                case eProjects.eJalroTro:
                    return new CDataStructure("ProjectName", "3", "JalroTro");
                case eProjects.eTelsaArchive:
                    return new CDataStructure("ProjectName", "4", "TelsaArchive");
                case eProjects.eTelsaCentralizer:
                    return new CDataStructure("ProjectName", "5", "TelsaCentralizer");
                case eProjects.eTelsaOfflineProcess:
                    return new CDataStructure("ProjectName", "6", "TelsaOfflineProcess");
                case eProjects.eJalvoVex:
                    return new CDataStructure("ProjectName", "7", "JalvoVex");
                case eProjects.eTelsaCallcenterDecoder:
                    return new CDataStructure("ProjectName", "8", "TelsaCallcenterDecoder");
                case eProjects.eTeslaFaxDetection:
                    return new CDataStructure("ProjectName", "9", "TeslaFaxDetection");
                case eProjects.eTelsaOfflinePhoneBook:
                    return new CDataStructure("ProjectName", "10", "TelsaOfflinePhoneBook");
                case eProjects.eTelsaOfflineCartable:
                    return new CDataStructure("ProjectName", "11", "TelsaOfflineCartable");
                case eProjects.eTelsaEncryption:
                    return new CDataStructure("ProjectName", "12", "TelsaEncryption");

                case eProjects.eTelsaRecycle:
                    return new CDataStructure("ProjectName", "13", "TelsaRecycle");
                case eProjects.eTelsaIVRServer:
                    return new CDataStructure("ProjectName", "14", "TelsaIVRServer");

                default:
                    return null;
            }
        }

        /// <summary>
        /// Maps a status to a "Status" data item whose numeric text matches the enum value (Start
        /// 1, Stop 0, Update 2); other values return null.
        /// </summary>
        CDataStructure CreateProjectStatusData(eProjectStatus status)
        {
            switch (status)
            {
                case eProjectStatus.Start:
                    return new CDataStructure("Status", "1", "Start");
                case eProjectStatus.Stop:
                    return new CDataStructure("Status", "0", "Stop");
                case eProjectStatus.Update:
                    return new CDataStructure("Status", "2", "Update");
                default:
                    return null;
            }
        }

        /// <summary>
        /// Queues one packet with the project name and the given status, then acts on Start and
        /// Stop. Update, and any other value, is only logged and leaves the timer as it is.
        /// </summary>
        public void ProjectStatus(clsLog log, eProjects proj, eProjectStatus status)
        {
            List<CDataStructure> list = new List<CDataStructure>();
            list.Add(CreateProjectNameData(proj));
            list.Add(CreateProjectStatusData(status));
            CMsgPacket p = new CMsgPacket(
                log,
                CMsgPacket.eTypeProject.eServer,
                CMsgPacket.eTypeProject.eServer,
                m_GroupXml.GroupList,
                c_GroupCode_General,
                c_SubjectCode_ProjectStatus,
                ulong.MaxValue,
                -1,
                false,
                list);

            // AddLog returns false and drops the packet when no connection string is configured.
            m_sqlLog.AddLog(CSqlLog.EMainObject.None, CSqlLog.EMainObject.None, p);
            if (status == eProjectStatus.Start)
            {
                StartTimerForPresentation(log, proj);
            }
            else if (status == eProjectStatus.Stop)
            {
                StopTimerForPresentation();
                m_sqlLog.Close();
            }
        }

        void StartTimerForPresentation(clsLog log, eProjects proj)
        {
            // A new GUID each Start becomes the TF_Id of the heartbeat row, which the timer later
            // finds by this id.
            m_strTF_Id = CreateGuid();
            List<CDataStructure> list = new List<CDataStructure>();
            list.Add(CreateProjectNameData(proj));
            list.Add(CreateProjectStatusData(eProjectStatus.Update));
            CMsgPacket p = new CMsgPacket(
                log,
                CMsgPacket.eTypeProject.eNotImportant,
                CMsgPacket.eTypeProject.eNotImportant,
                m_GroupXml.GroupList,
                c_GroupCode_General,
                c_SubjectCode_ProjectStatus,
                ulong.MaxValue,
                -1,
                false,
                list);

            // This row is inserted with the GUID as TF_Id, so later UpdateLog calls with the same
            // id only change its DateTime.
            m_sqlLog.AddLog(CSqlLog.EMainObject.None, CSqlLog.EMainObject.None, p, m_strTF_Id);

            // 60000 ms is one minute between timestamp refreshes; the timer keeps repeating until
            // Stop.
            m_timerPrsesentation.Interval = 60000;
            m_timerPrsesentation.Elapsed += M_timerPrsesentation_Elapsed;
            m_timerPrsesentation.Start();
        }

        void StopTimerForPresentation()
        {
            m_timerPrsesentation.Stop();
        }

        private void M_timerPrsesentation_Elapsed(object sender, ElapsedEventArgs e)
        {
            // System.Timers.Timer raises this on a pool thread; it only queues the update, and the
            // length check keeps a not-yet-set id from reaching the id-less update path.
            if (m_strTF_Id.Length > 0)
            {
                m_sqlLog.UpdateLog(m_strTF_Id);
            }
        }
    }
}
