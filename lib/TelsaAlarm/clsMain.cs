using System;
using System.Data.SqlClient;

namespace TelsaAlarm
{
    public class clsMain
    {
        /// <summary>
        /// Adds an alarm for the user: its kind, the program that raises it, the text shown, a parameter for the
        /// action, whether it is active, and the action its Run button starts. Returns false with the reason in strError.
        /// </summary>
        public bool NewAlarm(string strConnectionString, string strAlarmTypeId, string strSenderId, string strText, string strParameter,
            bool bActive, string strActionId, ref string strError)
        {
            try
            {
                using (SqlConnection con = new SqlConnection(strConnectionString))
                using (SqlCommand cmd = new SqlCommand("INSERT INTO [dbo].[TF_Alarm] ([AlarmTypePointer], [SenderPointer], [Text], [Parameter], [Active], [ActionPointer], [CreateDate]) "
                    + "VALUES (@Type, @Sender, @Text, @Parameter, @Active, @Action, @Date)", con))
                {
                    cmd.Parameters.AddWithValue("@Type", strAlarmTypeId);
                    cmd.Parameters.AddWithValue("@Sender", strSenderId);
                    cmd.Parameters.AddWithValue("@Text", strText);
                    cmd.Parameters.AddWithValue("@Parameter", strParameter);
                    cmd.Parameters.AddWithValue("@Active", bActive);
                    cmd.Parameters.AddWithValue("@Action", strActionId);
                    cmd.Parameters.AddWithValue("@Date", DateTime.Now);
                    con.Open();
                    cmd.ExecuteNonQuery();
                }
                return true;
            }
            catch (Exception ex)
            {
                strError = ex.Message;
                return false;
            }
        }
    }
}
