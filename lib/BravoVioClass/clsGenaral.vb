' BravoVioClass.clsGenaral (missing from the first commit): the office forms' one-string queries. Results follow the
' suite's conventions: "Z1" when no row comes back, "Error" when the query fails, "Z" when a command succeeds.
Imports System.Data.SqlClient

Public Class clsGenaral
    ''' <summary>
    ''' Runs sQuery. iMode 0: the first row's column M. iMode -1: every row's column M1, each followed by "~".
    ''' iMode n > 0: every row as "M1|M2|...|Mn~".
    ''' </summary>
    Public Function GeneralQuery_asM(ByVal iUserId As Integer, ByVal sConnect As String, ByVal sQuery As String, Optional ByVal iMode As Integer = 0) As String
        Try
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim dr As SqlDataReader = New SqlCommand(sQuery, cn).ExecuteReader()
                If Not dr.HasRows Then Return "Z1"
                Dim sb As New System.Text.StringBuilder
                While dr.Read()
                    Select Case iMode
                        Case 0
                            Return Text(dr("M"))
                        Case -1
                            sb.Append(Text(dr("M1"))).Append("~")
                        Case Else
                            For i As Integer = 1 To iMode
                                sb.Append(Text(dr("M" & i))).Append(If(i < iMode, "|", "~"))
                            Next
                    End Select
                End While
                Return sb.ToString()
            End Using
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsGenaral\GeneralQuery_asM", "iMode:" & iMode, sQuery, 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Runs a command that returns no rows: "Z" when it ran, "Error" when it failed.
    ''' </summary>
    Public Function ExecuteQuery(ByVal iUserId As Integer, ByVal sConnect As String, ByVal sSql As String) As String
        Try
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand(sSql, cn)
                cmd.ExecuteNonQuery()
            End Using
            Return "Z"
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsGenaral\ExecuteQuery", "", sSql, 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function

    Private Shared Function Text(ByVal o As Object) As String
        If IsDBNull(o) Then Return ""
        Return o.ToString()
    End Function
End Class
