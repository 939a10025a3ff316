' Declares the state of a settings dialog: designer-managed controls for call-center message
' filtering, physical-layer settings, cartables and a user tree, plus shared connection and
' client-setting objects, archive-server fields, and events the form raises for reconnection,
' icon-window changes and setting changes. Shared members hold one value for the whole application
' rather than one per form instance.
Option Strict Off

Imports DllDb = NorvivexCoDataBaseManagement
Imports System.ComponentModel

Imports Microsoft.VisualBasic.DateAndTime
Imports NorvivexSecurityManager
Imports System.ServiceProcess

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tpCallCenterMsgFilter As System.Windows.Forms.TabPage
    Friend WithEvents dgvCallCenterMsgFilter As System.Windows.Forms.DataGridView
    Friend WithEvents tbPhysicalLayerSetting As System.Windows.Forms.TabPage
    Friend WithEvents UcPhysicalLayerSetting1 As RalmeTro.ucSetting
    Friend WithEvents colstatus As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colIsActive As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents UcCartables1 As Norvivex4CartableManagement.ucCartables
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler off the UI thread, so controls should be touched
    ''' only from its progress or completion events.
    ''' </summary>
    Friend WithEvents bwGlobalRefresh As System.ComponentModel.BackgroundWorker
    Friend WithEvents tvUser As System.Windows.Forms.TreeView
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList

#Region "Global Variable"
    Public Const English As String = "English"
    Public Const Farsi As String = "Farsi"
    ''' <summary>
    ''' Shared reference fields stay Nothing until some code assigns them, so readers must not
    ''' assume they are ready when the form is created.
    ''' </summary>
    Public Shared m_uc As clsSecurityManager
    ''' <summary>
    ''' Values under this Run key path start programs at logon.
    ''' </summary>
    Private Const conRegKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
    Public Const frmIconWindowHeight As Integer = 130
    Public Const frmIconWindowWidth As Integer = 232
    Public Shared m_tblClientSetting As DllDb.clstblClientSetting
    ''' <summary>
    ''' One slot shared by every instance of the form; the instance assigned last is the one other
    ''' code reaches through it.
    ''' </summary>
    Public Shared this As frmSetting
    Public Shared SqlServerName As String
    Public Shared m_tcpconnection As enmConnectionType
    Dim m_bChange As Boolean

#Region "Variable For Archive Server"
    Dim m_ArchiveServerHelper As DllDb.clsArchiveServerHelper
    Dim m_bRestartOfflineProcees As Boolean
    Dim m_bRestartArchiveServer As Boolean
    Dim sLastArchivePath As String
#End Region

    Dim m_dStartTime As DateTime

    ''' <summary>
    ''' The dialog's size as laid out by InitializeComponent, after fonts have scaled it; the tabs
    ''' and the normal view return to it.
    ''' </summary>
    Dim m_NormalSize As Size

    Dim m_RestartConfirmForm As frmRestartconfirm
    Dim m_ChangePassForm As frmChangePass

#End Region

#Region "Delegate Event"
    ''' <summary>
    ''' Only code inside this class can raise these events; other code can only attach handlers.
    ''' </summary>
    Public Event OnWantReconnectToSql As OnWantReconnectToSqlEventHandler
    Public Event OnWantToReconnectToTC As OnWantToReconnectToTCEventHandler
    Public Event OnIconWindowDisableAll As OnIconWindowDisableAllEventHandler
    Public Event OnIconWindowEnableAll As OnIconWindowEnableAllEventHandler
    Public Event OnIconWindowResize As OnIconWindowResizeEventHandler
    Public Event OnIconWindowTransparencyChanged As OnIconWindowTransparencyChangedEventHandler
    Public Event OnSettingchanged As OnSettingchangedEventHandler
#End Region

#Region "Variable for security"
    Dim mUsers As clsUsers

#End Region

End Class
