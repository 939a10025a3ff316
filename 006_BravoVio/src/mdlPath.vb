Module mdlPath
    'psDialogType Property Values
    Public Enum Dialog_Type_Enum
        dtOpen = 1
        dtSave = 2
    End Enum

    ''' <summary>
    ''' These fields start at 0, not the enum values 1 and 2.
    ''' </summary>
    Public dtOpen As Integer
    Public dtSave As Integer

    'Flags Property Values
    Public Const cdlOFNFileMustExist As Integer = &H1000

End Module
