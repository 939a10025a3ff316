using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace MachineCodeGenerator
{
    /// <summary>
    /// The code that binds a licence to this machine: a hash of the machine's identity as Linux
    /// offers it (the machine id and the processor model), so it stays the same across runs.
    /// </summary>
    public static class CodeGenerator
    {
        private static readonly string[] m_arrMachineIdFiles = { "/etc/machine-id", "/var/lib/dbus/machine-id" };

        public static string GeneratedCode()
        {
            string strMachineId = m_arrMachineIdFiles.Where(File.Exists).Select(f => File.ReadAllText(f).Trim()).FirstOrDefault(s => s.Length > 0)
                                  ?? Environment.MachineName;
            string strCpu = File.Exists("/proc/cpuinfo")
                ? File.ReadLines("/proc/cpuinfo").FirstOrDefault(l => l.StartsWith("model name")) ?? ""
                : "";
            using (SHA256 sha = SHA256.Create())
            {
                byte[] arrHash = sha.ComputeHash(Encoding.UTF8.GetBytes(strMachineId + "|" + strCpu));
                string strHex = BitConverter.ToString(arrHash, 0, 10).Replace("-", "");
                return string.Join("-", Enumerable.Range(0, 5).Select(i => strHex.Substring(i * 4, 4)));
            }
        }
    }
}
