// Generals.Threads: the log types of the packet threads (written from the calls of 032 WelneNex, which
// pass them as the level of BriraTix.clsLog's Add*Log).
namespace Generals.Threads
{
    public class CLog
    {
        public enum eLogType { MSG = 1, Comm = 2 }
    }
}
