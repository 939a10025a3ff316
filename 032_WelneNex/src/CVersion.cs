/*
 * Holds the program's version number as one integer compile-time constant.
 */
namespace WelneNex
{
    public class CVersion
    {
        public const int m_iVersion = 14000505;
    }
}
