using System;
using System.Linq;
using System.Windows.Forms;

namespace TFLicenceGeneralTools
{
    public class clsDateTime
    {
        /// <summary>
        /// convert persian date to string
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public static string ConvertPersianDateToString(DateTime dt)
        {
            // Pads month and day to two digits but not the year, so 1393-2-5 becomes "1393/02/05"
            // and year 98 stays "98".
            return dt.Year.ToString() + "/" + ((dt.Month.ToString().Length == 1) ? "0" : "") + dt.Month.ToString() + "/" + ((dt.Day.ToString().Length == 1) ? "0" : "") + dt.Day.ToString(); 
        }
        /// <summary>
        /// convert gorgian date to string
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public static string ConvertGorgianDateToString(DateTime dt)
        {
            return dt.Year.ToString() + "/" + ((dt.Month.ToString().Length == 1) ? "0" : "") + dt.Month.ToString() + "/" + ((dt.Day.ToString().Length == 1) ? "0" : "") + dt.Day.ToString(); 
        }
        /// <summary>
        /// convert from sring (like 15/11/1393) to persian date
        /// </summary>
        /// <param name="strDt"></param>
        /// <returns></returns>
        public static DateTime ConvertStringToPersianDate(string strDt)
        {
            System.Globalization.PersianCalendar persian = new System.Globalization.PersianCalendar(); 
            try
            {
                string str = strDt;
                string[] dateParts = str.Split('/', '-');
                // Parts are read as day/month/year, so "15/11/1393" gives Persian year 1393, month
                // 11, day 15; '-' is accepted as a separator too.
                DateTime d = persian.ToDateTime(Convert.ToInt32(dateParts[2]), Convert.ToInt32(dateParts[1]), Convert.ToInt32(dateParts[0]), 0, 0, 0, 0);
                return d;
            }
            catch
            {
                // Any parse or range failure shows a message and falls back to today's date at
                // midnight instead of throwing.
                MessageBox.Show("تاریخ داخل لایسنس اشتباه است - از تاریخ امروز استفاده شد"); 
                System.Globalization.PersianCalendar pcDt = new System.Globalization.PersianCalendar();
                DateTime dtCurrent = DateTime.Now;
                int nYear = pcDt.GetYear(dtCurrent);
                int nMonth = pcDt.GetMonth(dtCurrent);
                int nDay = pcDt.GetDayOfMonth(dtCurrent);
                // pt holds today's Persian year, month and day as a Gregorian date, which the next
                // line converts back through the Persian calendar.
                DateTime pt = pcDt.ToDateTime(nYear, nMonth, nDay, 0, 0, 0, 0);
                return persian.ToDateTime(pt.Year, pt.Month, pt.Day, 0, 0, 0, 0);  
            }
        }
        /// <summary>
        /// convert from string (like 1989/02/01) to gorgian date
        /// </summary>
        /// <param name="strDt"></param>
        /// <returns></returns>
        public static DateTime ConvertStringToGorgianDate(string strDt)
        {
            // Only '/' is accepted here, in year/month/day order; any other part count returns the
            // current time, not midnight.
            string[] dateParts = strDt.Split('/');
            if (dateParts.Length == 3)
            {
                DateTime d = new DateTime(Convert.ToInt32(dateParts[0]), Convert.ToInt32(dateParts[1]), Convert.ToInt32(dateParts[2]));
                return d;
            }
            return DateTime.Now;
        }
        /// <summary>
        /// convert gorgian date to persian date
        /// </summary>
        /// <param name="gDt"></param>
        /// <returns></returns>
        public static DateTime ConvertGorgianDateToPersianDate(DateTime gDt)
        {
            System.Globalization.PersianCalendar persian = new System.Globalization.PersianCalendar(); 
            // The result carries Persian year, month and day inside a Gregorian DateTime, so it is
            // only meaningful when passed back to ConvertPersianDateToGorgianDate or formatted.
            DateTime d = new DateTime(persian.GetYear(gDt), persian.GetMonth(gDt), persian.GetDayOfMonth(gDt));
            return d;
        }
        /// <summary>
        /// convert persian date to gorgian date
        /// </summary>
        /// <param name="pDt"></param>
        /// <returns></returns>
        public static DateTime ConvertPersianDateToGorgianDate(DateTime pDt)
        {
            System.Globalization.PersianCalendar persian = new System.Globalization.PersianCalendar(); 
            // Expects a DateTime built as above, whose fields hold Persian values; the time of day
            // is kept.
            return persian.ToDateTime(pDt.Year, pDt.Month, pDt.Day, pDt.Hour, pDt.Minute, pDt.Second, pDt.Millisecond); 
        }
        /// <summary>
        /// return the same day next week in gorgian date
        /// </summary>
        /// <returns></returns>
        public static DateTime GetNextWeekInGorgianDate()
        {
            int dow = (int)DateTime.Now.DayOfWeek;
            // startOfWeek minus dow is always 7, so this returns the current moment plus seven
            // days.
            int startOfWeek = (dow + 7);
            return DateTime.Now.AddDays(startOfWeek - dow);
        }

        /// <summary>
        /// return the same day next week in persian date
        /// </summary>
        /// <returns></returns>
        public static DateTime GetNextWeekInPersianDate()
        {
            int dow = (int)DateTime.Now.DayOfWeek;
            int startOfWeek = (dow + 7);
            return ConvertGorgianDateToPersianDate(DateTime.Now.AddDays(startOfWeek - dow));
        }
    }
}
