Public Class HighLevelDll
    ''' <summary>
    ''' Returns whatever clsRenraLix.Main returns, which is always 0.
    ''' </summary>
    Public Function Main(ByVal ConnectionString As String, ByVal iUsreID As Integer, ByVal sPassword As String)
        Dim ClsAccountMng As New RenraLix.clsRenraLix
        Return ClsAccountMng.Main(ConnectionString, iUsreID, sPassword)
    End Function

End Class
