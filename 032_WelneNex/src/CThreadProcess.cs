/*
 * Runs one device's processing loop on a dedicated highest-priority thread. The constructor takes
 * a reader on the device's write buffer and prepares three TCP servers, each sending from its own
 * write buffer. Start opens the servers on the device's configured ports and then starts the
 * thread. The thread drains whole frames from the reader, cuts each into 128-byte packets, one per
 * buffer channel whose Information is 1, and hands them to the device's message processor. Stop
 * sets the shared terminate flag and closes the buffers and servers; the thread frees its reader
 * when its loop ends normally.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using Generals;
using LanriLio;
using Network;
using Generals.Models;

namespace WelneNex
{
    public class CThreadProcess
    {
        private const int SyncValue = 3359795;

        #region Fields

        private readonly CDevice _device;
        private readonly Thread _thread;
        private bool _terminated;

        private readonly CReadBuffer _deviceReadBuffer;
        private readonly CGenericWriteBuffer<CBytePacket> _mipsSendDataWriteBuffer;
        private readonly CGenericWriteBuffer<CBytePacket> _dataReadySendDataWriteBuffer;
        private readonly CGenericWriteBuffer<CBytePacket> _rdDiffSendDataWriteBuffer;
        private readonly CByteTrdTCPServer _mipsTcpServer;
        private readonly CByteTrdTCPServer _dataReadyTcpServer;
        private readonly CByteTrdTCPServer _rdDiffTcpServer;
        #endregion

        #region Properties 

        /// <summary>
        /// Read by the worker thread and written by Start and Stop on other threads, so both sides
        /// go through _terminateLock.
        /// </summary>
        private bool Terminated
        {
            get
            {
                lock (_terminateLock)
                {
                    return _terminated;
                }
            }
            set
            {
                lock (_terminateLock)
                {
                    _terminated = value;
                }
            }
        }

        #endregion  Properties 

        private readonly object _terminateLock = new object();


        List<CBufferProcessor> m_listbuffProcessor = new List<CBufferProcessor>();

        /// <summary>
        /// Holds only the channel model; the list is filled once at the start of ThreadBody and is
        /// used to check that a channel has an entry.
        /// </summary>
        class CBufferProcessor
        {
            public BuffChannelModel m_Buff;

            public CBufferProcessor(CDevice d, BuffChannelModel buff)
            {
                m_Buff = buff;
            }
        }

        private CInfMessageExecuter _messageExecuter;
        #region Ctor && Dtor

        public CThreadProcess(CDevice device)
        {
            _device = device;
            // Created once here, so a repeated Start cannot run the thread again and ends in Fail.
            _thread = new Thread(ThreadBody) {Priority = ThreadPriority.Highest, Name = "CThreadProcess: "+ _device.DeviceInfo.UsbId};
             _messageExecuter = new CInfMessageExecuter(device);
            _deviceReadBuffer = new CReadBuffer(); 
            // Takes a reader from the device write buffer before Start; ThreadBody returns it
            // through FreeReader when its loop ends.
            _deviceReadBuffer = _device.DeviceWriteBuffer.CreateReader();
            _deviceReadBuffer.Init();

            // Each server gets its own buffer, set up with Init(1000), and receives it in Start.
            _mipsSendDataWriteBuffer = new CGenericWriteBuffer<CBytePacket>();
            _mipsSendDataWriteBuffer.Init(1000);
            _dataReadySendDataWriteBuffer = new CGenericWriteBuffer<CBytePacket>();
            _dataReadySendDataWriteBuffer.Init(1000);
            _rdDiffSendDataWriteBuffer = new CGenericWriteBuffer<CBytePacket>();
            _rdDiffSendDataWriteBuffer.Init(1000);

            _mipsTcpServer = new CByteTrdTCPServer();
            // The same four handlers serve all three servers.
            _mipsTcpServer.OnClientConnected += OnClientConnected;
            _mipsTcpServer.OnClientDisconnected += OnClientDisconnected;
            _mipsTcpServer.OnDataReceived += OnDataReceived;
            _mipsTcpServer.OnLog += TcpServerOnLog;

            _dataReadyTcpServer = new CByteTrdTCPServer();
            _dataReadyTcpServer.OnClientConnected += OnClientConnected;
            _dataReadyTcpServer.OnClientDisconnected += OnClientDisconnected;
            _dataReadyTcpServer.OnDataReceived += OnDataReceived;
            _dataReadyTcpServer.OnLog += TcpServerOnLog;

            _rdDiffTcpServer = new CByteTrdTCPServer();
            _rdDiffTcpServer.OnClientConnected += OnClientConnected;
            _rdDiffTcpServer.OnClientDisconnected += OnClientDisconnected;
            _rdDiffTcpServer.OnDataReceived += OnDataReceived;
            _rdDiffTcpServer.OnLog += TcpServerOnLog;
        }
        #endregion Ctor

        #region Methods
        public CallResult Start()
        {
            try
            {
                CMainControl.AddReportLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - Process Thread Started");
                Terminated = false;
                // Servers start in the order mips, data ready, rd diff; the first failure returns
                // Fail before the timer call and the thread start.
                if (!_mipsTcpServer.Start(string.Empty, _device.DeviceInfo.MipsTcpPort, _mipsSendDataWriteBuffer))
                {
                    CMainControl.AddErrorLog("Starting Mips TCPServer");
                    return CallResult.Fail;
                }
                if (!_dataReadyTcpServer.Start(string.Empty, _device.DeviceInfo.DataReadyTcpPort, _dataReadySendDataWriteBuffer))
                {
                    CMainControl.AddErrorLog("Starting Data Ready TCPServer");
                    return CallResult.Fail;
                }
                if (!_rdDiffTcpServer.Start(string.Empty, _device.DeviceInfo.RdDiffTcpPort, _rdDiffSendDataWriteBuffer))
                {
                    CMainControl.AddErrorLog("Starting USB Speed TCPServer");
                    return CallResult.Fail;
                }
                WinApi.TimeBeginPeriod(8);
                _thread.Start();
                return CallResult.Ok;
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - {e.Message}");
                return CallResult.Fail;
            }
           
        }

        private void ThreadBody()
        {
            try
            {
              
                
                // Only channels with Information 1 are processed, in ascending RealMapChannelId
                // order; that order sets the index passed with each packet.
                var deviceBuffInfo = _device.DeviceInfo.ReadBuffChList.Where(d => d.Information == 1).OrderBy(d => d.RealMapChannelId).ToList();
                foreach (var buffChannel in deviceBuffInfo)
                {
                    m_listbuffProcessor.Add(new CBufferProcessor(_device, buffChannel));
                }
               
                // Frame size in bytes: OutBuffSize 2 and InBuffSize 128 give 2 * 256 + 128 = 640.
                var iDeviceSize = (int) (_device.DeviceInfo.OutBuffSize * 256 + _device.DeviceInfo.InBuffSize);

                while (!Terminated)
                {
                    // A fresh frame array for each pass of the outer loop, reused by every Pop in
                    // the inner loop.
                    var deviceBuffer = new byte[iDeviceSize];

                    // Pops whole frames until the reader reports anything other than
                    // QUEUE_NOERROR; the thread then sleeps 12 ms and checks Terminated again.
                    while (_deviceReadBuffer.Pop(ref deviceBuffer, iDeviceSize) == CWriteBuffer.QUEUE_NOERROR)
                    {
                        //process packet
                        byte bInfIndex = 0;
                        // bInfIndex is the channel's position in the sorted list, not its
                        // BufferIndex, and it advances even when no processor matches.
                        foreach (var buffChannel in deviceBuffInfo.ToList())
                        {
                            var buffProcessor = m_listbuffProcessor.FirstOrDefault(d => d.m_Buff.BufferIndex == buffChannel.BufferIndex);
                            if (buffProcessor != null)
                            {
                                var packet = new byte[128];
                                try
                                {
                                    // The packet offset is BufferIndex * 128, so BufferIndex 3
                                    // copies bytes 384 to 511. An offset past the end of the frame
                                    // throws, which is caught below.
                                    Array.Copy(deviceBuffer, (buffChannel.BufferIndex * 128), packet, 0, 128);

                                    _device.m_msgProcessor.ProcessMessage_WithoutDD(packet, bInfIndex);
                                }
                                catch (Exception e)
                                {
                                    CMainControl.AddExceptionLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - (1) {e.Message}");
                                    // After a failed copy or processing step, the channel's two
                                    // inf indexes are set to -1 and the loop goes on with the next
                                    // channel.
                                    buffChannel.FirstInfIndex = -1;
                                    buffChannel.SecondInfIndex = -1;
                                }
                            }
                            bInfIndex++;
                        }
                    }
                    Thread.Sleep(12);
                }

                // Reached only when the loop ends without an exception.
                _device.DeviceWriteBuffer.FreeReader(_deviceReadBuffer);
            }
            catch(Exception ex)
            {
                CMainControl.AddExceptionLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - (2) {ex.Message}");
            }
        }
        /// <summary>
        /// These handlers have empty bodies, so client connections, received data and server log
        /// entries cause no action.
        /// </summary>
        protected void OnClientConnected(CByteTCPConnectedClient client)
        {
        }
        protected void OnClientDisconnected(CByteTCPConnectedClient client)
        {
        }
        protected void OnDataReceived(byte[] buf, int packetSize, CByteTCPConnectedClient client)
        {
        }
        private void TcpServerOnLog(CLogInfo logInfo)
        {
        }

        /// <summary>
        /// Does not wait for the thread, which leaves its loop after its current drain and 12 ms
        /// sleep.
        /// </summary>
        public CallResult Stop()
        {
            try
            {
                Terminated = true;
                // Buffers are marked done before the servers drop their clients and stop.
                _mipsSendDataWriteBuffer.Done();
                _dataReadySendDataWriteBuffer.Done();
                _rdDiffSendDataWriteBuffer.Done();
                _mipsTcpServer.DisconnectAllClients();
                _mipsTcpServer.Stop();
                _dataReadyTcpServer.DisconnectAllClients();
                _dataReadyTcpServer.Stop();
                _rdDiffTcpServer.DisconnectAllClients();
                _rdDiffTcpServer.Stop();
                return CallResult.Ok;
            }
            catch (Exception e)
            {
                CMainControl.AddExceptionLog($@"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - {e.Message}");
                return CallResult.Fail;
            }
        }
        #endregion Method
    }
}
