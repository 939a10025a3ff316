' The office windows mdiMain's menus open that no part names (missing from the first commit), each a table editor
' of NorvivexModules: the attendance clocks' settings, the personnel's extensions, the user's notebook and the
' meetings with their length.

''' <summary>
''' The attendance clocks: name, address, port and machine number (tblIMS_ClockSetting).
''' </summary>
Public Class frmClockSetting
    Inherits NorvivexModules.frmTableEditor

    Public Sub New(ByVal sConnect As String)
        MyBase.New(sConnect, mdlBravoVio.iUserId, "تنظیمات ساعت حضور و غیاب", "tblIMS_ClockSetting", "iId", True, "iId:ردیف,chName:نام,chIP:آدرس,iPort:پورت,iMachineNo:شماره دستگاه")
        LoadTable()
    End Sub
End Class

''' <summary>
''' The personnel's telephone extensions (tblIMS_PersonnelInternalTel: person, extension).
''' </summary>
Public Class frmInternalTel
    Inherits NorvivexModules.frmTableEditor

    Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
        MyBase.New(sConnect, iUserId, "داخلی پرسنل", "tblIMS_PersonnelInternalTel", "iId", True, "iId:ردیف,iUserId:شماره شخص,chTel:داخلی", sUserAccess)
        LoadTable()
    End Sub
End Class

''' <summary>
''' The user's own notes (tblIMS_NoteBook).
''' </summary>
Public Class frmNoteBook
    Inherits NorvivexModules.frmTableEditor

    Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
        MyBase.New(sConnect, iUserId, "دفتر یادداشت", "tblIMS_NoteBook", "iId", True, "iId:ردیف,chDate:تاریخ,chDes:یادداشت")
        m_Fixed("iUserId") = iUserId
        m_Default("chDate") = PersianToday()
        LoadTable()
    End Sub
End Class

''' <summary>
''' The meetings with contacts: date, start, length in minutes (tblIMS_Meeting).
''' </summary>
Public Class frmMeeting
    Inherits NorvivexModules.frmTableEditor

    Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
        MyBase.New(sConnect, iUserId, "تعیین مدت زمان جلسه", "tblIMS_Meeting", "iId", True, "iId:ردیف,iCPId:شماره شرکت/شخص,chDate:تاریخ,chStartTime:شروع,iMinutes:مدت (دقیقه),chDes:شرح", sUserAccess)
        m_Default("iUserId") = iUserId
        m_Default("chDate") = PersianToday()
        LoadTable()
    End Sub
End Class
