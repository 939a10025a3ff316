/*
 * Holds the process-wide log and its module id.
 */
namespace AllaRo
{
    public static class clsGlobal
    {
        public const int m_LogModuleId = 2007;
        public static BriraTix.clsLog m_LogFile;
    }
}
