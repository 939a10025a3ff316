' Declares the designer half of a Windows Forms main window. Its parts are the menu items, toolbar
' buttons, color dialog, timer, label and combo box, held as WithEvents fields so that the other
' half of the partial class can attach handlers. It also holds references to four secondary forms,
' an integer field and a public event. Option Strict Off allows late binding and implicit
' narrowing conversions anywhere in this class. Importing a type such as System.Drawing.Color or
' System.Threading.Thread lets its shared members be used unqualified, for example Red or Sleep.
Option Strict Off
Imports BravoVioClass.clsGenaral
Imports CydeLin.frmCompanyPerson
Imports GarveRen
Imports System.Drawing.Color
Imports Norvivex.TFLicenceGeneralTools
Imports System.Threading.Thread
Imports Microsoft.Win32
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Private and typed as the IContainer interface. By the designer convention it collects
    ''' non-visual components so they can be disposed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these fields reachable from anywhere in the assembly. WithEvents lets Handles
    ''' clauses bind to them. Assigning a new instance to one of these fields moves its
    ''' Handles-bound handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents toolWork As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolCompanyPerson As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolRepQuarantine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolColor As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A single dialog instance lives as long as the form, so its Color property keeps the last
    ''' choice between openings.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents toolError As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolProvince As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolProvinceCity As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Toolbar buttons are ToolStripButton rather than ToolStripMenuItem, but their Click events
    ''' are handled the same way through WithEvents.
    ''' </summary>
    Friend WithEvents btnInternalTel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNoteBook As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolNoteBook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolDBManage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolMeeting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolRepMeeting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnA As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolSendMsg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolSoundMsg As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Identifiers in non-Latin script are valid in Visual Basic. Renaming any of these fields also
    ''' requires changing every Handles clause that names it.
    ''' </summary>
    Friend WithEvents انبارToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolPersonnelStrap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolInternalTel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolDebug As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so handlers may update controls
    ''' directly. It fires only while Enabled is True.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents toolPersonnelState As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolProduct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolEmploymentRep As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolBylawView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolDocType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolCompanyBuilding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolRepVersion As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike its neighbours this is a ToolStripComboBox. Its choice is read through Text or
    ''' SelectedIndex, which is -1 when nothing is selected. With Option Strict Off, such text
    ''' converts implicitly to numbers and throws if it is not numeric.
    ''' </summary>
    Friend WithEvents toolOpacity As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents toolRepFinance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolRepFinanceContrast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolCustLevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents گزارشمکالToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolCartabl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolCalendar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStoreDoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStoreSellFactore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStoreAcount As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStoreProduct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolNorvivexWebSiteUpload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblUId As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolRepFinance1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolRepFinance2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents گزارش3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents تعریفتوضیحاتفاکتورهاToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents انواعاسنادانبارToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolPriceListPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NorvivexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolClockSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NorvivexPalizClockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTorriNia As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReportSerialNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportFactorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportFinancialDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents supportreportVIPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NorvivexFrameWorkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NorvivexStatisticalCustomersDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Class-level Dim fields are Private and start as Nothing. Any use must first check for
    ''' Nothing or create the form, and keeping one reference per form lets a single instance be
    ''' reused.
    ''' </summary>
    Dim m_frmAlarm As frmAlarm
    Dim m_frmAbout As frmAbout
    Dim m_frmMsg As frmMsg
    Dim m_frmIcon As frmIcon
    ''' <summary>
    ''' Starts at 0 until code assigns it.
    ''' </summary>
    Dim iID As Integer
    ' The following variable holds the number of child forms open
    ''' <summary>
    ''' Handlers must match the signature of m_evtShowContactRecordsEventHandler. RaiseEvent with no
    ''' subscribers does nothing, so raising it early is harmless.
    ''' </summary>
    Public Event m_evtShowContactRecords As m_evtShowContactRecordsEventHandler
End Class
