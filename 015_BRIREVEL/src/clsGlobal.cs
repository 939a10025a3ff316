/*
 * Holds the password prompt text that clsTcpClient matches against received lines.
 */
namespace BRIREVEL
{
    class clsGlobal
    {
        public static string g_cEnterPass = "Enter Password : ";

    }
}
