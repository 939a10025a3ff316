// Stand-in for Atf.UI (not served): the date picker DateTimeSelector of 007 and 022, a WinForms DateTimePicker whose
// Value is a nullable date, as its callers read and set it (022 turns it into a Persian date itself).
using System;
using System.Windows.Forms;

namespace Atf.UI
{
    public class DateTimeSelector : DateTimePicker
    {
        /// <summary>The picked date; setting null leaves the picker as it is.</summary>
        public new DateTime? Value
        {
            get { return base.Value; }
            set { if (value.HasValue) base.Value = value.Value; }
        }
    }
}
