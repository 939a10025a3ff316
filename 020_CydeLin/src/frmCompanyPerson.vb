' Declares the state of a Windows Forms window that edits contact-style records. It holds a SQL
' Server connection and command, helper objects from the BravoVioClass library, values about the
' current user and access, and text boxes for a name, address, fax, e-mail, postal code, web page,
' mobile and ten telephone numbers. Every control sits in a Friend WithEvents field, so handlers
' bound with Handles follow whatever instance the field holds. Two BackgroundWorker fields allow
' work off the UI thread, and the class exposes one public event and one Win32 keyboard-layout
' function.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class frmCompanyPerson
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Class-level Dim fields are Private and start as Nothing. cn and cmd must be assigned before
    ''' use, and running cmd needs its Connection set to an open SqlConnection.
    ''' </summary>
    Dim cn As SqlConnection
    Dim Connect As BravoVioClass.clsConnectDB
    Dim cmd As SqlCommand
    ''' <summary>
    ''' shDialog and msg share the clsConvertButton type but are separate references, each Nothing
    ''' until assigned.
    ''' </summary>
    Dim shDialog As BravoVioClass.clsConvertButton
    Dim msg As BravoVioClass.clsConvertButton

    ''' <summary>
    ''' In VB.NET one As clause applies to every name before it, so both names here are String. The
    ''' same holds for the Integer and Boolean lines below, whose fields start at 0 and False.
    ''' </summary>
    Dim sLatinUserName, chUserName As String
    Dim a As BravoVioClass.clsIMS_Module
    Dim iFarsiDate, iUserId As Integer
    Dim sConnect, sUserAccess As String
    Dim bFullAccess As Boolean
    Dim sResult As String
    Dim sCJobGroup As String, sWorkQ As String

    Dim sPath As String
    Dim bFound, bNew, bChange As Boolean

    Dim iFormId, iIndex As Integer
    ''' <summary>
    ''' Each As clause binds only to the names before it on its own side of the comma. sGroupQuery
    ''' is Object, so member calls on it are late-bound and resolved at run time, which needs Option
    ''' Strict Off. sGroup is String.
    ''' </summary>
    Dim sGroupQuery As Object, sGroup As String
    Dim sQAdminUserId As String
    Dim iMaxFixQNo As Integer
    Dim sFilePath As String
    Dim iUserUnit As Integer
    ''' <summary>
    ''' Friend makes the control reachable from anywhere in the assembly. WithEvents means that
    ''' assigning a new Button to the field moves Handles-bound handlers from the old instance to
    ''' the new one.
    ''' </summary>
    Friend WithEvents btnFinance As System.Windows.Forms.Button
    Dim bug As BravoVioClass.clsBug
    Dim briraTix As BriraTix.clsLog

    Friend WithEvents btnRepFinance As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnFinanceDetail As System.Windows.Forms.Button
    Friend WithEvents lblP As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of these fields refers to one grid column. A column appears only after it is added to a
    ''' DataGridView's Columns collection.
    ''' </summary>
    Friend WithEvents colImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents txtId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtRow As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtPId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtDes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtCPName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtAlarmDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtAlarmTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtiUserId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtiPId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSerial As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProduct As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtbSee As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents txtFilePath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CallId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cartabl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CartablId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCall As System.Windows.Forms.Button
    Friend WithEvents btnLicenseMng As System.Windows.Forms.Button
    Friend WithEvents btnFactur As System.Windows.Forms.Button
    Friend WithEvents chkQ As System.Windows.Forms.CheckBox
    Private sUserPasswordDll As String
    ''' <summary>
    ''' Disposing this container also disposes every component that was added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnVIPSupport As Button
    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnExpandTree As Button
    Friend WithEvents btnCloseTree As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents btnRoot As Button
    Friend WithEvents gCP As GroupBox
    Friend WithEvents txtWeb_Page As TextBox
    Friend WithEvents txtPostalCode As TextBox
    Friend WithEvents txtE_Mail As TextBox
    Friend WithEvents txtFax As TextBox
    Friend WithEvents txtAddress As TextBox
    Friend WithEvents txtName As TextBox
    Friend WithEvents cmbCType As ComboBox
    Friend WithEvents txtNote As TextBox
    Friend WithEvents lblCType As Label
    Friend WithEvents lblPJobTitle As Label
    Friend WithEvents lblName As Label
    Friend WithEvents cmbCJobGroup As ComboBox
    Friend WithEvents btnCJobGroup As Button
    Friend WithEvents cmbCJobGroupCd As ComboBox
    Friend WithEvents txtMobile As TextBox
    Friend WithEvents lblM As Label
    Friend WithEvents g7 As GroupBox
    ''' <summary>
    ''' The ten telephone boxes are declared from tTel10 down to tTel1. Declaration order does not
    ''' affect layout or tab order; TabIndex and the container's control collection decide those.
    ''' </summary>
    Friend WithEvents tTel10 As TextBox
    Friend WithEvents tTel9 As TextBox
    Friend WithEvents tTel8 As TextBox
    Friend WithEvents tTel7 As TextBox
    Friend WithEvents tTel6 As TextBox
    Friend WithEvents tTel5 As TextBox
    Friend WithEvents tTel4 As TextBox
    Friend WithEvents tTel3 As TextBox
    Friend WithEvents tTel2 As TextBox
    Friend WithEvents tTel1 As TextBox
    ''' <summary>
    ''' Radio buttons that share a parent container are mutually exclusive, so checking rbC clears
    ''' rbP when both sit in the same container.
    ''' </summary>
    Friend WithEvents rbC As RadioButton
    Friend WithEvents rbP As RadioButton
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnNew As Button
    Friend WithEvents txtPFName As TextBox
    Friend WithEvents cmbPJobTitleCd As ComboBox
    Friend WithEvents cmbPJobTitle As ComboBox
    Friend WithEvents btnPJobTitle As Button
    Friend WithEvents btnCity As Button
    Friend WithEvents cmbCityCd As ComboBox
    Friend WithEvents cmbCity As ComboBox
    Friend WithEvents lblId As Label
    Friend WithEvents img1 As ImageList
    Friend WithEvents lblCId As Label
    Friend WithEvents cmbCCd As ComboBox
    Friend WithEvents myComboBox As ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExort As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents grpSearch As System.Windows.Forms.GroupBox
    Friend WithEvents chkComplate As System.Windows.Forms.CheckBox
    Friend WithEvents btnSearchCP As System.Windows.Forms.Button
    Friend WithEvents cmbUserCd As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUser As System.Windows.Forms.ComboBox
    Friend WithEvents grpWait As System.Windows.Forms.GroupBox
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnR As System.Windows.Forms.Button
    Friend WithEvents lblPersonnel As System.Windows.Forms.Label
    Friend WithEvents lblQ As Label
    Friend WithEvents lblTime As Label
    Friend WithEvents rbFirst As RadioButton
    Friend WithEvents rbEveryWhere As RadioButton
    Friend WithEvents rbLast As RadioButton
    Friend WithEvents lblRecNo As Label
    Friend WithEvents lblCity As Label
    Friend WithEvents btnQurantine As Button
    Friend WithEvents btnWork As Button
    Friend WithEvents dgNo As DataGridView
    Friend WithEvents chkP As CheckBox
    Friend WithEvents chkC As CheckBox
    Friend WithEvents chkAdvanceSearch As System.Windows.Forms.CheckBox
    Friend WithEvents txtAdvanceSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblAdvanceSearch As System.Windows.Forms.Label
    Friend WithEvents tv As System.Windows.Forms.TreeView
    Friend WithEvents cmbTBase As System.Windows.Forms.ComboBox
    Friend WithEvents chkAllGroup As System.Windows.Forms.CheckBox
    Friend WithEvents btnCallInfo As Button
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so controls must not be touched there. When
    ''' RunWorkerAsync is called from the UI thread, ProgressChanged and RunWorkerCompleted are
    ''' raised back on that thread.
    ''' </summary>
    Friend WithEvents bwOffLineCallInfo As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnListen As Button
    Friend WithEvents dgWork As DataGridView
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents bwRefresh As System.ComponentModel.BackgroundWorker
    Friend WithEvents grpWorkWait As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents grpColor As System.Windows.Forms.GroupBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnSub As System.Windows.Forms.Button
    Friend WithEvents cmbState As System.Windows.Forms.ComboBox
    Friend WithEvents txtCustNo As TextBox
    Friend WithEvents lblCustNo As Label
    Friend WithEvents cmbCustLevel As ComboBox
    Friend WithEvents lblCustLevel As Label
    Friend WithEvents btnCustLevel As Button
    Friend WithEvents cmbCustLevelCd As ComboBox
    Friend WithEvents lblWeb_Page As Label
    Friend WithEvents lblE_Mail As Label
    Friend WithEvents lblFax As Label
    Friend WithEvents lblAddress As Label
    Friend WithEvents lblNote As Label
    Friend WithEvents lblPostalCode As Label
    Friend WithEvents grpEmploy As GroupBox
    ''' <summary>
    ''' Value is a Decimal that user entry keeps between Minimum and Maximum. Using it as an Integer
    ''' needs an explicit conversion under Option Strict On.
    ''' </summary>
    Friend WithEvents nEmployId As NumericUpDown
    Friend WithEvents btnEmploy As Button
    Friend WithEvents btnListenVoice As Button
    Friend WithEvents btnClearPath As Button
    Friend WithEvents lblA As Label
    Friend WithEvents btnCartablVoice As Button
    Friend WithEvents lblATemp As Label
    Friend WithEvents cmbC As ComboBox

    ''' <summary>
    ''' Subscribers attach through AddHandler or Handles. RaiseEvent with no handlers attached does
    ''' nothing and throws nothing.
    ''' </summary>
    Public Event m_evtShowCantactRecord As m_evtShowCantactRecordEventHandler

    ''' <summary>
    ''' Because the Alias names the ANSI entry point and the Declare has no charset modifier, the
    ''' String argument is marshalled as ANSI. The Win32 function returns zero when it cannot load
    ''' the requested layout.
    ''' </summary>
    Public Declare Function LoadKeyboardLayout Lib "user32" Alias _
"LoadKeyboardLayoutA" (ByVal pwszKLID As String, ByVal Flags As Integer) As Integer

End Class
