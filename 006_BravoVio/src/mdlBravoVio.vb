' Holds module-level state that any code in the project can read: one shared SQL connection and
' command, helper-class instances for connection setup and logging, and session strings that make
' up the main window caption. Helper routines filter keystrokes for KeyPress handlers, format
' numbers with thousands separators, and build a user and OS description in sWUser. system_user or
' system_Name must run before system_OS, because the first two overwrite sWUser while system_OS
' appends to it. The module also sorts ListView rows by one column and declares Win32 window,
' process and keyboard-layout functions.
Imports System.Data.SqlClient

Module mdlBravoVio
    Public cn As New SqlConnection
    Public cmd As SqlCommand
    Public Connect As New BravoVioClass.clsConnectDB
    Public bug As New BravoVioClass.clsBug
    Public msg As New BravoVioClass.clsConvertButton
    Public sWUser As String = ""
    Public sError As New BravoVioClass.clsError

    Public sConnect As String
    Public sServerName As String
    Public iUserId As Integer
    Public iFarsiDate As Integer
    Public chVersion As String
    Public chUserName As String
    Public chActiveForm As String
    Public sSysName As String
    Public sUserName As String
    Public sActiveForm As String
    Public sDate As String
    Public chDay As String
    Public sLatinUserName As String
    Public sAlarmT As String
    Public sUserPasswordDll As String

    ''' <summary>
    ''' Marks backtick, tilde and pipe as handled so the control ignores them; the return value is
    ''' True on every path and carries no information.
    ''' </summary>
    Function Check_Text(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "`" Or e.KeyChar = "~" Or e.KeyChar = "|" Then
            e.Handled = True
        End If
        Return True
    End Function
    ''' <summary>
    ''' Lets Backspace and Enter through and suppresses any other code below 47 or above 57, so '/'
    ''' (47) and the digits 48 to 57 are accepted.
    ''' </summary>
    Sub IsNo(ByVal iCd As Integer, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If (iCd = Keys.Back) Or (iCd = Keys.Enter) Then
        ElseIf iCd < 47 Or iCd > 57 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the same key filter as IsNo to the typed character code.
    ''' </summary>
    Sub DTMF(ByVal iCd As Integer, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If (iCd = Keys.Back) Or (iCd = Keys.Enter) Then
        ElseIf iCd < 47 Or iCd > 57 Then
            e.Handled = True
        End If
        Select Case iCd
            Case Keys.Back, Keys.Enter
                Exit Sub
            Case Is < 47
        End Select

    End Sub
    ''' <summary>
    ''' Strips commas, converts with Val and regroups: "1234567" and "1,234,567" both give
    ''' "1,234,567". Val stops at the first non-numeric character, so "12a" gives "12" and an empty
    ''' string gives "0".
    ''' </summary>
    Function Camma(ByVal sText As String) As String
        Dim sCamma As String
        sCamma = Replace(sText, ",", "")
        Camma = Format(Val(sCamma), "##,##0")
    End Function
    Public Sub system_OS()
        ' Appends to sWUser, so it must follow system_user or system_Name.
        sWUser = sWUser & "  System OS : " & Environment.OSVersion.Platform.ToString
    End Sub
    Public Sub system_user()
        sWUser = "(User : " & System.Security.Principal.WindowsIdentity.GetCurrent.Name
    End Sub
    Public Sub system_Name()
        sWUser = "(User : " & System.Security.Principal.WindowsIdentity.GetCurrent.Name
    End Sub
    ''' <summary>
    ''' The caption is rewritten only while Timer1 is disabled. sActiveForm takes the fixed label
    ''' only when the toolbar menu item is checked; otherwise its previous value stays in the
    ''' caption.
    ''' </summary>
    Public Sub frmClosing()
        chActiveForm = "              *******           فرم اصلی           *******              "
        If clsMain.g_mdi.ToolBarToolStripMenuItem.Checked = True Then
            sActiveForm = chActiveForm
        End If
        If clsMain.g_mdi.Timer1.Enabled = False Then
            clsMain.g_mdi.Text = sSysName & sUserName & sActiveForm & sDate
        End If

    End Sub
    ''' <summary>
    ''' Orders ListView items by the text of one subitem column using String.Compare, so numbers
    ''' sort as text ("10" before "9"). An item with fewer subitems than the column index throws.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer
        Private col As Integer
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements IComparer.Compare
            Return [String].Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        End Function
    End Class

    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal ClassName As String, ByVal WindowName As Integer) As Integer
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Integer, ByRef dwProcessID As UInteger) As UInteger
    Public Declare Function GetCurrentProcessId Lib "kernel32" () As UInteger
    Public Declare Function SetActiveWindow Lib "user32" (ByVal hWnd As Integer) As Integer 'Makes window active
    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nShowCmd As Integer) As Integer ' Makes window visible/maximized, etc
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer 'optional - uses if want application to jump to foreground
    Public Declare Sub ExitProcess Lib "kernel32" (ByVal nExitCode As Integer)
    Public Declare Function LoadKeyboardLayout Lib "user32" Alias "LoadKeyboardLayoutA" (ByVal pwszKLID As String, ByVal Flags As Integer) As Integer

End Module
