/*
 * Data holders for log output: LogModel carries one formatted entry and prints it as a
 * space-joined line, and SenderInfoModel prints the calling class and method as a bracketed,
 * fixed-width sender column.
 */
using Generals;

namespace LogService
{
    public class LogModel
    {
        public string LogTime { get; set; }
        public CLogType.LogType LogType { get; set; }
        public string LogTypeStr { get; set; }
        public string Sender { get; set; }
        public string Log { get; set; }

        public override string ToString()
        {
            return LogTime + " " + LogTypeStr + " " + Sender + " " + Log;
        }
    }

    public class SenderInfoModel
    {
        public string MethodName { get; set; }
        public string ClassName { get; set; }
        public string ExtraInfo { get; set; }

        public override string ToString()
        {
            string rVal = "[" + ClassName + "].[" + MethodName + "]";

            if (ExtraInfo != null)
                rVal += "[" + ExtraInfo + "]";

            // Example: ClassName "Worker", MethodName "Run" and no ExtraInfo give "[Worker].[Run]"
            // padded to 100 characters; PadRight never truncates, so longer senders stay whole.
            return rVal.PadRight(100);
        }
    }
}
