' NorvivexCoDataBaseManagement.clsSecurityCartabls (missing from the first commit): the cartables of
' SecurityCartable as 023's settings dialog lists them for the rights grid, written from its callers.
Public Class clsSecurityCartabls
    ''' <summary>
    ''' "id~name|id~name..." of every cartable, "" when there is none or the database cannot be read.
    ''' </summary>
    Public Function GetCardtabls(ByVal sc As clsSecurityManager) As String
        Dim sResult As String = ""
        Try
            Dim cn As SqlConnection = Nothing
            If New clsSQLConnection().SimpleConnectToDB(cn) Is Nothing Then Return ""
            Using cn
                Dim dt As New DataTable
                Dim da As New SqlDataAdapter("SELECT [ID], [CartableName] FROM [SecurityCartable] ORDER BY [ID]", cn)
                da.Fill(dt)
                For Each row As DataRow In dt.Rows
                    sResult &= IIf(sResult.Length > 0, "|", "") & row("ID").ToString & "~" & row("CartableName").ToString
                Next
            End Using
        Catch ex As Exception
        End Try
        Return sResult
    End Function
End Class
