''' <summary>
''' Numbers ten action kinds consecutively from Play = 0 through Delete = 9, so Play is the value an
''' unset field of this type holds. Most Description attributes supply display text in Persian.
''' </summary>
Public Enum enmCallInfoActionType
    <System.ComponentModel.Description("PLAY")>
                Play = 0
    <System.ComponentModel.Description("طرح در جعبه شخصی")>
                SendTo = 1
    <System.ComponentModel.Description("کارتابل")>
                Cartable = 2
    <System.ComponentModel.Description("بایگانی")>
                Archive = 3
    <System.ComponentModel.Description("نمایش فکس")>
                ViewFax = 4
    <System.ComponentModel.Description("یافتن پوشه")>
                FindDirectory = 5
    <System.ComponentModel.Description("مشخصات")>
                GetProperties = 6
    <System.ComponentModel.Description("قفل فایل")>
                Lock = 7
    <System.ComponentModel.Description("برداشتن قفل فایل")>
                UnLock = 8
    <System.ComponentModel.Description("حذف کلی")>
                Delete = 9
End Enum
