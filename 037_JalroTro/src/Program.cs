using System.ServiceProcess;
using System.Windows.Forms;

namespace JalroTro
{
    static class Program
    {
        /// <summary>The service (mono-service JalroTro.exe); with the argument "debug", its debug window FrmMain.</summary>
        static void Main(string[] args)
        {
            if (args.Length > 0 && args[0] == "debug")
                Application.Run(new FrmMain());
            else
                ServiceBase.Run(new JalroTro());
        }
    }
}
