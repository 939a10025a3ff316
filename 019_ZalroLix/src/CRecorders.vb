' Keeps Recorder items keyed by server name and forwards status updates to the matching recorder,
' ignoring unknown names and logging any exception as a trace error instead of rethrowing.
Imports System.Collections.ObjectModel
Imports ZalreRio
Public Class CRecorders
    Inherits KeyedCollection(Of String, Recorder)

    Protected Overrides Function GetKeyForItem(item As Recorder) As String
        ' The key is upper-cased with spaces removed, so "My Server" becomes "MYSERVER"; lookups
        ' by Name below must already use this form.
        Return item.txtServerName.Text.ToUpper().Replace(" ", "")
    End Function

    Public Sub RefreshItem(ByVal Name As String, ByVal sinfo As String)
        Try

            Dim rec As Recorder = Nothing
            If Me.Contains(Name) Then
                rec = Me(Name)
            Else
                Return
            End If
            rec.RefreshState(sinfo, -1)
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("RefreshItem failed for " & Name & ": " & ex.ToString())

        End Try

    End Sub


    Public Sub RefreshChannelItem(ByVal Name As String, ByVal Card As Integer, ByVal Channel As Integer, ByVal state As EventType, Optional ByVal sInfo As String = "")
        Try

            Dim rec As Recorder = Nothing
            If Me.Contains(Name) Then
                rec = Me(Name)
            Else
                Return
            End If
            ' A negative Channel means a card-level update, in which case sInfo is not passed on.
            If Channel >= 0 Then

                rec.RefreshChannelItem(Card, Channel, state, sInfo)
            Else
                rec.RefreshCardItem(Card, state)
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("RefreshChannelItem failed for " & Name & " card " & Card & " channel " & Channel & ": " & ex.ToString())

        End Try


    End Sub
End Class
