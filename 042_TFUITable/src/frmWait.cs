/*
 * Builds a fixed, centred tool window whose only content is a label filling it; nothing here
 * closes it, so whoever shows it must close it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace TFUITable
{
    /// <summary>A small "please wait" window shown while the tables load.</summary>
    public class frmWait : Form
    {
        public frmWait()
        {
            Controls.Add(new Label { Text = "لطفا صبر کنید ...", Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter });
            ClientSize = new Size(220, 60);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            Font = new Font("Tahoma", 8.25F);
        }
    }
}
