/*
 * Builds, in code, a small centred tool window whose only content is a label filling it; it has no
 * close logic of its own, so the code that shows it must close it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace TorriNia.Common
{
    /// <summary>A small "please wait" window shown while a form loads its data.</summary>
    public class FormWait : Form
    {
        public FormWait()
        {
            Label label = new Label { Text = "لطفا صبر کنید ...", Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };
            Controls.Add(label);
            ClientSize = new Size(220, 60);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            Font = new Font("Tahoma", 8.25F);
        }
    }
}
