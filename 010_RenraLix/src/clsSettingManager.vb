''' <summary>
''' Holds a 3001-byte settings buffer. SetGeneralSetting replaces it with the ASCII bytes of an
''' empty server name, an empty user name and nMinVal joined by "*", so 5 gives "**5";
''' GetGeneralSetting turns a zero first byte into 32, a space, and SetServerSetting calls it. Exist
''' returns False.
''' </summary>
Public Class clsSettingManager
    Private ByteArray(3000) As Byte

    Public Sub New()

    End Sub

    Public Sub SetServerSetting(ByVal strServerName As String, ByVal strUserName As String)
        Dim nMinVal As Long
        GetGeneralSetting(nMinVal)
    End Sub

    Public Sub SetGeneralSetting(ByVal nMinVal As Long)
        Dim strServerName As String = ""
        Dim strUserName As String = ""
        Me.ByteArray = System.Text.ASCIIEncoding.ASCII.GetBytes(strServerName + "*" + strUserName + "*" + nMinVal.ToString)
    End Sub

    Public Sub GetServerSetting(ByRef strServerName As String, ByRef strUserName As String)
        strServerName = ""
        strUserName = ""

        Dim index As Integer = 0
    End Sub

    Public Sub GetGeneralSetting(ByRef nMinVal As Long)
        Dim index As Integer = 0
        If Me.ByteArray(index) = 0 Then
            Me.ByteArray(index) = 32
        End If
    End Sub

    Public Function Exist() As Boolean
        Return False
    End Function
End Class
