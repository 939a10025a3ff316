/*
 * Saves the links' settings as XML and reads them back. CreateSettingFile builds one element per
 * serial-port or TCP control from that control's getters, and LoadSettingFile builds new controls
 * from those attributes. The attribute names in the two methods must match, because the file is
 * the only thing passed between a save and a later load.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace RalmeTro
{
    /// <summary>
    /// The settings file of the links: one SerialPort or Tcp element per link, its settings as attributes.
    /// </summary>
    public static class clsFileSetting
    {
        /// <summary>
        /// Replaces any file at strPath. SerialPort elements are written before Tcp elements under
        /// one root.
        /// </summary>
        public static void CreateSettingFile(string strPath, List<ucSerialPort> arrSerialPort, List<ucTcp> arrTcp)
        {
            // Creates the folder first so that Save does not fail on a path whose folder does not
            // exist yet. CreateDirectory does nothing if the folder is already there.
            Directory.CreateDirectory(Path.GetDirectoryName(strPath));
            // IsActive, Dtr and Rts are saved as 1 or 0. Handshake, parity and stop bits are saved
            // as list indexes, because that is what the getters return.
            new XElement("CallCenterPhysicalLayer",
                arrSerialPort.Select(s => new XElement("SerialPort", new XAttribute("RecordId", s.RecordId), new XAttribute("Sequence", s.Sequence),
                    new XAttribute("ComputerName", s.GetComputerName()), new XAttribute("IsActive", s.GetIsActive()), new XAttribute("PortName", s.GetPortName()),
                    new XAttribute("BaudRate", s.GetBaudRate()), new XAttribute("DataBit", s.GetDataBit()), new XAttribute("HandShake", s.GetHandShake()),
                    new XAttribute("Parity", s.GetParity()), new XAttribute("StopBit", s.GetStopBit()), new XAttribute("Dtr", s.GetDtr()), new XAttribute("Rts", s.GetRts()))),
                arrTcp.Select(t => new XElement("Tcp", new XAttribute("RecordId", t.RecordId), new XAttribute("Sequence", t.Sequence),
                    new XAttribute("ComputerName", t.GetComputerName()), new XAttribute("IsActive", t.GetIsActive()), new XAttribute("ServerIP", t.GetServerIP()),
                    new XAttribute("Port", t.GetPort()), new XAttribute("Password", t.GetPassword())))).Save(strPath);
        }

        /// <summary>
        /// Adds a control for each link of the file; a missing file adds none.
        /// </summary>
        public static void LoadSettingFile(string strPath, ref List<ucSerialPort> arrSerialPort, ref List<ucTcp> arrTcp)
        {
            // A missing file leaves both lists as the caller passed them.
            if (!File.Exists(strPath))
                return;
            XElement root = XElement.Load(strPath);
            // The explicit casts throw on a missing or non-numeric attribute, so a damaged file
            // can stop the load after some controls were already added. IsActive counts as true
            // only when it equals 1.
            foreach (XElement e in root.Elements("SerialPort"))
                arrSerialPort.Add(new ucSerialPort((string)e.Attribute("ComputerName"), (int)e.Attribute("IsActive") == 1, (string)e.Attribute("RecordId"), (int)e.Attribute("Sequence"),
                    (string)e.Attribute("PortName"), (int)e.Attribute("BaudRate"), (int)e.Attribute("DataBit"), (int)e.Attribute("HandShake"), (int)e.Attribute("Parity"),
                    (int)e.Attribute("StopBit"), (int)e.Attribute("Dtr"), (int)e.Attribute("Rts")));
            // The Tcp constructor takes Sequence before RecordId, the reverse of the serial
            // constructor's order. Port is read back as a string.
            foreach (XElement e in root.Elements("Tcp"))
                arrTcp.Add(new ucTcp((string)e.Attribute("ComputerName"), (int)e.Attribute("IsActive") == 1, (int)e.Attribute("Sequence"), (string)e.Attribute("RecordId"),
                    (string)e.Attribute("ServerIP"), (string)e.Attribute("Port"), (string)e.Attribute("Password")));
        }
    }
}
