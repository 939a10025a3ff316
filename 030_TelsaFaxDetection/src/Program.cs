using System.ServiceProcess;

namespace TelsaFaxDetection
{
    /// <summary>
    /// Hands FaxService to the service control manager; the process is meant to be started as a
    /// Windows service.
    /// </summary>
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        static void Main()
        {
            ServiceBase[] ServicesToRun;
            ServicesToRun = new ServiceBase[] { new FaxService() };
            ServiceBase.Run(ServicesToRun);
        }
    }
}
