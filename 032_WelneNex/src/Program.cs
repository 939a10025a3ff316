/*
 * Hosts WelneNex as one service: Main hands a WelneNexService to ServiceBase.Run, which blocks
 * while the service runs; OnStart creates a CMainControl and calls its Start without keeping it,
 * and OnStop calls Stop on the static CMainControl.Mc.
 */
using System.ServiceProcess;

namespace WelneNex
{
    static class Program
    {
        /// <summary>
        /// The service's start: under the service manager, or mono-service here.
        /// </summary>
        static void Main()
        {
            ServiceBase[] ServicesToRun;
            ServicesToRun = new ServiceBase[]
            {
                new WelneNexService()
            };
            ServiceBase.Run(ServicesToRun);
        }
    }

    public class WelneNexService : ServiceBase
    {
        public WelneNexService()
        {
            ServiceName = "WelneNex";
        }

        protected override void OnStart(string[] args)
        {
            new CMainControl().Start();
        }

        protected override void OnStop()
        {
            CMainControl.Mc.Stop();
        }
    }
}
