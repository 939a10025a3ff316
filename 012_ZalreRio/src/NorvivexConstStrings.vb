''' <summary>
''' Command names of the recorders' wire protocol that the recorders' console sends through SendCommand, as
''' "server:NAME(card,channel)!". A recorder answers with the event of the same name.
''' </summary>
Public Class NorvivexConstStrings
    Public Const cStartSave As String = "STARTSAVE"
    Public Const cStopSave As String = "STOPSAVE"
End Class
