' BravoVioClass.clsBug (missing from the first commit): the bug log of the office programs, table tblIMS_Bug.
Imports System.Data.SqlClient

Public Class clsBug
    ''' <summary>
    ''' Records a failure: who (user, Windows user), where (form\handler), with what (parameters, SQL), the
    ''' program and level codes and the message. A log that cannot be written is dropped.
    ''' </summary>
    Public Sub Save(ByVal iUserId As Integer, ByVal sConnect As String, ByVal sWinUser As String, ByVal sWhere As String, ByVal sParams As String, ByVal sSql As String, ByVal iApp As Integer, ByVal iLevel As Integer, ByVal sMsg As String, ByVal bFlag As Boolean, ByVal iX As Integer)
        Write(iUserId, sConnect, sWinUser, sWhere, sParams, sSql, iApp, iLevel, sMsg, bFlag, iX, False)
    End Sub

    ''' <summary>
    ''' Records a call of a method (its trace), in the same table, marked as history.
    ''' </summary>
    Public Sub SaveHistory(ByVal iUserId As Integer, ByVal sConnect As String, ByVal sWinUser As String, ByVal sWhere As String, ByVal sParams As String, ByVal sSql As String, ByVal iApp As Integer, ByVal iLevel As Integer, ByVal sMsg As String, ByVal bFlag As Boolean, ByVal iX As Integer)
        Write(iUserId, sConnect, sWinUser, sWhere, sParams, sSql, iApp, iLevel, sMsg, bFlag, iX, True)
    End Sub

    Private Sub Write(ByVal iUserId As Integer, ByVal sConnect As String, ByVal sWinUser As String, ByVal sWhere As String, ByVal sParams As String, ByVal sSql As String, ByVal iApp As Integer, ByVal iLevel As Integer, ByVal sMsg As String, ByVal bFlag As Boolean, ByVal iX As Integer, ByVal bHistory As Boolean)
        Try
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand("INSERT INTO tblIMS_Bug (iUserId, chWinUser, chWhere, chParams, chSql, iApp, iLevel, chMsg, bFlag, iX, bHistory, chDate) " &
                                          "VALUES (@iUserId, @chWinUser, @chWhere, @chParams, @chSql, @iApp, @iLevel, @chMsg, @bFlag, @iX, @bHistory, @chDate)", cn)
                cmd.Parameters.AddWithValue("@iUserId", iUserId)
                cmd.Parameters.AddWithValue("@chWinUser", If(sWinUser, ""))
                cmd.Parameters.AddWithValue("@chWhere", If(sWhere, ""))
                cmd.Parameters.AddWithValue("@chParams", If(sParams, ""))
                cmd.Parameters.AddWithValue("@chSql", If(sSql, ""))
                cmd.Parameters.AddWithValue("@iApp", iApp)
                cmd.Parameters.AddWithValue("@iLevel", iLevel)
                cmd.Parameters.AddWithValue("@chMsg", If(sMsg, ""))
                cmd.Parameters.AddWithValue("@bFlag", bFlag)
                cmd.Parameters.AddWithValue("@iX", iX)
                cmd.Parameters.AddWithValue("@bHistory", bHistory)
                cmd.Parameters.AddWithValue("@chDate", Now.ToString("yyyy/MM/dd HH:mm:ss"))
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Class
