/*
 * Runs the editor as a standalone process, taking the connection string, user ID and password from
 * the command line, and starts the message loop only if the login check left the form open.
 */
using System;
using System.Windows.Forms;
using GarveRen;
namespace GarveRen
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
        // Arguments are positional. Fewer than three throws IndexOutOfRangeException, and a
        // non-numeric second argument makes int.Parse throw FormatException.
        string sConnectionString=args[0];
        int iUsreID=int.Parse(args[1]);
        string sPassword= args[2];
                                                                                                             
          Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
       FormStoreIOTypes formStoreIOTypes = new FormStoreIOTypes(sConnectionString, iUsreID, sPassword);
                  if (!formStoreIOTypes.IsDisposed)
                {
                    Application.Run(formStoreIOTypes);
                }
        }
    }
}
