/*
 * Opens a frmReporter, passing every argument through unchanged, as a modal dialog.
 */
namespace DallaNor
{
    public class clsMain
    {
        public void FuncMain(string strConnectionString, eVersion version ,
                             bool bGetCity,bool bGetCompanyPerson, bool bGetCartabl)
        {
            frmReporter oFrm = new frmReporter(strConnectionString,version,bGetCity,bGetCompanyPerson, bGetCartabl);
            // Blocks until the form closes, so FuncMain returns only after that.
            oFrm.ShowDialog();
        }
    }
}
