using System;
using System.Windows.Forms;

namespace TorriNia
{
    static class Program
    {
        /// <summary>TorriNia.exe: the store program's main window, on the connections of TorriNia.exe.config.</summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain());
        }
    }
}
