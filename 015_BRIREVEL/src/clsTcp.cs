// The client of the vendor's licence server (041's remote licence table and trial request), written from its
// callers: one encrypted line per request over clsTcpClient in handshake mode, the protocol of 033's
// LicenseManager ("QUERY>" + sql, "GetTrial>" + machine code; a reply holding "error" is a refusal).
// The server's address and port are the appSettings "LicenceServer" and "LicenceServerPort" of the host's
// exe.config (default: the vendor's address, as in 033).
using System;
using System.Configuration;
using System.Data;
using BriraTix;
using MSIEncryption;
using Newtonsoft.Json;

namespace BRIREVEL
{
    public class clsTcp
    {
        public static class clsClient
        {
            /*
             * Return codes, as 033's LicenseManager:
             * 0 : Successful
             * -1 : Failed (the server refused or the reply is not understood)
             * -2 : No Internet (the licence server can't be reached)
             * -3 : Exception
             */
            public static string m_strServer = ConfigurationManager.AppSettings["LicenceServer"] ?? "203.0.113.10";
            public static int m_iPort = Convert.ToInt32(ConfigurationManager.AppSettings["LicenceServerPort"] ?? "1999");

            const string m_cKey = "ENCRYPTION_KEY_PLACEHOLDER";
            static clsLog m_logger = new clsLog("BRIREVEL_LicenceClient", false);

            static string WithoutGreeting(string strReply)
            {
                return strReply.Replace("New Client is connected", "").Replace("PACKET_FOR_CHECK_CONNECTION", "");
            }

            /// <summary>
            /// Sends one request and gives the decrypted reply in strResponse.
            /// </summary>
            static int Request(string strRequest, ref string strResponse, ref string strLog)
            {
                try
                {
                    clsTcpClient myTcpClient = new clsTcpClient(m_strServer, m_iPort, true);
                    if (!myTcpClient.Connected())
                    {
                        myTcpClient.Dispose();
                        strLog = "No Internet access: the licence server " + m_strServer + ":" + m_iPort + " can't be reached.";
                        return -2;
                    }
                    string strReply = "";
                    myTcpClient.SendMsgAndWaitForResponse(clsStringCipher.Encrypt(strRequest, m_cKey), ref strReply);
                    // A server that answers later than SendMsgAndWaitForResponse reads is waited for a while longer.
                    for (int i = 0; i < 3 && WithoutGreeting(strReply).Length == 0; i++)
                        strReply += myTcpClient.ReceiveResponse(2000).Replace("\r", "").Replace("\n", "");
                    myTcpClient.Disconnect();

                    strReply = WithoutGreeting(strReply);
                    strResponse = strReply.Length == 0 ? "" : clsStringCipher.Decrypt(strReply, m_cKey);
                    if (strResponse.Length == 0 || strResponse.ToLower().Contains("error"))
                    {
                        strLog = "Licence server: " + (strResponse.Length == 0 ? "no reply" : strResponse);
                        m_logger.AddReportLog(strLog);
                        return -1;
                    }
                    return 0;
                }
                catch (Exception ex)
                {
                    strLog = "Exception: " + ex.Message;
                    m_logger.AddExceptionLog(strLog);
                    return -3;
                }
            }

            /// <summary>
            /// Runs a query on the licence server; the reply is "a@b@&lt;json DataTable&gt;".
            /// </summary>
            public static int ExecuteQuery(string strConnectionString, string strQuery, ref DataTable dt, ref string strLog)
            {
                string strResponse = "";
                int iRes = Request("QUERY>" + strQuery, ref strResponse, ref strLog);
                if (iRes < 0)
                    return iRes;
                string[] arr = strResponse.Split(new[] { '@' }, 3);
                if (arr.Length != 3)
                {
                    strLog = "Invalid format : " + strResponse;
                    return -1;
                }
                try
                {
                    dt = JsonConvert.DeserializeObject<DataTable>(arr[2]) ?? new DataTable();
                    return 0;
                }
                catch (Exception ex)
                {
                    strLog = "Exception: " + ex.Message;
                    return -3;
                }
            }

            /// <summary>
            /// Runs a command on the licence server.
            /// </summary>
            public static int ExecuteNonQuery(string strConnectionString, string strCommand, ref string strLog)
            {
                string strResponse = "";
                return Request("NONQUERY>" + strCommand, ref strResponse, ref strLog);
            }

            /// <summary>
            /// Asks the licence server for a trial licence of this machine code; strRet gets the reply
            /// ("x:LICENCE|y"), or "" when it is refused.
            /// </summary>
            public static int GetTrialLicence(string strConnectionString, string strMachineCode, ref string strRet)
            {
                string strResponse = "", strLog = "";
                int iRes = Request("GetTrial>" + strMachineCode, ref strResponse, ref strLog);
                strRet = iRes == 0 ? strResponse : "";
                return iRes;
            }
        }
    }
}
