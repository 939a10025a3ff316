Namespace My

    ''' <summary>
    ''' The program's settings (ZalroLix.exe.config): the recorders' database and the host of the centralizer
    ''' service that reports their states.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo;User Id=sa;Password=x;")>
        Public ReadOnly Property NorvivexCoConnectionString() As String
            Get
                Return CType(Me("NorvivexCoConnectionString"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("127.0.0.1")>
        Public ReadOnly Property CentralizerServer() As String
            Get
                Return CType(Me("CentralizerServer"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ZalroLix.My.MySettings
            Get
                Return Global.ZalroLix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
