/*
 * Reads call records from a serial line one character at a time, and passes each complete line
 * through the call decoder into the database and the service's outgoing channels. SetSetting must
 * run first: it stores the integer codes, applies them to the SerialPort, and starts a file reader
 * of type "SerialPort" for this port. OpenPort then opens the port, or the device as a file, and
 * starts ReceiveData on a background thread. That loop reopens the port when it finds it closed.
 * ClosePort stops both the file reader and the loop through the shared m_bContinu flag.
 */
using TelsaCallCenterDecoderEngine;
using BriraTix;
using System;
using System.Threading;
using System.IO.Ports;

namespace JalvoVex
{
    class clsReadFromSerialPort
    {
        /// <summary>
        /// Created by SetSetting and closed by ClosePort.
        /// </summary>
        private clsReadFromFile m_ReadFromFile;
        private int m_iBaudRate;
        private int m_iDataBit;
        private int m_iHandShake;
        private int m_iParity;
        private int m_iStopBit;
        private int m_iDtr;
        private int m_iRts;
        private clsMain m_CallCenterDecoderEngine;
        private string m_strPhysicalLayerId = "";
        /// <summary>
        /// Created along with the object and never replaced, so SetSetting and IsOpen never see it
        /// null.
        /// </summary>
        private SerialPort m_SerialPort = new SerialPort();
        /// <summary>
        /// Set only when opening the port failed with an I/O error and the device was opened
        /// read-only as a file. ReceiveData then reads bytes from this stream instead of the port.
        /// </summary>
        private System.IO.FileStream m_PtyStream;
        /// <summary>
        /// Shared by OpenPort, ClosePort and every ReceiveData thread. Clearing it ends each
        /// running loop once its current read returns or throws.
        /// </summary>
        private bool m_bContinu = true;
        private string m_strPortName = "";

        public clsReadFromSerialPort()
        {
            m_CallCenterDecoderEngine = new clsMain(svrTelsaCallCenterPhsicalLayer.m_Log, svrTelsaCallCenterPhsicalLayer.m_strConnectionString);
        }
        /// <summary>
        /// Stores the codes exactly as given, for the Get...AsSetting methods, and applies them to
        /// the port, which happens only here. Any nonzero DTR or RTS code enables that line.
        /// </summary>
        public void SetSetting(string strPhysicalLayerId, string strPortName, int iBaudRate, int iDataBit, int iHandShake, int iParity, int iStopBit, int iDtr, int iRts)
        {
            // Each call starts another file reader, whose folder is named SerialPort_<port name>.
            m_ReadFromFile = new clsReadFromFile("SerialPort", strPhysicalLayerId, strPortName);
            m_strPhysicalLayerId = strPhysicalLayerId;
            m_strPortName = strPortName;
            m_iBaudRate = iBaudRate;
            m_iDataBit = iDataBit;
            m_iHandShake = iHandShake;
            m_iParity = iParity;
            m_iStopBit = iStopBit;
            m_iDtr = iDtr;
            m_iRts = iRts;
            m_SerialPort.RtsEnable = (iRts == 0 ? false : true);
            m_SerialPort.DtrEnable = (iDtr == 0 ? false : true); ;
            m_SerialPort.PortName = strPortName;
            m_SerialPort.BaudRate = iBaudRate;
            m_SerialPort.DataBits = iDataBit;
            // Codes outside the cases leave the port's current handshake, parity or stop bits
            // unchanged. Note that parity code 0 means Even, not None. SerialPort rejects
            // StopBits.None, so stop bit code 0 also leaves them unchanged.
            switch (iHandShake)
            {
                case 0: m_SerialPort.Handshake = Handshake.None; break;
                case 1: m_SerialPort.Handshake = Handshake.RequestToSend; break;
                case 2: m_SerialPort.Handshake = Handshake.RequestToSendXOnXOff; break;
                case 3: m_SerialPort.Handshake = Handshake.XOnXOff; break;
            }
            switch (iParity)
            {
                case 0: m_SerialPort.Parity = Parity.Even; break;
                case 1: m_SerialPort.Parity = Parity.Mark; break;
                case 2: m_SerialPort.Parity = Parity.None; break;
                case 3: m_SerialPort.Parity = Parity.Odd; break;
                case 4: m_SerialPort.Parity = Parity.Space; break;
            }
            // Code 2 means one and a half stop bits, and code 3 means two.
            switch (iStopBit)
            {
                case 1: m_SerialPort.StopBits = StopBits.One; break;
                case 2: m_SerialPort.StopBits = StopBits.OnePointFive; break;
                case 3: m_SerialPort.StopBits = StopBits.Two; break;
            }
        }
        /// <summary>
        /// Returns true once the port or its device file is open and a reader thread has started.
        /// Returns false, after logging, when both attempts fail or when Open throws anything other
        /// than an I/O error, such as InvalidOperationException for a port that is already open.
        /// </summary>
        public bool OpenPort()
        {
            // Clearing the flag and waiting one second gives an earlier ReceiveData loop time to
            // see it and exit, so two readers do not share the port. ReceiveData calls this method
            // itself, and the flag is set back to true, so the calling loop carries on until the port is open.
            m_bContinu = false;
            Thread.Sleep(1000);
            m_bContinu = true;
            try
            {
                try
                {
                    m_SerialPort.Open();
                }
                catch (System.IO.IOException)
                {
                    // Mono's SerialPort sets the modem lines, which a pseudo-terminal (such as the
                    // PBX stand-in's) does not have: the device is then read as a file.
                    m_PtyStream = new System.IO.FileStream(m_SerialPort.PortName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                }
                svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog("Open Port " + m_SerialPort.PortName, (int)clsLog.level.normal, (int)clsLog.type.file);

                Thread m_threadReadSP = new Thread(ReceiveData);
                m_threadReadSP.IsBackground = true;
                // Each successful open starts another reader thread. When the reopen is called
                // from within ReceiveData, the calling loop then exits.
                m_threadReadSP.Start();
                return true;
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog("Open Port " + m_SerialPort.PortName + ". ex: " + ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
                return false;
            }
        }

        public bool ClosePort()
        {
            if (m_ReadFromFile != null)
            {
                m_ReadFromFile.Close();
            }
            m_bContinu = false;
            try
            {
                // Both handles are closed and the stream is cleared, so IsOpen reports false
                // afterwards, whichever path was in use.
                m_PtyStream?.Close();
                m_PtyStream = null;
                m_SerialPort.Close();
                svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog("Close Port " + m_SerialPort.PortName, (int)clsLog.level.normal, (int)clsLog.type.file);
                return true;
            }
            catch (Exception ex)
            {
                svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog("Close Port " + m_SerialPort.PortName + ". ex: " + ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
                return false;
            }
        }
        /// <summary>
        /// True for either reading path: the open port or the device file.
        /// </summary>
        public bool IsOpen()
        {
            return m_SerialPort.IsOpen || m_PtyStream != null;
        }
        /// <summary>
        /// These getters return the codes exactly as passed to SetSetting. That includes a code no
        /// switch case matched, which left the port unchanged.
        /// </summary>
        public string GetPortNameAsSetting()
        {
            return m_strPortName;
        }
        public int GetBaudRateAsSetting()
        {
            return m_iBaudRate;
        }
        public int GetDataBitAsSetting()
        {
            return m_iDataBit;
        }
        public int GetHandShakeAsSetting()
        {
            return m_iHandShake;
        }
        public int GetParityAsSetting()
        {
            return m_iParity;
        }
        public int GetStopBitAsSetting()
        {
            return m_iStopBit;
        }
        public int GetDtrAsSetting()
        {
            return m_iDtr;
        }
        public int GetRtsAsSetting()
        {
            return m_iRts;
        }
        /// <summary>
        /// Encodes today's local date in the Persian calendar as year*10000+month*100+day. Month 5
        /// and day 7 add 507, so the digits read as year, month, day.
        /// </summary>
        private int GetTodayDate()
        {
            DateTime today = DateTime.Now;
            System.Globalization.PersianCalendar persianCalendar = new System.Globalization.PersianCalendar();
            return persianCalendar.GetYear(today) * 10000 + persianCalendar.GetMonth(today) * 100 + persianCalendar.GetDayOfMonth(today);
        }
        /// <summary>
        /// Gathers characters and handles the text when a CR or LF arrives, but only if the text is
        /// longer than 2 characters. A shorter piece is kept and joins the next line: after A and
        /// CR the length is 2, so it stays; B, C and LF then make A CR B C LF, which is trimmed to
        /// A CR B C. With CR LF endings, the LF left behind starts the next line and is removed by
        /// Trim.
        /// </summary>
        private void ReceiveData()
        {
            string strMsg = "";
            while (m_bContinu)
            {
                try
                {
                    if (IsOpen())
                    {
                        if ((m_SerialPort != null && m_SerialPort.IsOpen) || m_PtyStream != null)
                        {
                            // The device file yields a byte, the port a character decoded with its
                            // Encoding; either one is appended as one char.
                            int iVal = m_PtyStream != null ? m_PtyStream.ReadByte() : m_SerialPort.ReadChar();
                            strMsg += (char)iVal;
                            if (iVal == 13 || iVal == 10)  //  CR or LF
                            {
                                if (strMsg.Length > 2)
                                {
                                    strMsg = strMsg.Trim();
                                    svrTelsaCallCenterPhsicalLayer.m_Log.AddSuccessfullyLog("Read data from SerialPort : " + m_strPortName + " : " + strMsg, (int)clsLog.level.normal, (int)clsLog.type.file);
                                    

                                    // Apostrophes become colons for decoding and storage, while
                                    // both TCP outputs get the trimmed line unchanged.
                                    clsDecodedMessage objDecodedMessage = m_CallCenterDecoderEngine.Decode(strMsg.Replace("'", ":"), m_strPhysicalLayerId);                                    
                                    // Rows carry the Persian-calendar date on which the line
                                    // arrived, taken from GetTodayDate.
                                    svrTelsaCallCenterPhsicalLayer.m_Database.InsertDecodedMsg(GetTodayDate(), m_strPhysicalLayerId, strMsg.Replace("'", ":"), objDecodedMessage.m_iStatus, objDecodedMessage.m_iStartDate, objDecodedMessage.m_iStartTime,
                                        objDecodedMessage.m_strExt, objDecodedMessage.m_strCo, objDecodedMessage.m_iDirection, objDecodedMessage.m_strCallNumber, objDecodedMessage.m_strCallerID, objDecodedMessage.m_iRing,
                                        objDecodedMessage.m_iDuration, objDecodedMessage.m_bIsInternal, objDecodedMessage.m_bIsTransfer, objDecodedMessage.m_bIsNotAnswer);
                                    svrTelsaCallCenterPhsicalLayer.SendDecodedMessage(m_strPhysicalLayerId, m_strPortName, objDecodedMessage);
                                    svrTelsaCallCenterPhsicalLayer.m_TcpRawMessageReporter.SendMsgToAllAuthenticationClient(m_strPhysicalLayerId + "||" + strMsg);
                                    svrTelsaCallCenterPhsicalLayer.m_WriteToTcp.SendData(strMsg);
                                    // Reset only after a line has been handled. If any step above
                                    // throws, strMsg keeps the line, and the next characters are
                                    // added to it.
                                    strMsg = "";
                                }
                            }
                        }
                        else  // port is closed
                        {
                            svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Port is closed, Try to open ...", (int)clsLog.level.normal, (int)clsLog.type.file);
                            OpenPort();                            
                            if (IsOpen()) return;
                        }
                    }
                    else    // port is closed
                    {
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Port is closed, Try to open ...", (int)clsLog.level.normal, (int)clsLog.type.file);                        
                        if (OpenPort()) return;
                    }
                }
                catch (InvalidOperationException ex)
                {
                    // ReadChar on a closed port throws this. After the one second wait, the next
                    // pass finds the port closed and reopens it.
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Port " + m_strPortName + " is closed: " + ex.Message, (int)clsLog.level.full, (int)clsLog.type.file);

                    System.Threading.Thread.Sleep(1000);
                }
                catch (TimeoutException ex)
                {
                    // Occurs only if a read timeout is set on the port; the loop then simply reads
                    // again.
                    svrTelsaCallCenterPhsicalLayer.m_Log.AddReportLog("Timeout reading from " + m_strPortName + ": " + ex.Message, (int)clsLog.level.full, (int)clsLog.type.file);
                }
                catch (Exception ex)
                {
                    // Messages containing "aborted" or "I/O operation" are not logged, while all
                    // others are; in every case the loop waits one second before the next read.
                    if (ex.Message.Contains("aborted") == false && ex.Message.Contains("I/O operation") == false)
                    {
                        svrTelsaCallCenterPhsicalLayer.m_Log.AddExceptionLog(ex.Message, (int)clsLog.level.normal, (int)clsLog.type.file);
                    }
                    System.Threading.Thread.Sleep(1000);
                }
            }
        }           
    }
}
