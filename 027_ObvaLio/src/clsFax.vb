''' <summary>
''' Loads one fax's page count and description from OfflineFax into this instance, keyed by FaxId.
''' GetFaxInfo returns Me when a row is found, and Nothing when none matches, no connection opens or
''' reading fails.
''' </summary>
Public Class clsFax

    Public nPageNo As Integer = 0
    Public sDescription As String = ""
    Public sTiffName As String = ""

    Private m_con As SqlClient.SqlConnection
    Private m_cs As New NorvivexSecurityManager.clsSQLConnection

    Public Function GetFaxInfo(ByVal gid As String) As clsFax
        Try
            m_con = m_cs.SimpleConnectToDB(m_con)
            If m_con Is Nothing Then Return Nothing
            Dim com As New SqlClient.SqlCommand("Select * From OfflineFax Where FaxId = @FaxId", m_con)
            com.Parameters.AddWithValue("@FaxId", If(gid, ""))
            Dim dt As SqlClient.SqlDataReader = Nothing
            Try
                ' CloseConnection ties the connection to the reader, so closing dt also closes
                ' m_con. The Finally closes m_con directly only when no reader was created.
                dt = com.ExecuteReader(CommandBehavior.CloseConnection)
                If dt.HasRows Then
                    dt.Read()
                    ' A NULL PageNo throws here, and the method then returns Nothing.
                    nPageNo = dt("PageNo")
                    sDescription = dt("Description").ToString
                    dt.Close()
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            Finally
                If Not (dt Is Nothing) AndAlso Not (dt.IsClosed) Then dt.Close()
                If dt Is Nothing AndAlso Not (m_con Is Nothing) Then m_con.Close()
            End Try
            Return Me
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Class
