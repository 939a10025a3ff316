using System;
using System.Data;

namespace MSITelsaCoDBMng
{
    /// <summary>
    /// The suite's general settings, kept in [dbo].[GeneralSetting]: one row per setting id (a GUID text, not
    /// always a valid GUID), pointer and sequence. Suite-wide settings have no pointer; per-record and per-user
    /// settings carry the record or user TF_Id as pointer. A missing setting reads as 0 or "".
    /// The int after the id is the sequence; strCommandTimeOut is the command timeout in seconds (041 passes it
    /// by name).
    /// </summary>
    public class clsGeneralSetting
    {
        const string m_cCipherKey = "<cipher-key>";
        const int m_cCommandTimeOut = 30;
        string m_strConnectionString = "";

        public clsGeneralSetting(string strConnectionString)
        {
            m_strConnectionString = strConnectionString;
        }

        #region Suite-wide settings (id and sequence)
        public string GetStrValue_WithoutEncription(string strId, int iSequence = 1, int strCommandTimeOut = m_cCommandTimeOut)
        {
            DataTable dt = clsDataBase.Fill(m_strConnectionString,
                "SELECT [StrValue] FROM [dbo].[GeneralSetting] WHERE [SettingId] = @SettingId AND [Pointer] IS NULL AND [Sequence] = @Sequence",
                strCommandTimeOut, "@SettingId", strId, "@Sequence", iSequence);
            return dt.Rows.Count > 0 ? dt.Rows[0]["StrValue"].ToString() : "";
        }

        /// <summary>
        /// The value is stored encrypted with the suite's cipher key; an empty value reads as "".
        /// </summary>
        public string GetStrValue_WithEncription(string strId, int iSequence = 1)
        {
            string strValue = GetStrValue_WithoutEncription(strId, iSequence);
            return strValue.Length == 0 ? "" : MSIEncryption.clsStringCipher.Decrypt(strValue, m_cCipherKey);
        }

        public int GetIntValue(string strId, int iSequence)
        {
            DataTable dt = clsDataBase.Fill(m_strConnectionString,
                "SELECT [IntValue] FROM [dbo].[GeneralSetting] WHERE [SettingId] = @SettingId AND [Pointer] IS NULL AND [Sequence] = @Sequence",
                m_cCommandTimeOut, "@SettingId", strId, "@Sequence", iSequence);
            return ToInt(dt);
        }

        /// <summary>
        /// True when a stored row was changed; a setting that has no row is not created here.
        /// </summary>
        public bool UpdateStrValue_WithoutEncription(string strId, string strValue, int iSequence = 1, int strCommandTimeOut = m_cCommandTimeOut)
        {
            return clsDataBase.Execute(m_strConnectionString,
                "UPDATE [dbo].[GeneralSetting] SET [StrValue] = @StrValue WHERE [SettingId] = @SettingId AND [Pointer] IS NULL AND [Sequence] = @Sequence",
                strCommandTimeOut, "@StrValue", strValue, "@SettingId", strId, "@Sequence", iSequence) > 0;
        }

        /// <summary>
        /// A suite-wide setting written whether or not its row is there (023's archive and fax settings).
        /// </summary>
        public bool IfExistUpdateElseInsertStrValue_WithoutEncription(string strId, string strValue, int iSequence = 1)
        {
            return UpdateStrValue_WithoutEncription(strId, strValue, iSequence) || Insert(strId, null, iSequence, null, strValue);
        }

        public bool IfExistUpdateElseInsertStrValue_WithEncription(string strId, string strValue, int iSequence = 1)
        {
            return IfExistUpdateElseInsertStrValue_WithoutEncription(strId, strValue.Length == 0 ? "" : MSIEncryption.clsStringCipher.Encrypt(strValue, m_cCipherKey), iSequence);
        }

        public bool UpdateIntValue(string strId, int iValue, int iSequence)
        {
            return clsDataBase.Execute(m_strConnectionString,
                "UPDATE [dbo].[GeneralSetting] SET [IntValue] = @IntValue WHERE [SettingId] = @SettingId AND [Pointer] IS NULL AND [Sequence] = @Sequence",
                m_cCommandTimeOut, "@IntValue", iValue, "@SettingId", strId, "@Sequence", iSequence) > 0;
        }
        #endregion

        #region Settings of one record or user (id, pointer and sequence)
        /// <summary>
        /// Reads the setting of this pointer; iSequence receives the sequence of the row read.
        /// </summary>
        public int GetIntValue(string strId, string strPointer, ref int iSequence)
        {
            DataTable dt = ReadPointerRow(strId, strPointer, ref iSequence);
            return ToInt(dt);
        }

        public string GetStrValue_WithoutEncription(string strId, string strPointer, ref int iSequence)
        {
            DataTable dt = ReadPointerRow(strId, strPointer, ref iSequence);
            return dt.Rows.Count > 0 ? dt.Rows[0]["StrValue"].ToString() : "";
        }

        /// <summary>
        /// The highest sequence stored for this setting id over all pointers, 0 when there is none.
        /// </summary>
        public int GetLastSequence(string strId)
        {
            DataTable dt = clsDataBase.Fill(m_strConnectionString,
                "SELECT MAX([Sequence]) AS [IntValue] FROM [dbo].[GeneralSetting] WHERE [SettingId] = @SettingId",
                m_cCommandTimeOut, "@SettingId", strId);
            return ToInt(dt);
        }

        public bool NewIntSetting(string strId, int iValue, string strPointer, int iSequence)
        {
            return Insert(strId, strPointer, iSequence, iValue, null);
        }

        public bool UpdateIntValue(string strId, int iValue, string strPointer, int iSequence)
        {
            return clsDataBase.Execute(m_strConnectionString,
                "UPDATE [dbo].[GeneralSetting] SET [IntValue] = @IntValue WHERE [SettingId] = @SettingId AND [Pointer] = @Pointer AND [Sequence] = @Sequence",
                m_cCommandTimeOut, "@IntValue", iValue, "@SettingId", strId, "@Pointer", strPointer, "@Sequence", iSequence) > 0;
        }

        public bool UpdateStrValue_WithoutEncription(string strId, string strValue, string strPointer, int iSequence)
        {
            return clsDataBase.Execute(m_strConnectionString,
                "UPDATE [dbo].[GeneralSetting] SET [StrValue] = @StrValue WHERE [SettingId] = @SettingId AND [Pointer] = @Pointer AND [Sequence] = @Sequence",
                m_cCommandTimeOut, "@StrValue", strValue, "@SettingId", strId, "@Pointer", strPointer, "@Sequence", iSequence) > 0;
        }

        public bool IfExistUpdateElseInsertIntValue(string strId, int iValue, string strPointer, int iSequence)
        {
            return UpdateIntValue(strId, iValue, strPointer, iSequence) || Insert(strId, strPointer, iSequence, iValue, null);
        }

        public bool IfExistUpdateElseInsertStrValue_WithoutEncription(string strId, string strValue, string strPointer, int iSequence)
        {
            return UpdateStrValue_WithoutEncription(strId, strValue, strPointer, iSequence) || Insert(strId, strPointer, iSequence, null, strValue);
        }
        #endregion

        DataTable ReadPointerRow(string strId, string strPointer, ref int iSequence)
        {
            DataTable dt = clsDataBase.Fill(m_strConnectionString,
                "SELECT [Sequence], [IntValue], [StrValue] FROM [dbo].[GeneralSetting] WHERE [SettingId] = @SettingId AND [Pointer] = @Pointer ORDER BY [Sequence] DESC",
                m_cCommandTimeOut, "@SettingId", strId, "@Pointer", strPointer);
            if (dt.Rows.Count > 0)
                iSequence = Convert.ToInt32(dt.Rows[0]["Sequence"]);
            return dt;
        }

        bool Insert(string strId, string strPointer, int iSequence, int? iValue, string strValue)
        {
            return clsDataBase.Execute(m_strConnectionString,
                "INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Pointer], [Sequence], [IntValue], [StrValue]) VALUES (@SettingId, @Pointer, @Sequence, @IntValue, @StrValue)",
                m_cCommandTimeOut, "@SettingId", strId, "@Pointer", strPointer, "@Sequence", iSequence, "@IntValue", iValue, "@StrValue", strValue) > 0;
        }

        static int ToInt(DataTable dt)
        {
            if (dt.Rows.Count == 0 || dt.Rows[0]["IntValue"] == DBNull.Value)
                return 0;
            return Convert.ToInt32(dt.Rows[0]["IntValue"]);
        }
    }
}
