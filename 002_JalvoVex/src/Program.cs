using System.ServiceProcess;

namespace JalvoVex
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        static void Main()
        {
            ServiceBase[] ServicesToRun;
            ServicesToRun = new ServiceBase[] 
			{ 
				new svrTelsaCallCenterPhsicalLayer() 
			};
            ServiceBase.Run(ServicesToRun);
        }
    }
}
