Imports System.Globalization

' NorvivexCoDataBaseManagement.clsGeneralSetting (missing from the first commit): the archive and fax settings
' of the suite, written from its callers (023's frmSetting). They are suite-wide rows of [GeneralSetting]
' (MSITelsaCoDBMng): the archive server name, user, password (encrypted) and path under the ids that 002, 027,
' 030 and 034 read, the others under ids of their own. Each setter returns "" when it is stored.
Public Class clsGeneralSetting
    ''' <summary>
    ''' These ids, unlike the private ones below, are also read elsewhere in the assembly
    ''' (clsFileInfo, clsNorvivexOfflineGeneralSetting), so a change here moves those readers to
    ''' other rows.
    ''' </summary>
    Friend Const m_cArchiveServerName As String = "5c8c059c-b815-4c0b-9fc2-8f2d67289dbb"
    Friend Const m_cArchiveUserName As String = "69be0beb-c101-4c00-99f3-cb5067f0bacd"
    Friend Const m_cArchivePassword As String = "342c0211-6e0d-49d4-a366-46946009584d"
    Friend Const m_cArchivePath As String = "2b2a0262-6173-498d-aa83-bdc6980d12bd"
    Friend Const m_cArchiveServerIP As String = "454ff226-45b7-4216-8dae-3644ff3415e4"
    Friend Const m_cArchiveUseIP As String = "026ce859-d785-4c8d-91be-01f5afbe1bb9"
    Const m_cDeleteMinCall As String = "c05dce18-716b-426a-93c2-64ddd4cbe2ca"
    Const m_cArchiveSize As String = "7e957258-fbb0-45d1-8ca4-d13aec68a04f"
    Const m_cWithAccess As String = "e69da374-d66c-4971-9b62-2944206ca735"
    Const m_cWithPlayer As String = "73f73d4b-9cba-4229-a4de-04f7df01060a"
    Const m_cCodeMP3 As String = "10956166-a827-4889-86b8-b36448a586bf"
    Const m_cMaxSqlRows As String = "039653a8-d258-4bf2-ba9e-bc3794946b27"
    Const m_cFaxDetection As String = "232ddcf6-aab1-49b1-a165-ae292252ec03"
    Const m_cFaxDecoding As String = "b0ccd1fa-9748-4da0-bc7f-12f5ff22b760"

    ''' <summary>
    ''' Built when the object is created, from clsSQLConnection.sConnectionString as it stands then,
    ''' so that string must be set before a clsGeneralSetting is made.
    ''' </summary>
    Dim m_gs As New MSITelsaCoDBMng.clsGeneralSetting(clsSQLConnection.sConnectionString)

    ''' <summary>
    ''' minDel|path|size|access|player|mp3|maxRows|server|IP|user|password|useIP, or "" when the database
    ''' cannot be read.
    ''' </summary>
    Public Function GetGeneralSetting() As String
        Try
            ' Twelve fields in a fixed order that callers split on "|"; the password is the one
            ' field read decrypted and without a default, and any failure on the way gives "" for
            ' the whole string.
            Return String.Join("|", Value(m_cDeleteMinCall, "0"), Value(m_cArchivePath, ""), Value(m_cArchiveSize, "0"),
                               Value(m_cWithAccess, "False"), Value(m_cWithPlayer, "False"), Value(m_cCodeMP3, "False"),
                               Value(m_cMaxSqlRows, "1000"), Value(m_cArchiveServerName, ""), Value(m_cArchiveServerIP, ""),
                               Value(m_cArchiveUserName, ""), m_gs.GetStrValue_WithEncription(m_cArchivePassword, 1), Value(m_cArchiveUseIP, "False"))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' "detection|decoding", each 1 or 0.
    ''' </summary>
    Public Function GetFaxSetting() As String
        Try
            ' With nothing stored, Value supplies "0", so a fresh database gives "0|0".
            Return Value(m_cFaxDetection, "0") & "|" & Value(m_cFaxDecoding, "0")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function SetDeleteMinCall(ByVal dSeconds As Decimal) As String
        ' Invariant culture keeps "." as the separator whatever the machine's culture, so 2.5 is
        ' stored as "2.5" and comes back as the first field of GetGeneralSetting.
        Return Store(m_cDeleteMinCall, dSeconds.ToString(CultureInfo.InvariantCulture))
    End Function

    Public Function SetFaxSetting(ByVal bDetection As Boolean, ByVal bDecoding As Boolean) As String
        ' Detection is stored first; if it fails, decoding is not written. For example, (True,
        ' False) stores "1" then "0", which GetFaxSetting reads back as "1|0".
        Dim sErr As String = Store(m_cFaxDetection, IIf(bDetection, "1", "0"))
        If sErr.Length > 0 Then Return sErr
        Return Store(m_cFaxDecoding, IIf(bDecoding, "1", "0"))
    End Function

    Public Function SetSetting(ByVal sPath As String, ByVal sSize As String, ByVal bWithAccess As Boolean, ByVal bWithPlayer As Boolean, ByVal bCodeMP3 As Boolean, ByVal sMaxSqlRows As String,
                               ByVal sServerName As String, ByVal sServerIP As String, ByVal sUserName As String, ByVal sPassword As String, ByVal bUseIP As Boolean) As String
        Try
            ' Pairs of setting id and value, laid out flat so the loop can take two entries per
            ' step.
            Dim sValues() As String = {m_cArchivePath, sPath, m_cArchiveSize, sSize, m_cWithAccess, bWithAccess.ToString, m_cWithPlayer, bWithPlayer.ToString,
                                       m_cCodeMP3, bCodeMP3.ToString, m_cMaxSqlRows, sMaxSqlRows, m_cArchiveServerName, sServerName,
                                       m_cArchiveServerIP, sServerIP, m_cArchiveUserName, sUserName, m_cArchiveUseIP, bUseIP.ToString}
            ' With 20 entries, i runs 0, 2, … 18, giving ten stores; the first failure returns its
            ' message, and pairs stored before it stay stored.
            For i As Integer = 0 To sValues.Length - 1 Step 2
                Dim sErr As String = Store(sValues(i), sValues(i + 1))
                If sErr.Length > 0 Then Return sErr
            Next
            ' The password is kept encrypted, unlike the rest, and written only after every other
            ' setting succeeded; Nothing becomes "".
            If Not m_gs.IfExistUpdateElseInsertStrValue_WithEncription(m_cArchivePassword, If(sPassword, "")) Then Return "not saved"
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Function Value(ByVal sId As String, ByVal sDefault As String) As String
        Dim s As String = m_gs.GetStrValue_WithoutEncription(sId, 1)
        ' An empty stored value counts as missing, so the caller's default is returned instead.
        Return IIf(s.Length = 0, sDefault, s)
    End Function

    Private Function Store(ByVal sId As String, ByVal sValue As String) As String
        Try
            ' Returns "" when the row was inserted or updated, "not saved" when the call reports
            ' False, and the exception text when it throws.
            Return IIf(m_gs.IfExistUpdateElseInsertStrValue_WithoutEncription(sId, If(sValue, "")), "", "not saved")
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class

''' <summary>
''' The archive server of the general settings as 026 reads it: name, address and whether the address is used.
''' </summary>
Public Class clsNorvivexOfflineGeneralSetting
    Public Class TGeneralSetting
        Public ServerName As String = ""
        Public ServerIP As String = ""
        Public bUseIP As Boolean
    End Class

    Public Function GetGeneralSetting(ByVal sConnectionString As String) As TGeneralSetting
        ' Fields start as "" and False, which is what a caller gets for any value not reached.
        Dim t As New TGeneralSetting
        Try
            ' Uses the connection string passed in rather than the shared one.
            Dim gs As New MSITelsaCoDBMng.clsGeneralSetting(sConnectionString)
            t.ServerName = gs.GetStrValue_WithoutEncription(clsGeneralSetting.m_cArchiveServerName, 1)
            t.ServerIP = gs.GetStrValue_WithoutEncription(clsGeneralSetting.m_cArchiveServerIP, 1)
            ' Only the stored text "true", in any case, turns the address on; "1" or an empty
            ' value leaves it False.
            t.bUseIP = (gs.GetStrValue_WithoutEncription(clsGeneralSetting.m_cArchiveUseIP, 1).ToUpper = "TRUE")
        Catch ex As Exception
        End Try
        ' A failure part-way is swallowed, so the fields read before it keep their values.
        Return t
    End Function
End Class
