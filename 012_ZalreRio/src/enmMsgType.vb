''' <summary>
''' Lists message kinds; Event is bracketed because Event is a reserved Visual Basic keyword.
''' </summary>
Public Enum enmMsgType
    Comment
    [Event]
    Report
    Command
    Unknown
End Enum
