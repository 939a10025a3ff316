// Stand-in for FarsiLibrary (not served): FarsiLibrary.Utils.PersianDate with the Persian week-day names that
// 026 shows, taken from .NET's fa-IR culture.
using System.Globalization;
using System.Linq;

namespace FarsiLibrary.Utils
{
    public class PersianDate
    {
        public static class PersianWeekDayNames
        {
            /// <summary>The names from Saturday (0) to Friday (6), the order of the Persian week and of the suite's WeekDay column.</summary>
            public static string[] Default
            {
                get
                {
                    string[] names = new CultureInfo("fa-IR").DateTimeFormat.DayNames;
                    return Enumerable.Range(0, 7).Select(i => names[(i + 6) % 7]).ToArray();
                }
            }
        }
    }
}
