' Builds reminder lists for one user from the work and company-person tables as single strings,
' with records ending in "~" and fields split by "|". Load_Alarm makes two passes over one base
' query: first the alarms dated exactly on the given date, then a header row and the earlier ones
' not yet seen. Load_AlarmTime returns the alarms of the given date whose time has been reached,
' and marks each one as seen so later calls skip it. Both return "Error" on failure.
Imports System.Data.SqlClient
Public Class clsAlarm
    Dim sSQL, sResult As String
#Region "آلارم ها  ارسالی به کاربر"
    Public Function Load_Alarm(ByVal iUId As Integer, ByVal sConnect As String, ByVal sAlarmDate As String)
        ' sResult is a class field, so it must be cleared or a reused instance would append to the
        ' previous call's text.
        sResult = ""
        Try
            cn = Connect.ConnectDB(sConnect)
            ' Base query shared by both passes; each pass appends its own date filter and order to
            ' it.
            sSQL = "select W.chWorkDate as d ,W.chAlarmDate ,C.chName + ' ' + C.chPFName  + '   ' Name ,W.chDes,W.chAlarmTime from tblIMS_Work W inner join tblIMS_CompanyPerson C on C.iId=W.iCPId  WHERE  W.iUserId = " & iUId & " AND W.bDelete = 0 "
            cmd = New SqlCommand(sSQL & " AND W.chAlarmDate= @AlarmDate order by W.chAlarmDate desc ", cn)
            ' A Nothing date becomes an empty string, so the query matches only rows with a blank
            ' alarm date.
            cmd.Parameters.AddWithValue("@AlarmDate", If(sAlarmDate, ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader
            Dim sRecord As Object = ""
            Dim sAlarmTime As String = ""
            If dr.HasRows() Then
                While dr.Read()
                    sAlarmTime = dr("chAlarmTime")
                    ' A blank person name gets underscore padding on both ends of the record
                    ' instead of the name. For example, D, "Call", alarm date A and time T give
                    ' "D_____|Call| label A  T_____~".
                    If LTrim(RTrim(dr("Name"))) = "" Then
                        sRecord = dr("d") & "_____________________________|" & LTrim(RTrim(dr("chDes"))) & "|" & IIf(dr("chAlarmDate") = "", "", " تاریخ یادآوری : " & dr("chAlarmDate") & "  " & sAlarmTime) & "_____________________________~"
                    Else
                        sRecord = dr("d") & " ** " & LTrim(RTrim(dr("Name"))) & "|" & LTrim(RTrim(dr("chDes"))) & "|" & IIf(dr("chAlarmDate") = "", "", " تاریخ یادآوری : " & dr("chAlarmDate") & "  " & sAlarmTime) & "~"
                    End If
                    sResult = sResult & sRecord
                End While
            End If
            dr.Close()
            ' The dates are compared as strings, so "earlier" follows character order; blank dates
            ' and alarms already marked seen are left out.
            cmd = New SqlCommand(sSQL & " AND W.chAlarmDate <> '' AND W.chAlarmDate<@AlarmDate AND W.bAlarmSee = 0 order by W.chAlarmDate desc ", cn)
            cmd.Parameters.AddWithValue("@AlarmDate", If(sAlarmDate, ""))
            dr = cmd.ExecuteReader
            If dr.HasRows() Then
                ' The header is one extra record with three "|" fields, and it is added only when
                ' earlier alarms exist.
                sRecord = "_______________________________________________________________|_______________________  یادآوری های قبلی    _______________________|_______________________________________________________________~"
                sResult = sResult & sRecord
                While dr.Read()
                    sAlarmTime = dr("chAlarmTime")
                    If LTrim(RTrim(dr("Name"))) = "" Then
                        sRecord = dr("d") & "_____________________________|" & LTrim(RTrim(dr("chDes"))) & "|" & IIf(dr("chAlarmDate") = "", "", " تاریخ یادآوری : " & dr("chAlarmDate") & "  " & sAlarmTime) & "_____________________________~"
                    Else
                        ' Seven asterisks mark earlier alarms, where the current-date pass uses
                        ' two.
                        sRecord = dr("d") & " ******* " & LTrim(RTrim(dr("Name"))) & "|" & LTrim(RTrim(dr("chDes"))) & "|" & IIf(dr("chAlarmDate") = "", "", " تاریخ یادآوری : " & dr("chAlarmDate") & "  " & sAlarmTime) & "~"
                    End If
                    sResult = sResult & sRecord
                End While
            End If
            ' With no rows in either pass, the result is an empty string.
            Return sResult
        Catch ex As Exception
            bug.Save(iUId, sConnect, My.User.Name, "clsAlarm\Load_Alarm", "iUId:" & iUId & " ,sFarsiDate=" & sAlarmDate, sSQL, 7, 1, "", True, 0)
            Return "Error"
        Finally
            ' Runs on success and on failure, so the history is logged even after bug.Save.
            bug.SaveHistory(iUId, sConnect, My.User.Name, "clsAlarm\Load_Alarm", "iUId:" & iUId & " ,sFarsiDate=" & sAlarmDate, sSQL, 7, 1, "", True, 0)
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
    Public Function Load_AlarmTime(ByVal iUId As Integer, ByVal sConnect As String, ByVal sAlarmDate As String, ByVal chAlarmTime As String)
        sResult = ""
        Try
            cn = Connect.ConnectDB(sConnect)
            ' The time is also compared as a string, so every unseen alarm of that date with a
            ' time at or before chAlarmTime is returned.
            sSQL = "select W.iId,W.iRow ,W.chAlarmDate,C.chName + ' ' + C.chPFName  + '   ' Name ,W.chDes,W.chAlarmTime from tblIMS_Work W inner join tblIMS_CompanyPerson C on C.iId=W.iCPId  WHERE W.iUserId = " & iUId & "  AND W.chAlarmDate= @AlarmDate  and W.chAlarmTime <>'' and W.chAlarmTime<=@AlarmTime AND W.bDelete = 0 AND W.bAlarmSee = 0"
            cmd = New SqlCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@AlarmDate", If(sAlarmDate, ""))
            cmd.Parameters.AddWithValue("@AlarmTime", If(chAlarmTime, ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader
            Dim sRecord As Object = ""
            Dim sTitr As String = ""
            If dr.HasRows() Then
                Dim cls As New BravoVioClass.clsGenaral
                While dr.Read()
                    sTitr = dr("Name")
                    ' Record layout is name|description|time~.
                    sRecord = sTitr & "|" & LTrim(RTrim(dr("chDes"))) & "|" & dr("chAlarmTime") & "~"
                    sResult = sResult & sRecord
                    ' Marking each row seen during the loop keeps it out of the next call; the
                    ' returned value is not used.
                    sRecord = cls.ExecuteQuery(iUId, sConnect, "update tblIMS_Work set bAlarmSee=1 where iId=" & dr("iId") & " and iRow=" & dr("iRow"))
                End While
            Else
                ' "Z1" tells the caller that nothing is due, as distinct from an empty string or
                ' "Error".
                sResult = "Z1"
            End If
            Return sResult
        Catch ex As Exception
            bug.Save(iUId, sConnect, My.User.Name, "clsAlarm\Load_AlarmTime", "iUId:" & iUId & " ,sFarsiDate=" & sAlarmDate & " ,chAlarmTime=" & chAlarmTime, sSQL, 7, 1, "", True, 0)
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
#End Region
End Class
