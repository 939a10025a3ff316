' BravoVioClass.clsLogin (missing from the first commit): the log of the windows each user opens, table tblIMS_Login.
Imports System.Data.SqlClient

Public Class clsLogin
    ''' <summary>
    ''' Records that the user did sAction ("Load") on the form sFormKey titled sTitle. Returns "Z", or "Error"
    ''' when the row could not be written.
    ''' </summary>
    Public Function Save(ByVal iUserId As Integer, ByVal sConnect As String, ByVal sWinUser As String, ByVal sFormKey As String, ByVal sAction As String, ByVal sTitle As String) As String
        Try
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand("INSERT INTO tblIMS_Login (iUserId, chWinUser, chFormKey, chAction, chTitle, chDate) " &
                                          "VALUES (@iUserId, @chWinUser, @chFormKey, @chAction, @chTitle, @chDate)", cn)
                cmd.Parameters.AddWithValue("@iUserId", iUserId)
                cmd.Parameters.AddWithValue("@chWinUser", If(sWinUser, ""))
                cmd.Parameters.AddWithValue("@chFormKey", If(sFormKey, ""))
                cmd.Parameters.AddWithValue("@chAction", If(sAction, ""))
                cmd.Parameters.AddWithValue("@chTitle", If(sTitle, ""))
                cmd.Parameters.AddWithValue("@chDate", Now.ToString("yyyy/MM/dd HH:mm:ss"))
                cmd.ExecuteNonQuery()
            End Using
            Return "Z"
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, sWinUser, "clsLogin\Save", "sFormKey:" & sFormKey, "", 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function
End Class
