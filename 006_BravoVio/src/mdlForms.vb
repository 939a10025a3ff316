''' <summary>
''' Holds one string that any code in the project can read or write.
''' </summary>
Module mdlForms
    Public sUserAccess As String
End Module
