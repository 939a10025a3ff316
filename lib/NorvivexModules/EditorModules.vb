' The modules that edit one table, each on the shared single-table editor.

Namespace Norvivex3IMSSystemOptions
    ''' <summary>
    ''' The office system's options, table tblIMS_Options (the newest row counts).
    ''' </summary>
    Public Class frmOptions
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, "تنظیمات سیستم", "tblIMS_Options", "iId", False,
                       "iId:ردیف,iMaxFixQNo:حداکثر مالکیت دائم,sQAdminUserId:مدیران مالکیت,iQDays:روزهای مالکیت,chCompanyName:نام شرکت,chCompanyTel:تلفن شرکت," &
                       "chCompanyAddress:آدرس شرکت,chCompanyWebSite:سایت شرکت,chLate:دیرکرد صبح,iLateNo:تعداد دیرکرد,chEnd:پایان کار,chParticular:روز ویژه," &
                       "iKartSub:کسر نزدن کارت,iLateSub:کسر دیرکرد,iWorkRepSub:کسر گزارش کار,iWorkHour:ساعت کار ماهانه,iWorkHourSub:کسر ساعت کار," &
                       "iInsuranceHour:ساعت بیمه,iInsurancePrice:مبلغ بیمه", sUserAccess)
            LoadTable()
        End Sub
    End Class
End Namespace

Namespace Norvivex3Work
    ''' <summary>
    ''' The user's daily work, table tblIMS_Work: each row opens a work item (iRow 0) for a contact, addressed to a
    ''' colleague (iPId) who gets it as a message, with an optional reminder date and time.
    ''' </summary>
    Public Class frmWork
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, "کار روزانه", "tblIMS_Work", "iId", False,
                       "iId:شماره,iCPId:شماره شرکت/شخص,iPId:شماره گیرنده,chWorkDate:تاریخ,chWorkTime:زمان,chDes:شرح,chAlarmDate:تاریخ یادآوری,chAlarmTime:زمان یادآوری,iCartablId:کارتابل")
            m_Fixed("iUserId") = iUserId
            m_Fixed("iRow") = 0
            m_Fixed("bDelete") = False
            m_Default("chWorkDate") = PersianToday()
            m_Default("chDay") = Globalization.CultureInfo.GetCultureInfo("fa-IR").DateTimeFormat.GetDayName(Today.DayOfWeek)
            m_Default("chWorkTime") = Now.ToString("HH:mm")
            m_Default("chAlarmDate") = ""
            m_Default("chAlarmTime") = ""
            m_Default("bSee") = False
            m_Default("bAlarmSee") = False
            LoadTable()
        End Sub
    End Class
End Namespace

Namespace Norvivex3Debug
    ''' <summary>
    ''' Support requests: a contact's problem, its date, the answer given and whether it is done, table tblIMS_Debug.
    ''' </summary>
    Public Class frmDebug
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, "فرم پشتیبانی", "tblIMS_Debug", "iId", True, "iId:شماره,iCPId:شماره شرکت/شخص,chDate:تاریخ,chDes:مشکل,chAnswer:پاسخ,bDone:انجام شد", sUserAccess)
            m_Default("iUserId") = iUserId
            m_Default("chDate") = PersianToday()
            LoadTable()
        End Sub
    End Class
End Namespace

Namespace Norvivex3ProductDef
    ''' <summary>
    ''' Products, components and their groups, table tblIMS_GroupComponentProduct.
    ''' </summary>
    Public Class frmGroupComponentProduct
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, "معرفی محصولات", "tblIMS_GroupComponentProduct", "iId", False,
                       "iId:کد,iGroupCd:گروه,chName:نام,iType:نوع,chUnit:واحد,iPrice:قیمت,iMinCount:حداقل موجودی,iMaxDiscount:حداکثر تخفیف,chDes:شرح", sUserAccess)
            LoadTable()
        End Sub
    End Class
End Namespace

Namespace Norvivex4Employment
    ''' <summary>
    ''' Employment application forms, table tblIMS_Employment. iId -1 opens it to fill a new form, 0 to review them
    ''' all; another id selects that form.
    ''' </summary>
    Public Class frmEmploy
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String, ByVal iId As Integer)
            MyBase.New(sConnect, iUserId, If(iId = -1, "فرم استخدام", "بررسی فرم استخدام"), "tblIMS_Employment", "iId", True,
                       "iId:شماره,chName:نام,chPFName:نام خانوادگی,chBirthDate:تاریخ تولد,chTel:تلفن,chEducation:تحصیلات,chJob:شغل درخواستی,chDate:تاریخ,chDes:توضیحات,iState:وضعیت", sUserAccess, If(iId = -1, "frmEmploy1", "frmEmploy2"))
            m_Default("chDate") = PersianToday()
            m_Default("iState") = 0
            LoadTable()
            For Each r As DataGridViewRow In dgTable.Rows
                If iId > 0 AndAlso Val("" & r.Cells("iId").Value) = iId Then r.Selected = True : dgTable.FirstDisplayedScrollingRowIndex = r.Index
            Next
        End Sub
    End Class
End Namespace

Namespace Norvivex3Personnel
    ''' <summary>
    ''' The company's personnel (users of the office system), table tblIMS_Personnel; iUserId is the person's
    ''' tblIMS_CompanyPerson id.
    ''' </summary>
    Public Class frmPersonnel
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, "پرسنل شرکت", "tblIMS_Personnel", "iUserId", False,
                       "iUserId:شماره شخص,chUserName:نام کاربری,bActive:فعال,iCompanyUnitCd:واحد,iFixQNo:مالکیت دائم,iEndWDate:تاریخ پایان کار", sUserAccess)
            LoadTable()
        End Sub
    End Class
End Namespace

Namespace Norvivex3Calendar
    ''' <summary>
    ''' The year's occasions and holidays, table tblIMS_Calendar.
    ''' </summary>
    Public Class frmCalendar
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, "مناسبت های سال", "tblIMS_Calendar", "iId", True, "iId:ردیف,iYear:سال,chDate:تاریخ,bholiday:تعطیل,chDes:مناسبت", sUserAccess)
            LoadTable()
        End Sub
    End Class
End Namespace

Namespace Norvivex3Factor
    ''' <summary>
    ''' Invoices, table tblSTORE_SellFacture for sell invoices. sTitle is the title new invoices get (020 gives the
    ''' contact's name).
    ''' </summary>
    Public Class FormSellFacture
        Inherits NorvivexModules.frmTableEditor

        Public Enum EFactureType
            Sell
        End Enum

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sSql As String, ByVal sTitle As String, ByVal eType As EFactureType)
            MyBase.New(sConnect, iUserId, "فاکتور فروش", "tblSTORE_SellFacture", "FormID", True,
                       "FormID:شماره,FactureNO:شماره فاکتور,FormDate:تاریخ,Title:عنوان,PurchaserCPID:شماره خریدار,SellerName:فروشنده,TotalPrice:مبلغ کل,IsPre:پیش فاکتور,IsDone:تسویه,Comments:توضیحات")
            m_Fixed("IsDeleted") = False
            m_Default("Title") = If(sTitle, "")
            m_Default("CreatorName") = iUserId.ToString()
            m_Default("CreationDate") = Now
            LoadTable()
        End Sub
    End Class
End Namespace

Namespace Norvivex3DynamicComments
    ''' <summary>
    ''' The ready-made comments printed on invoices, table tblSTORE_DynamicComments.
    ''' </summary>
    Public Class FormDynamicComments
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String)
            MyBase.New(sConnect, iUserId, "تعریف توضیحات فاکتورها", "tblSTORE_DynamicComments", "ID", True, "ID:شماره,Comment:توضیح,cType:نوع,etc:سایر")
            LoadTable()
        End Sub
    End Class
End Namespace
