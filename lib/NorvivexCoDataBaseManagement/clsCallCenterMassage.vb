' NorvivexCoDataBaseManagement.clsCallCenterMassage (missing from the first commit): one call-centre message of
' CallCenterMessage as 026's mapper reads it, written from its callers.
Public Class clsCallCenterMassage
    ''' <summary>Direction 0 is an incoming call, 1 an outgoing one.</summary>
    Public Enum CallDirected
        IsInBound = 0
        IsOutBound = 1
    End Enum

    Public Class TCallCenterMessage
        ''' <summary>"HH:MM:SS"</summary>
        Public m_sStartTime As String = ""
        ''' <summary>"YYYY/MM/DD"</summary>
        Public m_sStartDate As String = ""
        Public m_sCallNumber As String = ""
        Public m_sCid As String = ""
        Public m_sCo As String = ""
        Public m_sExt As String = ""
        Public m_iDirection As CallDirected
        Public m_bIsNotanswered As Boolean
        Public m_iDuration As Integer
    End Class

    ''' <summary>
    ''' The first row that sSql (a SELECT of CallCenterMessage) returns; an empty message when there is none.
    ''' </summary>
    Public Function GetMessageInfo(ByVal sConnectionString As String, ByVal sSql As String) As TCallCenterMessage
        Dim msg As New TCallCenterMessage
        Try
            Dim dt As New DataTable
            Using da As New SqlDataAdapter(sSql, sConnectionString)
                da.Fill(dt)
            End Using
            If dt.Rows.Count = 0 Then Return msg
            Dim row As DataRow = dt.Rows(0)
            Dim sTime As String = CInt(If(IsDBNull(row("StartTime")), 0, row("StartTime"))).ToString("000000")
            Dim sDate As String = CInt(If(IsDBNull(row("StartDate")), 0, row("StartDate"))).ToString("00000000")
            msg.m_sStartTime = sTime.Substring(0, 2) & ":" & sTime.Substring(2, 2) & ":" & sTime.Substring(4, 2)
            msg.m_sStartDate = sDate.Substring(0, 4) & "/" & sDate.Substring(4, 2) & "/" & sDate.Substring(6, 2)
            msg.m_sCallNumber = row("CallNumber").ToString
            msg.m_sCid = row("CallerID").ToString
            msg.m_sCo = row("Co").ToString
            msg.m_sExt = row("Ext").ToString
            msg.m_iDirection = If(IsDBNull(row("Direction")), 0, row("Direction"))
            msg.m_bIsNotanswered = Not IsDBNull(row("IsNotAnswer")) AndAlso CBool(row("IsNotAnswer"))
            msg.m_iDuration = If(IsDBNull(row("Duration")), 0, row("Duration"))
        Catch ex As Exception
        End Try
        Return msg
    End Function
End Class
