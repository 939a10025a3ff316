/*
 * Runs FormStoreFacture as a standalone Windows Forms program. The connection string, user id and
 * password come from the command line, and the connection and password also overwrite the shared
 * static fields before the form opens.
 */
using System;
using System.Windows.Forms;

namespace NordaVex
{
    static class Program
    {
        static public  string Con = "server=dbserver.example;uid=sa;pwd=<DB_PASSWORD>;Database=NorvivexCo";
        static public string Pass= "<ENCRYPTED_PASSWORD>";

        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Standalone run: the connection, the user's id and password come as arguments.
            if (args.Length < 3)
            {
                Console.Error.WriteLine("usage: NordaVex.exe <connection string> <user id> <password>");
                return;
            }
            Con = args[0];
            Pass = args[2];
            // int.Parse throws on a non-numeric user id, so no form opens.
            FormStoreFacture frm = new FormStoreFacture(Con, int.Parse(args[1]), Pass);
            if (!frm.IsDisposed)
                Application.Run(frm);
        }
    }
}
