// Stand-in for Windows' calculator (calc.exe), which 006 BravoVio's "ماشین حساب" button starts: one line for an
// arithmetic expression (+ - * / and brackets) and its value.
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace Calculator
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            var frm = new Form { Text = "Calculator", ClientSize = new Size(300, 60) };
            var txt = new TextBox { Name = "txtExpression", Dock = DockStyle.Top };
            var lbl = new Label { Name = "lblValue", Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleRight };
            txt.KeyDown += (s, e) =>
            {
                if (e.KeyCode != Keys.Enter) return;
                try { lbl.Text = Convert.ToString(new DataTable().Compute(txt.Text, null)); }
                catch (Exception ex) { lbl.Text = ex.Message; }
            };
            frm.Controls.Add(lbl);
            frm.Controls.Add(txt);
            Application.Run(frm);
        }
    }
}
