/*
 * Integer codes stored in the IsFax column by ClassifyCalls through SetIsFax.
 */
namespace TelsaFaxDetection
{
    class clsIsFaxStatus
    {
        public const int m_cNoFax = 0;
        public const int m_cIsFax = 1;
        public const int m_cError = 2;
        public const int m_cNoFaxSetting = -1;
    }
}
