/*
 * Tracks the USB devices that are attached and started, puts them through a start queue drained by
 * a background thread, and reports their state to clients as message packets and JSON. Devices
 * reach the queue from Start, from USB attach events and from a periodic search. The worker thread
 * pops each one, starts it, gives it the lowest free jumper number and adds it to the shared
 * device list. Remove events stop and drop devices that are no longer attached. A second timer
 * compares the recorded card count with the live list and sets an alarm level.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Generals;
using Generals.Models;
using LanriLio;
using LanriLio.MsiDevice;
using Newtonsoft.Json;
using WelneNex.Models;
using Network;
using CyUSB;
using MSIUDP;

namespace WelneNex
{
    /// <summary>
    /// Owns the started-device list. Add, remove and CardStructJob take _LockCardStruct around it;
    /// the other readers enumerate it without a lock.
    /// </summary>
    public class CDeviceController
    {
        /// <summary>
        /// Static, so every controller instance shares this one lock for changes to its device
        /// list.
        /// </summary>
        private static readonly object _LockCardStruct = new object();
        /// <summary>
        /// Devices that have been popped from the start queue and started, one per UsbId. Public
        /// and returned as-is by GetDeviceList, so callers see later changes to it.
        /// </summary>
        public readonly List<CDevice> _deviceList;
        public BriraTix.clsLog m_logger = new BriraTix.clsLog(@"THW64\WelneNex", false);

       private readonly object _LockDeviceList = new object();
        private readonly System.Timers.Timer _deviceTimer;
        private System.Collections.Generic.List<CDevice> _detectedDeviceList;

        /// <summary>
        /// Replaced in Start by a fresh list that carries the attach and remove event handlers.
        /// OnDeviceRemoved reads the remaining devices from this list.
        /// </summary>
        private USBDeviceList _usbDeviceList;
        private  bool m_bTerminate = false;
        private LanriLio.CAlarm _Alarm;

        /// <summary>
        /// A stack, so the most recently pushed device is popped and started first.
        /// </summary>
        private ConcurrentStack<CDeviceForDownloadFirmware> _WaitForStartDeviceList = new ConcurrentStack<CDeviceForDownloadFirmware>();
        private Thread _thStartDevice;
        private System.Timers.Timer timerIOCheck = new System.Timers.Timer();
        private System.Timers.Timer timerSearchCard = new System.Timers.Timer();

        /// <summary>
        /// The start thread runs from construction, before Start is called, and drains the queue
        /// for the life of the object. The search timer fires every 300000 ms (5 minutes). The IO
        /// check timer fires every 20000 ms (20 seconds).
        /// </summary>
        public CDeviceController()
        {
            _deviceList = new List<CDevice>();
            _deviceTimer = new System.Timers.Timer();
            _detectedDeviceList = new List<CDevice>();
            _usbDeviceList = new USBDeviceList(CyConst.DEVICES_CYUSB);
            _thStartDevice = new Thread(StartDeviceJob);
            _thStartDevice.Start();

            this.timerSearchCard.Interval = 300000;
            this.timerSearchCard.Enabled = true;
            this.timerSearchCard.Elapsed += new System.Timers.ElapsedEventHandler(this.timerSearchCard_Elapsed);
            this.timerSearchCard.Start();

            this.timerIOCheck.Interval = 20000;
            this.timerIOCheck.Enabled = true;
            this.timerIOCheck.Elapsed += new System.Timers.ElapsedEventHandler(this.timerIOCheck_Elapsed);
            this.timerIOCheck.Start();

            _Alarm = new CAlarm();
            _Alarm.m_evtTick += _Alarm_m_evtTick;
        }

        /// <summary>
        /// Forwards each alarm tick's data to clients as one packet under the alarm subject code.
        /// </summary>
        private void _Alarm_m_evtTick(List<CDataStructure> listData)
        {
            CMsgPacket packet = new CMsgPacket(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMsgPacket.eTypeProject.Self, CMsgPacket.eTypeProject.Self, CMainControl.Mc._XmlGroupSubject.GroupList,
                CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_Alarm, ulong.MaxValue, -1, false, listData, true);

            CPacketFunction.SendToClient(null, packet);
        }
        /// <summary>
        /// Runs on a timer thread every 20 seconds.
        /// </summary>
        void timerIOCheck_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            CardExistedInfo();
        }


        /// <summary>
        /// Periodic rescan; the sender tag "Timer1" only shows up in the log.
        /// </summary>
        private void timerSearchCard_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            SearchCards("Timer1");
        }
        /// <summary>
        /// Stopping and starting again resets the countdown, so the next periodic search comes a
        /// full 5 minutes after the last queued device.
        /// </summary>
        public void ResatrtSearchTimer()
        {
            timerSearchCard.Stop();
            timerSearchCard.Start();
        }

        /// <summary>
        /// Queues the device, sends an init packet with value 1 to mark it as queued, and cuts
        /// short the start thread's wait. A forced flag is passed when the device comes from Start
        /// or SearchCards; attach events pass false.
        /// </summary>
        void AddToWaitForStartDeviceList(CDevice device, bool bForceDownload)
        {
            _WaitForStartDeviceList.Push(new CDeviceForDownloadFirmware(device, bForceDownload));
            SendCardInitPacket(device.DeviceInfo.CardJumper_UInt64, Convert.ToInt32(device.DeviceInfo.UsbId), 1);
            m_logger.AddReportLog("CardJumper: " + device.DeviceInfo.CardJumper_UInt64.ConvertToHex()+ " UsbId: " + device.DeviceInfo.UsbId + " - Push to InitCardQueue", 1);
            m_bBreakTheSleepForPop = true;
            ResatrtSearchTimer();
        }
        /// <summary>
        /// Set when a device is pushed and cleared after each pop. The first pop after a push
        /// therefore happens within about 100 ms, while any further entries wait the full delay.
        /// </summary>
        bool m_bBreakTheSleepForPop = false;

        /// <summary>
        /// Body of the start thread. It pops one device per pass, then sleeps in 100 ms steps, so
        /// m_bTerminate is seen within about one step.
        /// </summary>
        void StartDeviceJob()
        {
            while (!m_bTerminate)
            {
                if (_WaitForStartDeviceList.Count > 0)
                {
                    CDeviceForDownloadFirmware cardPointerDataStruct;
                    if (_WaitForStartDeviceList.TryPop(out cardPointerDataStruct))
                    {
                        // Value 2 marks the device as popped, matching the value 1 sent when it
                        // was queued.
                        SendCardInitPacket(cardPointerDataStruct._device.DeviceInfo.CardJumper_UInt64, Convert.ToInt32(cardPointerDataStruct._device.DeviceInfo.UsbId), 2);
                        m_logger.AddReportLog("CardJumper: " + cardPointerDataStruct._device.DeviceInfo.CardJumper_UInt64.ConvertToHex() + " UsbId: " + cardPointerDataStruct._device.DeviceInfo.UsbId + " - pop from InitCardQueue", 1);
                        // A popped device whose UsbId is already in the list is dropped without
                        // being started.
                        if (_deviceList.FirstOrDefault(d => d.DeviceInfo.UsbId == cardPointerDataStruct._device.DeviceInfo.UsbId) == null)
                        {
                            // A device is added to the list even when Start returns false; only a
                            // log line records the failure.
                            if (!cardPointerDataStruct._device.Start(cardPointerDataStruct._forceFirmwareDowload))
                            {
                                m_logger.AddReportLog("CardJumper: " + cardPointerDataStruct._device.DeviceInfo.CardJumper_UInt64.ConvertToHex() + " UsbId: " + cardPointerDataStruct._device.DeviceInfo.UsbId + " - Failed To Start Device Correctly", 1);
                            }
                            // Picks the lowest jumper number from 1 up that no listed device
                            // holds. Example: held numbers {1,3} give 2 at i=1. Held numbers {1,2}
                            // leave bFounded true, so Max+1 gives 3.
                            if (_deviceList.Count == 0)
                                cardPointerDataStruct._device.DeviceInfo.CardJumper_Int = 1;

                            else
                            {

                                bool bFounded = true;
                                for (int i = 0; i < _deviceList.Count; i++)
                                {
                                    if (_deviceList.FirstOrDefault(d => d.DeviceInfo.CardJumper_Int == i + 1) == null)
                                    {
                                        bFounded = false;
                                        cardPointerDataStruct._device.DeviceInfo.CardJumper_Int = i + 1;
                                        break;
                                    }
                                }
                                if (bFounded)
                                {
                                    cardPointerDataStruct._device.DeviceInfo.CardJumper_Int = _deviceList.Max(d => d.DeviceInfo.CardJumper_Int) + 1;
                                }
                            }
                            // Only the add takes the lock; the duplicate check and number search
                            // above read the list without it.
                            lock (_LockCardStruct)
                            {
                                _deviceList.Add(cardPointerDataStruct._device);
                            }
                        }
                        m_bBreakTheSleepForPop = false;
                    }

                }
                // Waits up to m_iDelayToStartDevices steps of 100 ms (50 gives 5 seconds). Setting
                // i to the limit ends the loop after the current sleep when a new push sets the
                // break flag.
                for (int i=0;i<CMainControl.m_iDelayToStartDevices && !m_bTerminate;i++)
                {
                    if (m_bBreakTheSleepForPop)
                        i = CMainControl.m_iDelayToStartDevices;
                    Thread.Sleep(100);
                }

            }

        }
        /// <summary>
        /// True while any device is still queued and has not yet been popped by the start thread.
        /// </summary>
        public bool IsDeviceWaitingInQueue()
        {
            return _WaitForStartDeviceList.Count > 0;
        }
        /// <summary>
        /// Enumerates the attached USB devices and queues any whose UsbId is not yet in the device
        /// list, with a forced firmware download. For devices already listed it only logs their
        /// pipe count and jumper.
        /// </summary>
        public void SearchCards(string sender)
        {
            m_logger.AddReportLog("ُStart SearchCards func...", 0);
            // Timer runs pass "Timer1", which differs from "Timer", so this line is logged for
            // them as well.
            if (sender != "Timer")
            {
                m_logger.AddReportLog("k_ SearchCards by " + sender, 0);
            }
            var usbDevices = GetCyDeviceList();
            if (usbDevices.Count == 0)
                m_logger.AddReportLog("k_ No Device Founded", 0);
            else
            {

                // Logs an error whenever the started count and the attached count differ, for
                // example while new devices still sit in the queue.
                if (_deviceList.Count != usbDevices.Count)
                    m_logger.AddErrorLog($"_deviceList.Count = {_deviceList.Count} but GetCyDeviceList.Count = list.Count == 0", 0);

                // Deferred: each enumeration of devices builds new CDevice objects from the USB
                // list. This includes every FirstOrDefault in the unused-device loop below.
                var devices = usbDevices.Cast<CyUSBDevice>().Select(cyUsbDevice => new CDevice(cyUsbDevice));

                bool bNewDevice = false;
                foreach (var device in devices)
                {
                    if (_deviceList.FirstOrDefault(d => d.DeviceInfo.UsbId == device.DeviceInfo.UsbId) == null)
                    {
                        bNewDevice = true;
                        m_logger.AddReportLog("k_ New USB Device: " + device.DeviceInfo.UsbId, 0);
                            // Sends the attached status first and then queues the device; Start
                            // does these two steps in the reverse order.
                            SendCYDevicePacket(device.DeviceInfo.UsbId, eCYDeviceStatus.SWAttached_Check);
                            AddToWaitForStartDeviceList(device,true);

                    }
                    else
                    {

                        m_logger.AddReportLog($"k_ Exsited USB Device in UsbId: {device.DeviceInfo.UsbId} - PipeCount: {device.GetPipeCount()}", 0);
                        string cardJumperStr = device.DeviceInfo.CardJumper_UInt64.ConvertToHex();
                        m_logger.AddReportLog("CardJumper: " + cardJumperStr + " UsbId: " + device.DeviceInfo.UsbId, 1);
                        // Only logs when the hex form of the jumper contains that substring; the
                        // device is not treated any differently.
                        if (cardJumperStr.Contains("fbfb"))
                        {
                            m_logger.AddReportLog("CPU stop Controller CardJumper: " + cardJumperStr + " UsbId: " + device.DeviceInfo.UsbId + " - CardJumper.Contains: fbfb", 1);
                        }
                    }

                }

                if (!bNewDevice)
                {
                    m_logger.AddReportLog("k_ No new Device Founded", 0);
                }

                // Set true when some started device's UsbId no longer appears among the attached
                // devices. The log below is written only when no such device is found.
                bool bNoUnusedDeviceFounded = false;
                foreach (var device in _deviceList)
                {
                    if (devices.FirstOrDefault(d => d.DeviceInfo.UsbId == device.DeviceInfo.UsbId) == null)
                    {
                        bNoUnusedDeviceFounded = true;
                    }

                }
                if (!bNoUnusedDeviceFounded)
                {
                    m_logger.AddReportLog("k_ No unused Device Founded", 0);
                }

            }
        }

        
        /// <summary>
        /// Compares the stored count of existing cards with the live list. Zero sets Alarm. Any
        /// other mismatch sets Important and stores the live count. Equal counts set OK.
        /// </summary>
        public void CardExistedInfo()
        {
            int iCountOfShown = 0;
            int iCountOfExisted = 0;
            CPacketFunction.ReadExistedCardInfo(ref iCountOfShown, ref iCountOfExisted);

            // This is the same list instance as _deviceList, not a snapshot.
            List<CDevice> _deviceListCopy = GetDeviceList();

         
                if (iCountOfExisted == 0)
                {
                    _Alarm.SetStatus(LanriLio.CAlarm.eFlag.Alarm);
                }
                else if (iCountOfExisted != _deviceListCopy.Count)
                {
                    _Alarm.SetStatus(LanriLio.CAlarm.eFlag.Important);
                    CPacketFunction.WriteExistedCardInfo(_deviceListCopy.Count);
                }
            else
            {
                _Alarm.SetStatus(LanriLio.CAlarm.eFlag.OK);
            }
        }

        /// <summary>
        /// Takes a new USB list and hooks the attach and remove events to it before queuing the
        /// devices found there. Every device found is queued with a forced firmware download and
        /// reported as SWAttached_Ini. Any exception is logged and returned as Failed.
        /// </summary>
        public CallResult Start()
        {
            try
            {
                m_logger.AddReportLog("DeviceController Starting...", 1);
                m_logger.AddReportLog("Searching for usb devices...", 1);
                // Replaces the list made in the constructor. Only this instance raises the events
                // that the handlers below receive.
                _usbDeviceList = GetCyDeviceList();
                _usbDeviceList.DeviceAttached += OnDeviceAttached;
                _usbDeviceList.DeviceRemoved += OnDeviceRemoved;
                if (_usbDeviceList.Count == 0)
                    m_logger.AddReportLog("No Device Founded", 1);
                else
                {
                    m_logger.AddReportLog("Count of usb devices: " + _usbDeviceList.Count, 1);
                    var usbDevices = new List<CDevice>();
                    foreach (CyUSBDevice cyUsbDevice in _usbDeviceList)
                    {
                        usbDevices.Add(new CDevice(cyUsbDevice));
                    }
                    int j = 1;
                    foreach (var device in usbDevices)
                    {
                        m_logger.AddReportLog(string.Format("{0}) UsbIndex = {1}, PipeCount= {2}", j, device.DeviceInfo.UsbId, device.GetPipeCount()), 1);
                        j++;
                    }
                    // Queues in list order. The stack then starts the last device listed first.
                    foreach (var device in usbDevices.ToList())
                    {
                        AddToWaitForStartDeviceList(device, true);
                        SendCYDevicePacket(device.DeviceInfo.UsbId, eCYDeviceStatus.SWAttached_Ini);
                    }
                }
                return CallResult.Successful;
            }
            catch (Exception ex)
            {
                CMainControl.AddExceptionLog("CallResult Start - " + ex.Message, 1);
                return CallResult.Failed;
            }
        }

        /// <summary>
        /// Queues the new device without forcing a download, then sends the full server JSON to all
        /// authenticated clients. The device is not in _deviceList yet, since the start thread adds
        /// it later.
        /// </summary>
        private void OnDeviceAttached(object sender, EventArgs eventArgs)
        {
            try
            {
                var usbEvent = (USBEventArgs)eventArgs;
                var cyusbDevice = (CyUSBDevice)usbEvent.Device;
                // Returns quietly when the event's device is not a CyUSBDevice, since the as-cast
                // leaves null.
                if (cyusbDevice == null)
                    return;
                var device = new CDevice(cyusbDevice);
                SendCYDevicePacket(device.DeviceInfo.UsbId, eCYDeviceStatus.Attached);
                AddToWaitForStartDeviceList(device,false);
               
                CMainControl.m_TcpServerForClientInfo.SendMsgToAllAuthenticationClient(Environment.MachineName + ">Attached>" + GetServerJsonString());
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog(e.Message, 1);
            }
        }

        /// <summary>
        /// The event does not say which device left. The handler works it out: any started device
        /// whose UsbId is missing from the current USB list is reported, stopped and removed.
        /// </summary>
        private void OnDeviceRemoved(object sender, EventArgs eventArgs)
        {
            try
            {
                var remainingDeviceList = _usbDeviceList.Cast<CyUSBDevice>()
                    .Select(usbDevice => new CDevice(usbDevice)).ToList();
                // ToList takes a copy, so removing from _deviceList inside the loop does not break
                // the enumeration.
                var missingDeviceList = _deviceList
                    .Where(d => !remainingDeviceList.Select(r => r.DeviceInfo.UsbId).Contains(d.DeviceInfo.UsbId)).ToList();
                foreach (var device in missingDeviceList)
                {
                    SendCYDevicePacket(device.DeviceInfo.UsbId, eCYDeviceStatus.Removed);
                    m_logger.AddReportLog("DEVICE REMOVED: " + device.GetDeviceCardCommandStr(), 1);
                    // Clients get the removed card's jumper in decimal, unlike the JSON text sent
                    // on attach.
                    CMainControl.m_TcpServerForClientInfo.SendMsgToAllAuthenticationClient(Environment.MachineName + ">Removed>" + device.DeviceInfo.CardJumper_UInt64.ToString());
                    device.Stop(true);
                    lock (_LockCardStruct)
                    {
                        _deviceList.Remove(device);
                    }
                }
            }
            catch (Exception ex)
            {
                CMainControl.AddExceptionLog(ex.Message, 1);
            }
        }

        /// <summary>
        /// Converted to int for the packet, so the order sets the values sent: SWAttached_Ini=0,
        /// Attached=1, Removed=2, SWAttached_Check=3.
        /// </summary>
        enum eCYDeviceStatus
        {
            SWAttached_Ini, Attached, Removed, SWAttached_Check
        }
        /// <summary>
        /// Builds a two-item packet under the device subject: index 0 holds the status number and
        /// index 1 the USB index text.
        /// </summary>
        private void SendCYDevicePacket(string strUsbIndex, eCYDeviceStatus status)
        {
            List<CDataStructure> listData = new List<CDataStructure>();
            listData.Add(CMsgPacket.CreateData( CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMainControl.Mc._XmlGroupSubject.GroupList,
                                    CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_CyDevice, 0, Convert.ToInt32(status).ToString()));
            listData.Add(CMsgPacket.CreateData(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,  CMainControl.Mc._XmlGroupSubject.GroupList,
                                   CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_CyDevice, 1, strUsbIndex));

            CMsgPacket packet = new CMsgPacket(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMsgPacket.eTypeProject.Self, CMsgPacket.eTypeProject.Self,  CMainControl.Mc._XmlGroupSubject.GroupList,
                CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_CyDevice, ulong.MaxValue, -1, false, listData, true);

            CPacketFunction.SendToClient(null, packet);
        }
        /// <summary>
        /// Builds a three-item packet under the card-init subject: index 0 is the jumper in
        /// decimal, index 1 is value and index 2 is the USB address.
        /// </summary>
        public void SendCardInitPacket(UInt64 cardJumper, int usbAddress, int value)
        {
            List<CDataStructure> listData = new List<CDataStructure>();
            listData.Add(CMsgPacket.CreateData(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,  CMainControl.Mc._XmlGroupSubject.GroupList,
                                    CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ServiceCardIni, 0, cardJumper.ToString()));
            listData.Add(CMsgPacket.CreateData(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,  CMainControl.Mc._XmlGroupSubject.GroupList,
                                   CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ServiceCardIni, 1, value.ToString()));

            listData.Add(CMsgPacket.CreateData(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral,  CMainControl.Mc._XmlGroupSubject.GroupList,
                                   CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ServiceCardIni, 2, usbAddress.ToString()));
            CMsgPacket packet = new CMsgPacket(CMainControl.m_bStopLog ? null : CMainControl.m_logGeneral, CMsgPacket.eTypeProject.Self, CMsgPacket.eTypeProject.Self, CMainControl.Mc._XmlGroupSubject.GroupList,
                CTFConst.m_GroupCode_TelsaRecorder, CTFConst.CSubjectCost.m_SubjectCode_ServiceCardIni, ulong.MaxValue, -1, false, listData, true);

             CPacketFunction.SendToClient(null, packet);

        }
        /// <summary>
        /// Returns null after logging if enumerating or formatting a device throws.
        /// </summary>
        public List<string> GetDevicesStringInfo()
        {
            try
            {
                return _deviceList.Select(device => device.GetDeviceCardCommandStr()).ToList();
            }
            catch (Exception ex)
            {
                CMainControl.AddExceptionLog(ex.Message, 1);
                return null;
            }
        }
        public List<CDevice> GetDeviceList()
        {
            return _deviceList;
        }

        public USBDeviceList GetCyDeviceList()
        {
            // Builds a new list on every call, so SearchCards and Start each see the devices
            // attached at that moment.
            return new USBDeviceList(CyConst.DEVICES_CYUSB);
        }

        /// <summary>
        /// The value is matched against UsbId first. If no UsbId matches and it parses as UInt64,
        /// it is matched against card jumpers.
        /// </summary>
        public CDevice GetDevice(string usbIdOrCardJumper)
        {
            var byUsbId = _deviceList.FirstOrDefault(d => d.DeviceInfo.UsbId == usbIdOrCardJumper);
            if (byUsbId != null)
                return byUsbId;
            // Reached only when no UsbId matched. A value that does not parse as UInt64 falls
            // through to a repeat of the UsbId search, which yields null.
            if (UInt64.TryParse(usbIdOrCardJumper, out var cardJumper))
            {
                return _deviceList.FirstOrDefault(d => d.DeviceInfo.CardJumper_UInt64 == cardJumper);
            }
            return _deviceList.FirstOrDefault(d => d.DeviceInfo.UsbId == usbIdOrCardJumper);
        }

        /// <summary>
        /// Returns the server model holding just the one device as JSON, or a plain error sentence
        /// when the id is unknown or an exception is caught.
        /// </summary>
        public string GetDeviceInfo(string usbIdOrCardJumper)
        {
            try
            {
                CDevice dev = GetDevice(usbIdOrCardJumper);
                if (dev == null)
                {
                    return "Invalid CardJumper or UsbId: " + usbIdOrCardJumper + ".";
                }
                JsonServerModel server = GetJsonServerModel();
                server.DeviceList.Add(GetJsonDeviceModel(dev));
                return JsonConvert.SerializeObject(server);
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog(e.Message, 1);
                return "Error Executing Command";
            }
        }

        /// <summary>
        /// Serializes the server model with every listed device. Returns an empty string on any
        /// exception.
        /// </summary>
        public string GetServerJsonString()
        {
            try
            {
                JsonServerModel server = GetJsonServerModel();
               
                foreach (var dev in _deviceList)
                {
                    server.DeviceList.Add(GetJsonDeviceModel(dev));
                }
                return JsonConvert.SerializeObject(server);
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog(e.Message, 1);
                return string.Empty;
            }
        }

        /// <summary>
        /// Builds the JSON view of one device. Voice channels go into the read and write lists in
        /// RealMap mode, and data channels are appended after them in BufferMap mode. On any
        /// exception it logs and returns null, and callers then add that null to their device list.
        /// </summary>
        private JsonDeviceModel GetJsonDeviceModel(CDevice device)
        {
            try
            {
                var jsonDevice = new JsonDeviceModel
                {
                    CardJumper_UInt64 = device.DeviceInfo.CardJumper_UInt64,
                    Card_Jumper_Int = device.DeviceInfo.CardJumper_Int,
                    UsbId = device.DeviceInfo.UsbId,
                    CardName = device.DeviceInfo.CardJumper_UInt64.ConvertToHex() + "-" + device.DeviceInfo.CardIdName,
                    HasRead1 = device.DeviceInfo.HasRead1,
                    HasRead2 = device.DeviceInfo.HasRead2,
                    HasRead3 = device.DeviceInfo.HasRead3,
                    HasWrite = device.DeviceInfo.HasWrite,

                    IsRd1Recording = device.IsRd1Recording,
                    IsRd2Recording = device.IsRd2Recording,
                    IsRd3Recording = device.IsRd3Recording,
                    IsRd1TcpStreaming = device.IsRd1TcpStreaming,
                    IsRd2TcpStreaming = device.IsRd2TcpStreaming,
                    IsRd3TcpStreaming = device.IsRd3TcpStreaming,
                    ReadVoiceChannelCount = device.DeviceInfo.ReadVoiceChannelCount,
                    WriteVoiceChannelCount = device.DeviceInfo.WriteVoiceChannelCount,
                    ReadDataChannelCount = device.DeviceInfo.ReadDataChannelCount,
                    WriteDataChannelCount = device.DeviceInfo.WriteDataChannelCount,
                    Rd3ChannelCount = device.DeviceInfo.Rd3ChannelCount,
                    MipsTcpPort = device.DeviceInfo.MipsTcpPort,
                    DataReadyTcpPort = device.DeviceInfo.DataReadyTcpPort,
                    RdDiffTcpPort = device.DeviceInfo.RdDiffTcpPort,
                    ReadChannelList = device.DeviceInfo.ReadVoiceChannelList.Select(r =>
                        new JsonChannelModel
                    {
                        ChannelIndex = r.ChannelIndex,
                        ChannelName = r.ToString(),
                        CardJumper = device.DeviceInfo.CardJumper_UInt64,
                        ChannelMode = RealMapChannelMode.GetString((int)EChannelMode.RealMap),
                        ChannelType = VoiceChannel.GetString(r.ChannelType),
                        IsRecording = r.IsRecording
                        }).ToList(),
                    WriteChannelList = device.DeviceInfo.WriteVoiceChannelList.Select(r =>
                        new JsonChannelModel
                        {
                            ChannelIndex = r.ChannelIndex,
                            CardJumper = device.DeviceInfo.CardJumper_UInt64,
                            ChannelMode = RealMapChannelMode.GetString((int)EChannelMode.RealMap)
                        }).ToList(),
                    EndpointList = device.DeviceInfo.EndpointList.Select(r =>
                        new JsonEndpointModel
                        {
                            EndpointName = r.ToString(),
                            EndpointIndex = r.EndpointIndex
                        }).ToList(),
                    ReadBuffChList = device.DeviceInfo.ReadBuffChList.Select(r =>
                        new JsonBufferModel
                        {
                            BufferIndex = r.BufferIndex,
                            VoiceChannelType = VoiceChannel.GetString(r.VoiceChannelType),
                            RealMapChannelMode = RealMapChannelMode.GetString(r.RealMapChannelMode),
                            RealMapChannelId = r.RealMapChannelId,
                            DataChannelModeType = DataChannelMode.GetString(r.Information == 1),
                            CardJumper = r.CardJumper,
                            IsRecording = r.IsRecording,
                            HasMessage = r.Information == 1,
                            HasMspData = r.Information == 2,
                        }).ToList(),
                    WriteBuffChannelList = device.DeviceInfo.WriteBuffChannelList.Select(r =>
                        new JsonBufferModel
                        {
                            BufferIndex = r.BufferIndex,
                            CardJumper = r.CardJumper,
                            VoiceChannelType = VoiceChannel.GetString(r.VoiceChannelType),
                            RealMapChannelMode = RealMapChannelMode.GetString(r.RealMapChannelMode),
                            RealMapChannelId = r.RealMapChannelId,
                            DataChannelModeType = DataChannelMode.GetString(r.Information == 1)
                        }).ToList(),
                };

                // Adds line channels to read list.
                var chList = (from dataChannel in device.DeviceInfo.ReadDataChannelList
                              let buffer = device.DeviceInfo.ReadBuffChList.Single(r => r.BufferIndex == dataChannel.BufferIndex)
                              select new { dataChannel, buffer }).Select(c => new JsonChannelModel
                              {
                                  ChannelMode = RealMapChannelMode.GetString((int)EChannelMode.BufferMap),
                                  ChannelType = string.Empty,
                                  CardJumper = device.DeviceInfo.CardJumper_UInt64,
                                  ChannelIndex = c.dataChannel.ChannelIndex,
                                  ChannelName = c.dataChannel.ToString(),
                                  IsRecording = c.dataChannel.IsRecording,
                                  SyncStatus = c.buffer.SyncStatus,
                                  IncStatus = c.buffer.IncStatus,
                                  DataChannelMode = DataChannelMode.GetString(c.buffer.Information == 1)
                              });


                // chList is deferred, so the Single lookups run here inside the try. A data
                // channel whose BufferIndex matches zero or several read buffers throws, and the
                // method returns null.
                jsonDevice.ReadChannelList.AddRange(chList);

                // Adds line channels to write list.
                jsonDevice.WriteChannelList.AddRange(device.DeviceInfo.WriteDataChannelList.Select(d =>
                    new JsonChannelModel
                    {
                        ChannelIndex = d.ChannelIndex,
                        ChannelMode = RealMapChannelMode.GetString((int)EChannelMode.BufferMap),
                        CardJumper = device.DeviceInfo.CardJumper_UInt64,
                        ChannelName = d.ToString()
                    }));

                return jsonDevice;
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog(e.Message, 1);
                return null;
            }
        }

        /// <summary>
        /// Server name and local IP with an empty device list. A null result on failure makes
        /// callers throw into their own catch.
        /// </summary>
        private JsonServerModel GetJsonServerModel()
        {
            try
            {
                return new JsonServerModel
                {
                    ServerName = Environment.MachineName,
                    Ip = NetworkTools.GetLocalIpAddress(),
                    DeviceList = new List<JsonDeviceModel>()
                };
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog(e.Message, 1);
                return null;
            }
        }

        /// <summary>
        /// Resolves the device through GetDevice and writes with the controller's own group-subject
        /// document. An unknown id returns InvalidParam, and a false write returns Failed.
        /// </summary>
        public CallResult WriteToControlEndpoint(LanriLio.CXmlStructure.SubjectXmlDoc subjects, string usbIdOrCardJumper, string data)
        {
            try
            {
                CDevice dev = GetDevice(usbIdOrCardJumper);
                if (dev == null)
                {
                    CMainControl.AddErrorLog("Invalid Invalid CardJumper or UsbId: " + usbIdOrCardJumper, 1);
                    return CallResult.InvalidParam;
                }
                return dev.WriteToControlEndpoint(CMainControl.Mc._XmlGroupSubject, data) ? CallResult.Successful : CallResult.Failed;
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog(e.Message, 1);
                return CallResult.Failed;
            }
        }

        /// <summary>
        /// Holds the list lock so the jumper list passed in matches the device list while the
        /// device processes the packet.
        /// </summary>
        public void CardStructJob(CDevice device, List<CDataStructure> listDataOfRecPacket)
        {
            lock(_LockCardStruct)
            { 
                device.CardStructJob(_deviceList.Select(d => d.DeviceInfo.CardJumper_UInt64).ToList(), listDataOfRecPacket);
            }
        }

        public void ReadBuffStructJob(CDevice device, List<CDataStructure> listDataOfRecPacket, int iIndex)
        {
            device.ReadBuffStructJob(listDataOfRecPacket, iIndex);
        }

        public void WriteBuffStructJob(CDevice device, List<CDataStructure> listDataOfRecPacket, int iIndex)
        {
            device.WriteBuffStructJob(listDataOfRecPacket, iIndex);
        }

        /// <summary>
        /// Sets the same flag on every started device; devices still in the queue are not changed.
        /// </summary>
        public void CheckBytes(bool checkBytes)
        {
            foreach (var device in _deviceList)
            {
                device.CheckBytes = checkBytes;
            }
        }

        /// <summary>
        /// Toggles each device separately, so devices that hold different values stay different.
        /// </summary>
        public void SendTestByte()
        {
            foreach (var device in _deviceList)
            {
                device.SendTestByte = !device.SendTestByte;
            }
        }

        /// <summary>
        /// Stops and disposes both timers, closes the alarm and sets m_bTerminate, which ends the
        /// start thread after its current 100 ms step. It then stops every listed device and clears
        /// the list. Devices still queued are never started.
        /// </summary>
        public void Stop()
        {
            try
            {
                timerSearchCard.Stop();
                timerSearchCard.Dispose();
                timerIOCheck.Stop();
                timerIOCheck.Dispose();
                _Alarm.Close();
                m_logger.AddReportLog("DeviceController Stopping", 1);
                m_bTerminate = true;
                _deviceTimer.Enabled = false;
                timerSearchCard.Stop();
                timerIOCheck.Stop();
                foreach (var device in _deviceList)
                {
                    device.Stop(true);
                }
                _usbDeviceList?.Dispose();
                _deviceList.Clear();
                m_logger.AddReportLog("DeviceController Stopped Successfully", 1);
            }
            catch (Exception ex)
            {
                CMainControl.AddExceptionLog(ex.Message, 1);
            }
        }
        /// <summary>
        /// Pairs a queued device with whether its start should force a firmware download.
        /// </summary>
        private class CDeviceForDownloadFirmware
        {
            public bool _forceFirmwareDowload = false;
           public CDevice _device;
            public CDeviceForDownloadFirmware(CDevice device, bool bForceDownload)
            {
                _forceFirmwareDowload = bForceDownload;
                _device = device;
                
            }
        }
    }
}
