using System;
using System.Windows.Forms;

namespace TFUITable
{
    /// <summary>The buttons of the tables whose foreign keys point at the active table, one a table.</summary>
    public class ucAllFKButton : UserControl
    {
        FlowLayoutPanel m_Panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoScroll = true };

        public ucAllFKButton()
        {
            Controls.Add(m_Panel);
        }

        public void AddButton(string strText, EventHandler click)
        {
            Button btn = new Button { Text = strText, Width = 120 };
            btn.Click += click;
            m_Panel.Controls.Add(btn);
        }
    }
}
