namespace NordaVex
{
    public class HighLevelDll
    {

        /// <summary>
        /// Plug-in entry point; forwards arguments unchanged and returns clsNordaVex's result.
        /// </summary>
        public int Main(string sConnectionString, int iUsreID, string sPassword)
        { 
            clsNordaVex dll = new clsNordaVex();
            return dll.Main(sConnectionString, iUsreID, sPassword);
        }
    }
}
