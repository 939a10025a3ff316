' BravoVioClass.clsWork (missing from the first commit): the daily work log, table tblIMS_Work (one work item is the
' rows of one iId; iRow 0 opens it, the replies follow).
Imports System.Data.SqlClient

Public Class clsWork
    ''' <summary>
    ''' The work rows that are not deleted, newest first, filtered by date (sDate not blank), addressee (iPId &gt; 0),
    ''' contact (iCPId &gt; 0) and the caller's own condition sWhere (" and W.iCPId=5"). Each row is
    ''' "iId|iRow|day|date|time|addressee id|addressee|text|contact|alarm date|alarm time|writer id|addressee id|seen|file|call id|cartable|cartable id"
    ''' followed by "~"; "Z1" when there is none, "Error" on failure.
    ''' </summary>
    Public Function Load(ByVal iUserId As Integer, ByVal sDate As String, ByVal sConnect As String, ByVal iPId As Integer, ByVal iCPId As Integer, ByVal sWhere As String) As String
        Dim sSQL As String = "SELECT W.iId, W.iRow, W.chDay, W.chWorkDate, W.chWorkTime, W.iPId, P.chName + ' ' + P.chPFName AS PName, W.chDes, " &
            "C.chName + ' ' + C.chPFName AS CPName, W.chAlarmDate, W.chAlarmTime, W.iUserId, W.bSee, W.chFilePath, W.iCallId, K.chDes AS Cartabl, W.iCartablId " &
            "FROM tblIMS_Work W LEFT JOIN tblIMS_CompanyPerson P ON P.iId = W.iPId LEFT JOIN tblIMS_CompanyPerson C ON C.iId = W.iCPId " &
            "LEFT JOIN tblIMS_Cartabl K ON K.iCd = W.iCartablId WHERE W.bDelete = 0"
        Try
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand("", cn)
                If Trim(sDate) <> "" Then sSQL &= " AND W.chWorkDate = @chWorkDate" : cmd.Parameters.AddWithValue("@chWorkDate", sDate)
                If iPId > 0 Then sSQL &= " AND W.iPId = @iPId" : cmd.Parameters.AddWithValue("@iPId", iPId)
                If iCPId > 0 Then sSQL &= " AND W.iCPId = @iCPId" : cmd.Parameters.AddWithValue("@iCPId", iCPId)
                cmd.CommandText = sSQL & " " & sWhere & " ORDER BY W.iId DESC, W.iRow"
                Dim dr As SqlDataReader = cmd.ExecuteReader()
                If Not dr.HasRows Then Return "Z1"
                Dim sb As New System.Text.StringBuilder
                While dr.Read()
                    Dim f(17) As String
                    For i As Integer = 0 To 16
                        f(If(i < 12, i, i + 1)) = If(dr.IsDBNull(i), "", Trim(dr(i).ToString()))
                    Next
                    If f(5) = "0" Then f(5) = ""
                    f(12) = f(5)
                    sb.Append(String.Join("|", f)).Append("~")
                End While
                Return sb.ToString()
            End Using
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsWork\Load", "sDate:" & sDate & " ,iPId:" & iPId & " ,iCPId:" & iCPId, sSQL & " " & sWhere, 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function
End Class
