Imports System.Threading
Imports PellaZo.DCSearch
Imports System.Net.Mail
Imports ZalreRio.ucZalreRio
Imports ZalreRio.NorvivexConstStrings
Imports System.Drawing.Imaging
Imports NorbeTro.ucOnlinePlayer
Imports System.ServiceProcess

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

End Class
