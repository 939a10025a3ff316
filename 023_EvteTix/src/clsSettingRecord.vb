' Holds application settings as public fields with default values, and builds a list of setting
' key names for each instance. Most flags start False and most numbers start at zero. A few have
' explicit defaults, such as True for the record-server and archive-server flags, 4096 for packet
' size and 8.25 for font size. The constructor fills SettingRecName in a fixed order, so each
' key's position follows the order of the Add calls. Two column strings are kept: a constant and a
' shared copy that can be changed at run time.
Imports System.IO
Imports SelreDor

Public Class clsSettingRecord
    Public bCGFPBX As Boolean
    Public bATClient As Boolean
    ''' <summary>
    ''' These two flags start True, while the other Boolean fields left without an initialiser start
    ''' False.
    ''' </summary>
    Public bATRecordServer As Boolean = True
    Public bATArchiveServer As Boolean = True
    Public TAutoRun As enmAutoRunState
    Public bTopmostIconWindow As Boolean
    Public iIconWindowHeight As Integer
    Public iIconWindowWidth As Integer
    Public bShowtooltip As Boolean
    Public bFullTransparentBKG As Boolean
    Public strShowingColumn As String
    Public bPrintDefalutcolumn As Boolean

    Public bSecureMax As Boolean
    Public bSecureOnline As Boolean
    Public bSecureOffline As Boolean
    Public bSecureRecordList As Boolean
    Public bSecureIconWindows As Boolean
    Public bAutoLogOut As Boolean
    Public iRowCount As Integer
    Public iWaitTime As Integer
    Public bEnalbePoll As Boolean
    Public bEnableIconWindows As Boolean
    Public iAlaramHour As Integer
    Public iCallCenterShift As Integer = 124
    Public dblClickAction As enmDBlClickAction
    Public bDecodeFSK As Boolean

    Public bTCPSQL As Boolean
    Public iTCPPort As Integer
    Public strLastLoginUser As String
    Public bShowInActiveCard As Boolean
    Public strCallInfoTable As String
    Public sArchiveServer As String = ""
    Public sConnectionString As String = ""
    ''' <summary>
    ''' Declared Single despite the i prefix, so the fractional default 8.25 is kept exactly.
    ''' </summary>
    Public iFontSize As Single = 8.25
    Public iExecutiontimeout As Integer = 0
    Public iPacketsize As Integer = 4096

    Public m_bShowMediaPlayer As Boolean = True
    ''' <summary>
    ''' Private, unlike the neighbouring m_ fields, and reached only through ShowSearch.
    ''' </summary>
    Private m_bShowSearch As Boolean = True
    Public m_bShowRecorderStatus As Boolean = True
    Public m_iVolume As Integer = 0
    ''' <summary>
    ''' Stays Nothing until an array is assigned, so readers must check before indexing.
    ''' </summary>
    Public m_nDgvWidth() As Object
    Public m_sCartables As String = ""

    Public Property ShowSearch() As Boolean
        Get
            Return m_bShowSearch
        End Get
        Set(ByVal value As Boolean)
            m_bShowSearch = value
        End Set
    End Property
    Public Const NormalCols As String = "10100011001100000000011010011000"
    ''' <summary>
    ''' Starts equal to NormalCols but, being Shared and not Const, can change for all instances at
    ''' once while NormalCols keeps the first value.
    ''' </summary>
    Public Shared DefaultColumns As String = "10100011001100000000011010011000"
    ''' <summary>
    ''' Each instance gets its own list, and a name's index is its position among the Add calls,
    ''' e.g. "AutoRun" at 0 and "ATClient" at 1.
    ''' </summary>
    Private SettingRecName As ArrayList
    ''' <summary>
    ''' Field initialisers such as sDBName run before this body, even for fields declared below it.
    ''' </summary>
    Public Sub New()
        SettingRecName = New ArrayList
        SettingRecName.Add("AutoRun")
        SettingRecName.Add("ATClient")
        SettingRecName.Add("CGFPBX")
        SettingRecName.Add("commport")
        SettingRecName.Add("contypeShowIcon")
        SettingRecName.Add("LongtimeCall")
        SettingRecName.Add("Opacity")
        SettingRecName.Add("LogRank")
        SettingRecName.Add("ServerNames")
        SettingRecName.Add("TopMostIconWindow")
        SettingRecName.Add("IconWindowHeight")
        SettingRecName.Add("IconWindowWidth")
        SettingRecName.Add("ShowTooltip")

        SettingRecName.Add("FullTransparent")
        SettingRecName.Add("Language")
        SettingRecName.Add("strShowingColumn")

        SettingRecName.Add("bPrintDefalutcolumn")
        SettingRecName.Add("SecureMax")
        SettingRecName.Add("SecureOnline")
        SettingRecName.Add("SecureOffline")
        SettingRecName.Add("SecureRecordList")
        SettingRecName.Add("SecureIconWindows")
        SettingRecName.Add("AutoLogOut")
        SettingRecName.Add("LogoutTime")
        SettingRecName.Add("WaitTime")
        SettingRecName.Add("EnablealarmNewRecord")
        SettingRecName.Add("EnalIconWindows")

        ' Keys are plain strings whose spelling is kept as written; changing one changes the key
        ' text held at that position.
        SettingRecName.Add("SqlServerName")
        SettingRecName.Add("ATRecordServer")
        SettingRecName.Add("ATArchiveServer")
        SettingRecName.Add("AlarmTime")
        SettingRecName.Add("CCShift")
        SettingRecName.Add("DBLClickAction")
        SettingRecName.Add("DECODEFSK")
        SettingRecName.Add("UserSQLTCP")

        SettingRecName.Add("SQLTcpPort")
        SettingRecName.Add("UserName")
        SettingRecName.Add("ShowInActiveCard")
        SettingRecName.Add("OfflineCallInfo")

        ' Key names here and below keep their positions after all earlier entries, so inserting a
        ' name above shifts every later index.
        SettingRecName.Add("ConnectionString")
        SettingRecName.Add("ConnectionTimeOut")
        SettingRecName.Add("ExecitionTimeOut")
        SettingRecName.Add("PacketSize")
        SettingRecName.Add("ShowMediaPlayer")
        SettingRecName.Add("ShowSearch")
        SettingRecName.Add("ShowRecorderStatus")
        SettingRecName.Add("Volume")
        SettingRecName.Add("Widths")
        SettingRecName.Add("Cartables")
    End Sub
    ''' <summary>
    ''' Instance field defaulting to "ElriRix" for every new record.
    ''' </summary>
    Public sDBName As String = "ElriRix"
    ''' <summary>
    ''' A single stream shared by all instances, Nothing until something assigns it.
    ''' </summary>
    Public Shared fxs As System.IO.FileStream


End Class
