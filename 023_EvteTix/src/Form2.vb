''' <summary>
''' On load, runs clsNorvivexSettingManagement.Main with a fixed integrated-security connection
''' string, user id 1 and an empty password.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim m_NorvivexSetting As New clsNorvivexSettingManagement()
        m_NorvivexSetting.Main("data source=testserver1; initial catalog=elririx; trusted_connection=true; ", 1, "")
    End Sub
End Class
