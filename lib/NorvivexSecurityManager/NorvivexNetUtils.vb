Imports System.IO

' NorvivexSecurityManager.NorvivexNetUtils (missing from the first commit): the Windows network browse and
' log-on, written from its callers (023's frmSetting, 008's frmHelp). Here a server of the network is a server
' folder under MSIAuthentication's share root, and the log-on is MSIAuthentication's check of that folder.
Namespace NorvivexNetUtils
    Public Class HostServer
        Public Name As String = ""
    End Class

    Public Class clsNorvivexNetUtils
        ''' <summary>
        ''' The servers this machine knows, as HostServer items; empty when the share root is missing.
        ''' </summary>
        Public Function EnumNetServer() As ArrayList
            Dim arr As New ArrayList
            If Directory.Exists(MSIAuthentication.clsAuthentication.ShareRoot) Then
                For Each sFolder As String In Directory.GetDirectories(MSIAuthentication.clsAuthentication.ShareRoot)
                    arr.Add(New HostServer With {.Name = Path.GetFileName(sFolder)})
                Next
            End If
            Return arr
        End Function

        ''' <summary>
        ''' 0 when the log-on to the server succeeds, 1 otherwise.
        ''' </summary>
        Public Function ConnectToServer(ByVal iMode As Integer, ByVal sServer As String) As Integer
            Return IIf(MSIAuthentication.clsAuthentication.IsAuthenticated(sServer, "", ""), 0, 1)
        End Function
    End Class
End Namespace
