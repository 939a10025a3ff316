' Declares the fields of the main form's designer-generated partial class. They cover the active
' recorder, card and edit flag; the recorder and channel collections; child forms; data-binding
' components; background workers; service controllers; timers; and the controls of the status
' strip, log panel and tab pages. No methods appear here, so these fields only hold state that
' other parts of the class read and set. WithEvents on the component fields lets methods elsewhere
' in the class attach to their events through Handles clauses.
Imports System.Runtime.Serialization.Formatters.Binary
Imports NorvivexSecurityManager
Imports PellaZo
Imports System.Threading
Imports System.Data.OleDb
Imports System.ServiceProcess
Imports System.ComponentModel
Imports ZalreRio.ucZalreRio
Imports NorbeTro.ucOnlinePlayer


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Private _ActiveRecorder As Recorder
    Private _ActiveCard As Card
    Private _inEdit As Boolean
    Public arRecorder As CRecorders
    ''' <summary>
    ''' Shared, so one reference serves the whole class rather than each instance; it stays Nothing
    ''' until some code assigns it, and any code can reach it through frmMain.this.
    ''' </summary>
    Public Shared this As frmMain
    ''' <summary>
    ''' Also Shared, so every frmMain instance sees the same object.
    ''' </summary>
    Public Shared m_usr As clsSecurityManager
    Private m_nChangeState As Integer
    ''' <summary>
    ''' One As clause gives both fields the CChannels type; each starts as Nothing.
    ''' </summary>
    Public chShowSignalingmgr, chShowDCmgr As CChannels

    ''' <summary>
    ''' With WithEvents, assigning a new form to this field detaches the Handles-bound handlers from
    ''' the old form and attaches them to the new one.
    ''' </summary>
    Friend WithEvents m_frmSignal As frmSignal
    Friend WithEvents m_frmDC As frmDC
    Private m_ViewHDLC As frmViewHDLC

    Public _dlgOnHDLC As dlgOnHDLC

    ''' <summary>
    ''' Starts as Nothing, so the collection must be created before any Pen is added.
    ''' </summary>
    Private m_colors As System.Collections.ObjectModel.Collection(Of Pen)
    Private r As System.Random
    ''' <summary>
    ''' Dim at class level declares a Private field, the same access as its Private neighbours.
    ''' </summary>
    Dim ncolcounter As Integer
    Private _VoxSetting As frmVoxSetting
    ''' <summary>
    ''' Constants are implicitly Shared, so these three strings exist once for the class and cannot
    ''' change at run time.
    ''' </summary>
    Private Const NorvivexArchiveService As String = "NorvivexArchive"
    Private Const NorvivexOfflineprocessService As String = "NorvivexOfflineprocess"
    Private Const NorvivexCentralizerService As String = "NorvivexCentralizer"
    ''' <summary>
    ''' Boolean fields start as False until code sets them.
    ''' </summary>
    Private m_bOfflineRestartIgnore As Boolean
    Private m_bArchiveRestartIgnore As Boolean
    Private m_OfflineRestartForm As frmRestartService
    Private m_ArchiveRestartForm As frmRestartService
    Public m_ShowAllChannels As Boolean
    Private serverid As Integer
    Private selchannel As Channel
    Private _cardinfo As frmCardInfo

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' A WithEvents BackgroundWorker lets Handles clauses bind its DoWork, ProgressChanged and
    ''' RunWorkerCompleted events; only ProgressChanged and RunWorkerCompleted are raised on the
    ''' thread that started the worker.
    ''' </summary>
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents BindingRecordServers As System.Windows.Forms.BindingSource
    Friend WithEvents NorvivexCoDataSet As ZalroLix.NorvivexCoDataSet
    Friend WithEvents OfflineRecordServersTableAdapter As ZalroLix.NorvivexCoDataSetTableAdapters.OfflineRecordServersTableAdapter
    Friend WithEvents BindingCard As System.Windows.Forms.BindingSource
    Friend WithEvents OfflineCardTableAdapter As ZalroLix.NorvivexCoDataSetTableAdapters.OfflineCardTableAdapter
    Friend WithEvents BindingChannel As System.Windows.Forms.BindingSource
    Friend WithEvents OfflineChannelTableAdapter As ZalroLix.NorvivexCoDataSetTableAdapters.OfflineChannelTableAdapter
    Friend WithEvents pnlRecorders As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ImgRecorders As System.Windows.Forms.ImageList
    Friend WithEvents UcZalreRio1 As ZalreRio.ucZalreRio
    Friend WithEvents UcOnlinePlayer1 As NorbeTro.ucOnlinePlayer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents statuspic As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblDownloadMsg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pbDownload As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents btnArchiveServerStatus As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnStartAchiveServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStopArchiveServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRestartArchiveServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOfflineProcessStatus As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnRestartOfflineprocess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStopOfflineprocess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStartOfflineprocess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCentralizerStatus As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnStartCentralizer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStopCentralizer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRestartCentralizer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bwServiceStatus As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' These are two separate ServiceController fields, each with its own target service and cached
    ''' state; the Status of a ServiceController is only refreshed when Refresh is called.
    ''' </summary>
    Friend WithEvents ServiceController1 As System.ServiceProcess.ServiceController
    Friend WithEvents ServiceControllerChange As System.ServiceProcess.ServiceController
    Friend WithEvents btnChannelShowing As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnShowActiveChannels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnShowAllChannels As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can update controls
    ''' without marshalling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimercheckInActive As System.Windows.Forms.Timer
    Friend WithEvents pnlLogs As System.Windows.Forms.Panel
    Friend WithEvents btnShowLogs As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lvlLogs As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClearAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The field is named bwSericeController as it stands; Handles clauses must use this exact
    ''' spelling.
    ''' </summary>
    Friend WithEvents bwSericeController As System.ComponentModel.BackgroundWorker
    Friend WithEvents pbService As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbStatus As System.Windows.Forms.TabPage
    Friend WithEvents tbSetting As System.Windows.Forms.TabPage
    Friend WithEvents tbCommand As System.Windows.Forms.TabPage
    Friend WithEvents pnlRecorderSetting As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnCommentSave As System.Windows.Forms.Button
    Friend WithEvents txtchchannelname As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
