' Holds Card controls, keyed by the card label text with spaces removed, upper-cased and the word
' CARD removed, so "Card 3" gives "3".
Imports System.Collections.ObjectModel

Public Class CCards
    Inherits KeyedCollection(Of String, Card)
    Protected Overrides Function GetKeyForItem(item As Card) As String
        Return item.lblCardNum.Text.Replace(" ", "").ToUpper.Replace("CARD", "")
    End Function
End Class
