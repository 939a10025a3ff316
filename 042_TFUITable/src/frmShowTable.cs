using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace TFUITable
{
    /// <summary>The viewer's window: one tab per input table (its id in the framework metadata and a condition).</summary>
    public class frmShowTable : Form
    {
        public frmShowTable(string strConnectionString, List<clsInput> listInput)
        {
            ClientSize = new Size(900, 560);
            Font = new Font("Tahoma", 8.25F);
            RightToLeft = RightToLeft.Yes;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "جدول";
            Controls.Add(new ucTableManager(strConnectionString, listInput));
        }
    }
}
