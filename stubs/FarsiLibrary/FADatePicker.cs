// Stand-in for FarsiLibrary (not served): FarsiLibrary.Win's Persian date picker and its date-picker grid column, as
// 039 uses them, over .NET's PersianCalendar: a date shows and is typed as yyyy/MM/dd of the Persian calendar.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using FarsiLibrary.Win.Enums;

namespace FarsiLibrary.Win.Enums
{
    public enum ThemeTypes { Office2000, Office2003, Office2007Blue, WindowsXP, Custom }
}

namespace FarsiLibrary.Win.Controls
{
    static class clsPersian
    {
        static readonly PersianCalendar m_Calendar = new PersianCalendar();

        public static string Format(DateTime d)
        {
            return string.Format("{0:0000}/{1:00}/{2:00}", m_Calendar.GetYear(d), m_Calendar.GetMonth(d), m_Calendar.GetDayOfMonth(d));
        }

        public static DateTime Parse(string s)
        {
            string[] parts = s.Trim().Split('/');
            return m_Calendar.ToDateTime(int.Parse(parts[0]), int.Parse(parts[1]), int.Parse(parts[2]), 0, 0, 0, 0);
        }
    }

    /// <summary>A box that holds a Persian date or nothing (IsNull).</summary>
    public class FADatePicker : TextBox
    {
        public ThemeTypes Theme { get; set; }

        public FADatePicker()
        {
            TextAlign = HorizontalAlignment.Center;
        }

        [Browsable(false)]
        public bool IsNull
        {
            get { return Text.Trim().Length == 0; }
        }

        /// <summary>The picked date (DateTime.MinValue when none is picked); setting it shows the date.</summary>
        [Browsable(false)]
        public DateTime SelectedDateTime
        {
            get { return IsNull ? DateTime.MinValue : clsPersian.Parse(Text); }
            set { Text = clsPersian.Format(value); }
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            DateTime d;
            if (!IsNull && !TryParse(Text, out d)) e.Cancel = true;
            base.OnValidating(e);
        }

        static bool TryParse(string s, out DateTime d)
        {
            try { d = clsPersian.Parse(s); return true; }
            catch (Exception) { d = DateTime.MinValue; return false; }
        }
    }

    /// <summary>A grid column whose cells show their DateTime values as Persian dates.</summary>
    public class DataGridViewFADateTimePickerColumn : DataGridViewColumn
    {
        public DataGridViewFADateTimePickerColumn() : base(new DataGridViewFADateTimePickerCell()) { }

        public DateTime SelectedDateTime { get; set; }
        public ThemeTypes Theme { get; set; }
        public StringAlignment HorizontalAlignment { get; set; }
        public StringAlignment VerticalAlignment { get; set; }
    }

    public class DataGridViewFADateTimePickerCell : DataGridViewTextBoxCell
    {
        protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle,
            TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
        {
            if (value is DateTime) return clsPersian.Format((DateTime)value);
            return base.GetFormattedValue(value, rowIndex, ref cellStyle, valueTypeConverter, formattedValueTypeConverter, context);
        }
    }
}
