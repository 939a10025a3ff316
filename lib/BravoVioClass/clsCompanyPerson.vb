' BravoVioClass.clsCompanyPerson (missing from the first commit): the group of users whose contacts a user may see.
Imports System.Data.SqlClient

Public Class clsCompanyPerson
    ''' <summary>
    ''' The ids of the active personnel of the user's company unit (the user included), as "|12|15|";
    ''' "Error" on failure.
    ''' </summary>
    Public Function Group(ByVal iUserId As Integer, ByVal sConnect As String) As String
        Try
            Dim sGroup As String = "|"
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand("SELECT P.iUserId FROM tblIMS_Personnel P WHERE P.bActive = 1 AND P.iCompanyUnitCd = " &
                                          "(SELECT U.iCompanyUnitCd FROM tblIMS_Personnel U WHERE U.iUserId = @iUserId) ORDER BY P.iUserId", cn)
                cmd.Parameters.AddWithValue("@iUserId", iUserId)
                Dim dr As SqlDataReader = cmd.ExecuteReader()
                While dr.Read()
                    sGroup &= dr(0).ToString() & "|"
                End While
            End Using
            If InStr(sGroup, "|" & iUserId & "|") = 0 Then sGroup &= iUserId & "|"
            Return sGroup
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsCompanyPerson\Group", "", "", 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function
End Class
