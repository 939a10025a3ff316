/*
 * Opens FormStoreFacture without blocking and returns 0 at once, skipping Show if construction
 * already disposed the form.
 */
namespace NordaVex
{
    public class clsNordaVex
    {
       
        public int Main(string sConnectionString, int iUsreID, string sPassword)
        {
            FormStoreFacture f1 = new FormStoreFacture(sConnectionString, iUsreID, sPassword);
            if (!f1.IsDisposed)
                f1.Show();
            return 0;
        }
    }
}
