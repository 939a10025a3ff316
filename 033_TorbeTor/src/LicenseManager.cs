/*
 * Fetches a licence string for a machine code from a TCP licence server, and pings a configurable
 * host first as a connectivity gate. Both fetch methods follow the same path: check connectivity,
 * open a clsTcpClient to the configured server, send an encrypted request, disconnect, strip two
 * marker strings from the reply and decrypt it. GetLicenseFromInternet sends a trial request and
 * treats the decrypted text as the licence. GetLicenseByQuery sends a SQL statement and reads the
 * key from a JSON table inside an '@'-separated reply. Each reports its outcome through an int
 * code and a log string passed by reference.
 */
using System;
using System.Data;
using System.Linq;
using BRIREVEL;
using MSIEncryption;
using Newtonsoft.Json;

namespace TorbeTor
{
    public class LicenseManager
    {
        /*
         * Use the following codes to return from DLL
         * 0 : Successful
         * -1 : Failed
         * -2 : No Internet
         * -3 : Exception
         */
      
        // The licence server and the host pinged for the internet check: appSettings "LicenceServer",
        // "LicenceServerPort" and "InternetCheckHost" of the host's exe.config, defaults as written.
        private static int c_StaticPort = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings["LicenceServerPort"] ?? "1999");
        private static string c_StaticIp = System.Configuration.ConfigurationManager.AppSettings["LicenceServer"] ?? "203.0.113.10";
        private static string c_InternetCheckHost = System.Configuration.ConfigurationManager.AppSettings["InternetCheckHost"] ?? "8.8.8.8";

        /// <summary>
        /// Returns true only when a single ping to c_InternetCheckHost succeeds within 1000 ms; any
        /// exception, such as an unresolvable host, gives false instead of propagating.
        /// </summary>
        public static bool CheckInternet()
        {
            try
            {
                var ping = new System.Net.NetworkInformation.Ping();
                string host = c_InternetCheckHost; // default: Google Public DNS
                byte[] buffer = new byte[32];
                int timeout = 1000; // 1 second
                System.Net.NetworkInformation.PingOptions pingOptions = new System.Net.NetworkInformation.PingOptions();

                var reply = ping.Send(host, timeout, buffer, pingOptions);
                return reply.Status == System.Net.NetworkInformation.IPStatus.Success;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// On success strLicense receives the whole decrypted reply; on any other code it is left
        /// unchanged, so callers should check the return value first.
        /// </summary>
        public static int GetLicenseFromInternet(string strMachineCode, ref string strLicense, ref string strLog)
        {
            if (!CheckInternet())
            {
                strLog = "No Internet access.";
                return -2;
            }

            try
             {
                string strResponse = "";
                clsTcpClient myTcpClient = new clsTcpClient(c_StaticIp, c_StaticPort, true); ;

                // For machine code ABC the plain request is "GetTrial>ABC".
                string strQuery = "GetTrial>" + strMachineCode;
                myTcpClient.SendMsgAndWaitForResponse(clsStringCipher.Encrypt(strQuery, "ENCRYPTION_KEY_PLACEHOLDER"), ref strResponse);
                myTcpClient.Disconnect();

                // The two marker strings are removed because decryption runs on the remaining
                // text. An empty reply skips decryption, passes the error check and returns 0 with
                // an empty licence.
                strResponse = strResponse.Length == 0 ? "" : clsStringCipher.Decrypt(strResponse.Replace("New Client is connected", "")
                    .Replace("PACKET_FOR_CHECK_CONNECTION", ""), "ENCRYPTION_KEY_PLACEHOLDER");

                // A reply containing "error" in any letter case counts as a server failure and is
                // logged as received.
                if (strResponse.ToLower().Contains("error"))
                {
                    strLog = strResponse;
                    return -1;
                }

                strLicense = strResponse;

                strLog = "License retrieved successfully.";
                return 0;
            }
            catch (Exception ex)
            {
                strLog = "Exception: " + ex.Message;
                return -3;
            }
        }

        public static int GetLicenseByQuery(string strMachineCode, ref string strLicense, ref string strLog)
        {
            if (!CheckInternet())
            {
                strLog = "No Internet access.";
                return -2;
            }

            try
            {
                var dt = new DataTable();
                string strResponse = "";
                clsTcpClient myTcpClient = new clsTcpClient(c_StaticIp, c_StaticPort, true); ;

                // Single quotes in the machine code are doubled so the value stays inside its SQL
                // string literal; a null machine code becomes an empty string.
                var strSQL = @"SELECT TOP 1 LicenceKey FROM NorvivexLicences WHERE MachineCode = '" + (strMachineCode ?? "").Replace("'", "''") + @"' AND IsActive = 1";
                string strQuery = "QUERY>" + strSQL;
                myTcpClient.SendMsgAndWaitForResponse(clsStringCipher.Encrypt(strQuery, "ENCRYPTION_KEY_PLACEHOLDER"), ref strResponse);
                myTcpClient.Disconnect();

                strResponse = strResponse.Length == 0 ? "" : clsStringCipher.Decrypt(strResponse.Replace("New Client is connected", "")
                    .Replace("PACKET_FOR_CHECK_CONNECTION", ""), "ENCRYPTION_KEY_PLACEHOLDER");

                // A usable reply has exactly three '@'-separated parts, the third holding a
                // message or a JSON table. For example, x@y@[{"LicenceKey":"K1"}] yields K1. Any
                // other part count falls through to "Invalid format".
                var arr = strResponse.Split('@');
                if (arr.Length == 3)
                {
                    // The test scans the whole reply, not only the third part, so the word
                    // anywhere fails the call with arr[2] as the log.
                    if (strResponse.ToLower().Contains("error"))
                    {
                        strLog = arr[2];
                        return -1;
                    }

                    var responseValue = arr[2];
                    // JSON that does not parse, or a table without a LicenceKey column, throws,
                    // and the catch below turns that into -3.
                    dt = JsonConvert.DeserializeObject<DataTable>(responseValue);
                    if (dt.Rows.Count > 0)
                    {
                        strLicense = dt.Rows[0]["LicenceKey"].ToString();

                        strLog = "License found and retrieved successfully.";
                        return 0;
                    }

                    strLog = "No license found for this machine code.";
                    // -4 separates a well-formed reply with zero rows from a server error (-1).
                    return -4;
                }

                strLog = "Invalid format : " + strResponse; 

                return -1;
            }
            catch (Exception ex)
            {
                strLog = "Exception: " + ex.Message;
                return -3;
            }
        }
    }
}
