' Declares the controls, grid columns and data-access objects that make up a Windows Forms window,
' as one part of a designer-generated partial class that inherits Form. Each control is a Friend
' WithEvents field, so other parts of the class can handle its events through Handles clauses, and
' any code in the same assembly can reach it. The SQL command and adapter fields sit beside the
' controls. The private fields at the end hold form-level strings, integers and a Boolean that
' every method of the class shares.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports BravoVioClass
Imports Norvivex3RepPersonnelStrap
Imports Norvivex5PersonnelStrapFacture
Imports NorvivexVacation
Imports TFLicenceGeneralTools.clsLicenceTools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPersonnelStrap
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new instance to one moves any Handles-based
    ''' event handlers from the old object to the new one. Setting a field to Nothing stops those
    ''' handlers from firing.
    ''' </summary>
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteStrap As System.Windows.Forms.Button
    ''' <summary>
    ''' The preview dialog only has something to show once its Document property refers to a
    ''' PrintDocument.
    ''' </summary>
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ContextMenuStrip opens on right-click over any control or grid whose ContextMenuStrip
    ''' property points to it. Its items, such as tool0 and tool1, raise Click through their own
    ''' WithEvents fields.
    ''' </summary>
    Friend WithEvents RecordsCMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tool0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtLateOkNo As System.Windows.Forms.TextBox
    Friend WithEvents lblLateOk As System.Windows.Forms.Label
    Friend WithEvents txtParticularDayNo As System.Windows.Forms.TextBox
    Friend WithEvents lblParticularDay As System.Windows.Forms.Label
    Friend WithEvents txtEndOkNo As System.Windows.Forms.TextBox
    Friend WithEvents txtEndNo As System.Windows.Forms.TextBox
    Friend WithEvents lblEndOk As System.Windows.Forms.Label
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents txtDailyWorkOkNo As System.Windows.Forms.TextBox
    Friend WithEvents lblDailyWorkOk As System.Windows.Forms.Label
    Friend WithEvents btnIn As System.Windows.Forms.Button
    Friend WithEvents lblKartOk As System.Windows.Forms.Label
    Friend WithEvents txtKartOkNo As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This grid's columns are declared below as separate fields. The grid only uses a column once
    ''' that column has been added to its Columns collection.
    ''' </summary>
    Friend WithEvents dgGratuityManual As System.Windows.Forms.DataGridView
    Friend WithEvents CMSWork As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents toolWork0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtInsurancePrice As System.Windows.Forms.TextBox
    Friend WithEvents txtInsuranceHour As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnRep As System.Windows.Forms.Button
    Friend WithEvents chkEidi As System.Windows.Forms.CheckBox
    Friend WithEvents lblEidi As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnFactor As System.Windows.Forms.Button
    Friend WithEvents colR As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A combo box column only accepts cell values that appear in its items or bound list. Any
    ''' other value raises the grid's DataError event when the cell is painted or committed.
    ''' </summary>
    Friend WithEvents colAdd As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colDes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents iGratuityCd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents iNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtAccountNo As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents colId2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAccHidden As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colAdd2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colDes2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrice2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grpButton As System.Windows.Forms.GroupBox
    Friend WithEvents btnPrintSave As System.Windows.Forms.Button
    Friend WithEvents col0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents iId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chWDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chInOld As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chIn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chOutOld As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chOut As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chDef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chDes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chDailyWork As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Check box column cells are read back as Object. Bound or new rows can hold Nothing or DBNull
    ''' rather than a Boolean, so reads need a check before conversion.
    ''' </summary>
    Friend WithEvents bLateOk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents bInKartOk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents bEndOk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents bOutKartOk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents bDailyWorkOk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents bParticularDay As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cmbPSelect As System.Windows.Forms.ComboBox
    Friend WithEvents btnNewStrap As System.Windows.Forms.Button
    Friend WithEvents SalaryCd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalaryDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalaryDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coliFix As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coliHour As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coliIncreaseHour As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coliByLawGeneral As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coliByLawUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bInsurance As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents bBenefit As System.Windows.Forms.DataGridViewCheckBoxColumn
    ''' <summary>
    ''' A SqlDataAdapter's Fill runs its SelectCommand. Its Update runs the InsertCommand,
    ''' UpdateCommand or DeleteCommand chosen by each changed row's RowState. These four command
    ''' fields are typed to fill those roles for SqlDataAdapter1.
    ''' </summary>
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    ''' <summary>
    ''' Update on an adapter throws if a row needs a command the adapter does not have set.
    ''' </summary>
    Friend WithEvents SqlDataAdapter1 As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents btnOffCalculate As System.Windows.Forms.Button

    ''' <summary>
    ''' These private fields are plain state rather than controls, so no events are tied to them.
    ''' Until code assigns them, the strings are Nothing, the integers are 0 and the Boolean is
    ''' False. Any method that reads one first sees those defaults.
    ''' </summary>
    Private sRes As String
    Private iMonth As Integer
    Private sQTerm As String
    Private iUserId As Integer
    Private iFarsiDate As Integer
    Private chDay As String
    Private sConnect As String
    Private sUserAccess As String
    ''' <summary>
    ''' Because a Boolean field defaults to False, this flag reads as False unless some code sets
    ''' it.
    ''' </summary>
    Private bFullaccess As Boolean
End Class
