' NorvivexCoDataBaseManagement.clstblClientSetting (missing from the first commit): one user's settings of the
' contact manager client, a row of tblClientSetting keyed by iUserId, written from its callers (023's
' ucSettingManagement and frmSetting). Each public field is the column of its name; the initial values are the
' settings of a user who has no row yet, as ucSettingManagement gives them without a user.
Public Class clstblClientSetting
    Public iLanguage As String = "Farsi"
    Public iShowIconWindow As Integer = 10
    Public bAutoRun As Boolean = True
    Public bTopmostIconWindow As Boolean
    Public iblinklongsec As Integer = 3
    Public iLogMode As Integer = 2
    Public iIconwindonHeight As Integer = 180
    Public iIconwindonWidth As Integer = 260
    Public iTimeAdjustMode As Integer = 1
    Public bAlarmingNewRecord As Boolean
    Public bDecodeFsk As Boolean = True
    Public bDefaultGoldwave As Boolean
    Public iCallCenterMaxDiffer As Integer = 3
    Public bShowInactiveCards As Boolean
    Public strCallInfoTable As String = "OfflineCallInfo"
    Public strShowingElement As String = ""
    Public strColumnsWidth As String = ""
    Public strFont As String = ""
    Public chAdvanced As String = ""
    Public iIconwindonMode As Integer

    ''' <summary>
    ''' Reads the user's row into the fields (a user without a row keeps them); False with the error in sErr
    ''' when the database cannot be read.
    ''' </summary>
    Public Function Load(ByVal iUserId As Integer, ByRef sErr As String) As Boolean
        Try
            Using cn As New SqlConnection(clsSQLConnection.sConnectionString)
                Dim da As New SqlDataAdapter("SELECT * FROM [tblClientSetting] WHERE [iUserId] = @iUserId", cn)
                da.SelectCommand.Parameters.AddWithValue("@iUserId", iUserId)
                Dim dt As New DataTable
                da.Fill(dt)
                If dt.Rows.Count > 0 Then
                    For Each f As Reflection.FieldInfo In GetType(clstblClientSetting).GetFields()
                        If dt.Columns.Contains(f.Name) AndAlso Not IsDBNull(dt.Rows(0)(f.Name)) Then f.SetValue(Me, Convert.ChangeType(dt.Rows(0)(f.Name), f.FieldType))
                    Next
                End If
            End Using
            sErr = ""
            Return True
        Catch ex As Exception
            sErr = ex.Message
            Return False
        End Try
    End Function

    Public Function Save(ByVal iUserId As Integer, ByRef sErr As String) As Boolean
        Try
            Using cn As New SqlConnection(clsSQLConnection.sConnectionString)
                Dim sSet As String = "", sColumns As String = "[iUserId]", sValues As String = "@iUserId"
                Dim cmd As New SqlCommand("", cn)
                cmd.Parameters.AddWithValue("@iUserId", iUserId)
                For Each f As Reflection.FieldInfo In GetType(clstblClientSetting).GetFields()
                    sSet &= IIf(sSet.Length > 0, ", ", "") & "[" & f.Name & "] = @" & f.Name
                    sColumns &= ", [" & f.Name & "]"
                    sValues &= ", @" & f.Name
                    cmd.Parameters.AddWithValue("@" & f.Name, If(f.GetValue(Me), ""))
                Next
                cn.Open()
                cmd.CommandText = "UPDATE [tblClientSetting] SET " & sSet & " WHERE [iUserId] = @iUserId"
                If cmd.ExecuteNonQuery() = 0 Then
                    cmd.CommandText = "INSERT INTO [tblClientSetting] (" & sColumns & ") VALUES (" & sValues & ")"
                    cmd.ExecuteNonQuery()
                End If
            End Using
            sErr = ""
            Return True
        Catch ex As Exception
            sErr = ex.Message
            Return False
        End Try
    End Function
End Class
