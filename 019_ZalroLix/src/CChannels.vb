' Holds Channel controls, keyed by the string form of each control's numeric channel id.
Imports System.Collections.ObjectModel

Public Class CChannels
    Inherits KeyedCollection(Of String, Channel)

    Protected Overrides Function GetKeyForItem(item As Channel) As String
        Return item.channelid.ToString
    End Function
End Class
