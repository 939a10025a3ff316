' NorvivexCoDataBaseManagement.DAL (missing from the first commit): the log modes of the client settings
' (clstblClientSetting.iLogMode), as 023's frmSetting names them.
Namespace DAL
    Public Enum enmLogFileMode
        none = 1
        failures = 2
        Full = 3
    End Enum
End Namespace
