' Turns the numeric codes stored in call records into display text and colours for a call log
' grid, and turns zero-based indexes back into those stored code strings. The Get* instance
' functions decode stored values, and the Shared Set* functions encode an index. The CheckHW*
' functions read one DataRow from an array, using the RowIndex of a DataGridView cell-value event.
' They merge alternative number columns into a single "a or b" string. Each exception that is
' caught goes to AddLog, and the function then returns a fallback value instead of throwing.
Imports FarsiLibrary.Utils
Imports ZalreLio.clsZalreLio

Public Class clsRecord
    ''' <summary>
    ''' Background colours chosen by call type; GetColor reads them.
    ''' </summary>
    Private Shared colInComBkc As Color = System.Drawing.Color.FromArgb(170, 213, 255)
    Private Shared colMissedBkc As Color = System.Drawing.Color.Salmon
    Private Shared colOutComBkc As Color = System.Drawing.Color.FromArgb(179, 255, 179)
    Private Shared colInComFaxBkc As Color = System.Drawing.Color.FromArgb(251, 204, 255)
    Private Shared colOutComFaxBkc As Color = System.Drawing.Color.FromArgb(254, 203, 156)
    ''' <summary>
    ''' Names of the record fields, shared by every instance of the class.
    ''' </summary>
    Public Shared TConstRecords() As String = _
            { _
               "CallID", "Played", _
               "PhoneBookName", "ServerName", "CardNum", "ChannelNum    ", _
                "name", "CallerID", _
                "CallerIDType ", "CallType", "CallNumbers", _
                "Duration", "CallCenterSubscriber", "RingCount", _
                "StartSaveMode", "EndSaveMode", "OfflineTone", _
                "OfflineCid", "CallCenterTone", _
                "CallCenterCid", "StartSaveDataGregorian", "StartSaveDatePersian", _
                "StartSaveTime", "WeekDay", "Comment", _
                "Mdc", "PRICallerId", _
                 "PlayLock", "IsDeleted", "PalsNumber", "PhoneBookID"}
    ''' <summary>
    ''' Looks up the Persian weekday name at index i in the FarsiLibrary default list. There is no
    ''' declared return type, so it returns Object, and an index outside the list throws.
    ''' </summary>
    Function GetdayOfWeek(ByVal i As Int16)
        Return PersianDate.PersianWeekDayNames.Default(i)
    End Function
    ''' <summary>
    ''' Codes 0 and 1 both map to ".Bin" and 6 maps to ".MP3". Every other code, including 2 through
    ''' 5, falls through to ".WAV".
    ''' </summary>
    Shared Function GetFileType(ByVal ft As Int16) As String
        Select Case ft
            Case 0
                Return ".Bin"
            Case 1
                Return ".Bin"
            Case 6
                Return ".MP3"
            Case Else
                Return ".WAV"
        End Select
    End Function
    ''' <summary>
    ''' Uses the same call-type codes as GetCallType, so a row's colour matches its label. Any
    ''' unlisted code gets white, and the ssm argument does not affect the result.
    ''' </summary>
    Function GetColor(ByVal ct As Int16, ByVal ssm As Int16) As System.Drawing.Color
        Select Case ct
            Case 0
                Return Color.PapayaWhip
            Case 16
                Return colMissedBkc
            Case 17
                Return colInComBkc
            Case 32
                Return colOutComBkc

            Case Else
                Return Color.White

        End Select
    End Function
    ''' <summary>
    ''' An unknown code gives an empty string rather than an error text.
    ''' </summary>
    Function GetCallType(ByVal ct As Int16) As String
        Dim s As String = ""
        Select Case ct
            Case 0
                s = "Manual/None"

            Case 16
                s = "MissedCall"

            Case 17
                s = "Incoming"

            Case 32
                s = "Outgoing"
            Case Else
                s = ""

        End Select
        Return s
    End Function
    ''' <summary>
    ''' Inverse of GetCallType driven by index: 0..3 become "0", "16", "17" and "32". For example, 2
    ''' gives "17", which GetCallType shows as "Incoming". Any other index gives "".
    ''' </summary>
    Shared Function SetCallType(ByVal ct As Int16) As String
        Dim s As String = ""
        Select Case ct
            Case 0
                s = "0"

            Case 1
                s = "16"

            Case 2
                s = "17"

            Case 3
                s = "32"
            Case Else
                s = ""

        End Select
        Return s
    End Function
    Function GetCallerIDType(ByVal ct As Int16) As String
        Select Case ct
            Case 1
                Return "DTMF"

            Case 2
                Return "FSK"

            Case 3
                Return "Signalling"


            Case Else
                Return ""

        End Select
    End Function
    ''' <summary>
    ''' Shifts the index up by one, so 0 gives "1" (DTMF in GetCallerIDType) and 2 gives "3"
    ''' (Signalling).
    ''' </summary>
    Shared Function SetCallerIDType(ByVal ct As Int16) As String
        Select Case ct
            Case 0
                Return "1"

            Case 1
                Return "2"

            Case 2
                Return "3"


            Case Else
                Return ""

        End Select
    End Function
    ''' <summary>
    ''' In a custom numeric format the colons are copied as literal text, so the digits are split
    ''' into pairs. For example, 123456 gives "12:34:56" and 930 gives "00:09:30".
    ''' </summary>
    Function formatTime(ByVal t As Integer) As String
        Dim Str As String = ""
        Try
            Str = t.ToString("00:00:00")
        Catch ex As Exception
            AddLog(ex.Message, "formatTime")
        End Try
        Return Str
    End Function
    ''' <summary>
    ''' The second insert runs on the already lengthened string, so the backslashes land after the
    ''' 4th and 6th original characters: "14021005" becomes "1402\10\05". If the input is too short
    ''' for an insert, the error is logged and the string is returned as edited so far.
    ''' </summary>
    Function FormatDate(ByVal st As String) As String
        Try
            st = st.Insert(4, "\")
            st = st.Insert(7, "\")
        Catch ex As Exception
            AddLog(ex.Message, "FormatDate")
        End Try
        Return st
    End Function
    ''' <summary>
    ''' Only single-bit codes are named; a combined value such as 24 gives "UNKNOWN".
    ''' </summary>
    Function GetSaveMode(ByVal sm As Int16) As String
        Select Case sm
            Case 1
                Return "ManualSave"

            Case 2
                Return "Scheduling"

            Case 4
                Return "Signalling"

            Case 8
                Return "VOX"

            Case 16
                Return "Ring"

            Case 32
                Return "CID"

            Case 64
                Return "Time"

            Case Else
                Return "UNKNOWN"

        End Select
    End Function
    ''' <summary>
    ''' Index n gives 2^n for n from 0 to 5. The code 64 ("Time") cannot be produced from any index.
    ''' </summary>
    Shared Function SetSaveMode(ByVal sm As Int16) As String
        Select Case sm
            Case 0
                Return "1"

            Case 1
                Return "2"

            Case 2
                Return "4"

            Case 3
                Return "8"

            Case 4
                Return "16"

            Case 5
                Return "32"


            Case Else
                Return "UNKNOWN"

        End Select
    End Function
    ''' <summary>
    ''' Treats d as seconds and formats it as hh:mm:ss from the TimeSpan components. Whole days are
    ''' dropped, so 90061 seconds shows "01:01:01".
    ''' </summary>
    Function Getduration(ByVal d As ULong) As String
        Dim varDuration As String
        Try
            ' A value above Int32.MaxValue throws OverflowException here, which sends control to
            ' the fallback below.
            Dim duration As Int32 = CType(d, Int32)
            Dim TS As New TimeSpan(0, 0, duration)
            varDuration = TS.Hours.ToString("00") & ":" & TS.Minutes.ToString("00") & ":" & TS.Seconds.ToString("00")
        Catch ex As Exception
            AddLog(ex.Message, "Getduration")
            Try
                ' The fallback treats d as milliseconds and shows only minutes and seconds. If
                ' this conversion also overflows, the result is "Error".
                Dim TImeDuration As New TimeSpan(0, 0, CInt(d / 1000))
                varDuration = TImeDuration.Minutes.ToString("00") & ":" & TImeDuration.Seconds.ToString("00")

            Catch ex1 As Exception
                varDuration = "Error"
            End Try


        End Try
        Return varDuration
    End Function
    Shared Function Setduration(ByVal d As ULong) As String
        ' Scales seconds to thousandths. The multiplication is checked, so an overflow throws to
        ' the caller.
        Setduration = (d * (1000)).ToString
    End Function
    ''' <summary>
    ''' Returns the text after the last "n" marker, but only when m_bDecodeFSK is set. A lowercase
    ''' "n" always wins over "N", so "1N2n3" gives "3" while "1n2N3" gives "2N3".
    ''' </summary>
    Function CheckFSK(ByVal sPure As String) As String
        Dim c As Int32
        Dim s As String
        s = sPure
        Try
            If m_bDecodeFSK AndAlso (sPure.Contains("n") OrElse sPure.Contains("N")) Then

                c = sPure.LastIndexOf("n")
                If c >= 0 Then
                    s = sPure.Substring(c + 1)
                Else
                    c = sPure.LastIndexOf("N")
                    If c >= 0 Then
                        s = sPure.Substring(c + 1)
                    End If
                End If
            End If
        Catch ex As Exception
            AddLog(ex.Message, "CheckFSK")
        End Try
        Return s
    End Function
    ''' <summary>
    ''' Builds the dialled-number text for the grid row that is asking for a value. A row index past
    ''' the array, or a Nothing row, gives "".
    ''' </summary>
    Function CheckHWCall(ByRef e As System.Windows.Forms.DataGridViewCellValueEventArgs, ByRef ar() As DataRow) As String
        Dim s1 As String = ""
        Try
            If ar.Length <= e.RowIndex OrElse ar(e.RowIndex) Is Nothing Then
                Return ""
            End If
            s1 = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("HWCAll")), "", ar(e.RowIndex).Item("HWCAll")))
            Dim swcall As String = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("SWCAll")), "", ar(e.RowIndex).Item("SWCAll")))
            Dim pbxcall As String = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("PBXCAll")), "", ar(e.RowIndex).Item("PBXCAll")))
            Dim pls As String = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("PalsNumber")), "", ar(e.RowIndex).Item("PalsNumber")))
            ' A call known only from the PBX column is shown as blank.
            If s1.Length = 0 And swcall.Length = 0 And pbxcall.Length > 0 Then
                Return ""
            End If
            Dim stmp As String = ""

            If s1.Length > 0 Then stmp += s1
            ' Each alternative is added only when it differs from those already included. For
            ' example, HW "123", SW "123", PBX "456" and pulse "7" give "123 or 456 pulse: 7".
            If s1 <> swcall AndAlso swcall.Length > 0 Then
                If stmp.Length > 0 Then stmp += " or "
                stmp += swcall
            End If
            If s1 <> pbxcall AndAlso pbxcall.Length > 0 AndAlso pbxcall <> swcall Then
                If stmp.Length > 0 Then stmp += " or "
                stmp += pbxcall
            End If
            ' The pulse suffix is added even when no number was found, which gives " pulse: 7".
            If pls.Length > 0 Then stmp += " pulse: " & pls
            Return stmp
        Catch ex As Exception
            AddLog(ex.Message, "CheckHWCall")
        End Try
        ' Reached only after an exception, and returns whatever HWCAll value had been read by
        ' then.
        Return s1
    End Function
    Function CheckHWCid(ByRef e As System.Windows.Forms.DataGridViewCellValueEventArgs, ByRef ar() As DataRow) As String
        Dim s1 As String = ""
        Dim s2 As String = ""
        Try
            If ar.Length <= e.RowIndex OrElse ar(e.RowIndex) Is Nothing Then
                Return ""
            End If
            s1 = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("CID")), "", ar(e.RowIndex).Item("CID")))
            s2 = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("PRICallerId")), "", ar(e.RowIndex).Item("PRICallerId")))
            If s1.Length = 0 And s2.Length = 0 Then
                Return ""
            End If


            Dim ret As String = ""
            If s1.Length > 0 Then
                ' The CID is FSK-decoded before it is compared with PRICallerId. A raw "n0912"
                ' therefore counts as equal to a PRI value of "0912" and is shown once.
                s1 = CheckFSK(s1)
                ret += s1
            End If
            If s1 <> s2 AndAlso s2.Length > 0 Then
                If ret.Length > 0 Then ret += " or "
                ret += s2
            End If
            Return ret
        Catch ex As Exception
            AddLog(ex.Message, "CheckHWCid")
        End Try
        Return s1
    End Function
    ''' <summary>
    ''' Merges Subscribers and PRISubscriber the same way as CheckHWCid, but without the bounds
    ''' check. A bad row index is caught by the handler, logged, and gives "".
    ''' </summary>
    Function CheckHWSubscriber(ByRef e As System.Windows.Forms.DataGridViewCellValueEventArgs, ByRef ar() As DataRow) As String
        Dim s1 As String = ""
        Dim s2 As String = ""
        Try
            s1 = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("Subscribers")), "", ar(e.RowIndex).Item("Subscribers")))
            s2 = CStr(IIf(IsDBNull(ar(e.RowIndex).Item("PRISubscriber")), "", ar(e.RowIndex).Item("PRISubscriber")))
            If s1.Length = 0 And s2.Length = 0 Then
                Return ""
            End If

            Dim ret As String = ""
            If s1.Length > 0 Then ret += s1
            If s1 <> s2 AndAlso s2.Length > 0 Then
                If ret.Length > 0 Then ret += " or "
                ret += s2
            End If
            Return ret
        Catch ex As Exception
            AddLog(ex.Message, "CheckHWSubscriber")
        End Try
        Return s1
    End Function
End Class
