/*
 * Wraps one CDevice and builds firmware and program file paths in a dxs folder beside the
 * assembly, logging each step with the device's card jumper and USB id. The firmware path is
 * handed to the device's DownloadFirmware; the program path is only checked and logged.
 */
using System.IO;
using Generals;
using LanriLio;
using WelneNex.Services;

namespace WelneNex
{
    public class CInfMessageExecuter
    {
        private readonly CDevice _device;

        public CInfMessageExecuter(CDevice device)
        {
            _device = device;
        }

        private void DownloadFirmware(int firmwareNumber)
        {
            // The number is zero-padded to at least two digits: 7 gives dls07.dxs and 123 gives
            // dls123.dxs.
            var filePath = $"{LocationService.GetAssemblyPath()}\\dxs\\dls{firmwareNumber.ToString().PadLeft(2, '0')}.dxs";
            if (!File.Exists(filePath))
            {
                CMainControl.AddErrorLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - Firmware File Does not Exists");
            }
            // A missing file is only logged; control still reaches this call with the same path.
            _device.DownloadFirmware(filePath);
            CMainControl.AddReportLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - Firmware Downloaded Successfully. Firmware Number: {firmwareNumber}");
        }
        private void DownloadProgram(int programNumber, int tmsNumber)
        {
            // Uses the same dls file pattern as the firmware path, numbered by programNumber;
            // tmsNumber appears only in the report log.
            var filePath = $"{LocationService.GetAssemblyPath()}\\dxs\\dls{programNumber.ToString().PadLeft(2, '0')}.dxs";
            if (!File.Exists(filePath))
            {
                CMainControl.AddErrorLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - Program File Does not Exists");
            }
            CMainControl.AddReportLog($"CardJumper: {CGeneral.ConvertToHex(_device.DeviceInfo.CardJumper_UInt64)} UsbId: {_device.DeviceInfo.UsbId} - Program Downloaded Successfully. Program Number: {programNumber} TMS Number: {tmsNumber}");
        }
    }
}
