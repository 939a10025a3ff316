Imports ZalreRio
Imports System.Drawing.Drawing2D
Imports System.Net.Sockets
Imports PellaZo

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handler signature for a server message: sender name, text form, raw bytes and port.
    ''' </summary>
    Public Delegate Sub dlgOnHDLC(ByVal sServer As String, ByVal sMsg As String, ByVal bin() As Byte, ByVal Port As Integer)
End Class
