using System;
using System.Windows.Forms;

namespace NordaVex
{
    static class Program
    {
        static public  string Con = "server=dbserver.example;uid=sa;pwd=<DB_PASSWORD>;Database=NorvivexCo";
        static public string Pass= "<ENCRYPTED_PASSWORD>";

        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Standalone run uses the built-in connection, fixed user ID 39955 and stored
            // password.
            FormStoreFacture frm = new FormStoreFacture(Con, 39955, Pass);
            // Skip Application.Run if the constructor already disposed the form.
            if (!frm.IsDisposed)
                Application.Run(frm);
        }
    }
}
