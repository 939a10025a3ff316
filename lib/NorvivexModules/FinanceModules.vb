' The finance form window that 020's finance button opens under its Telsa name (missing from the first commit).

Namespace Telsa4FinanceForm
    ''' <summary>
    ''' A finance form (payment) of tblSTORE_FinanceForm. sSql, when given, is run first: 020 gives the insert that opens
    ''' a new form for its contact, and the window then shows that form to be filled in (cash, cheque, transfer, call
    ''' type Input or Output); without it the window lists every form.
    ''' </summary>
    Public Class FormFinance
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sSql As String, ByVal sTitle As String)
            MyBase.New(sConnect, iUserId, "سند مالی", "tblSTORE_FinanceForm", "FormID", True,
                       "FormID:شماره,FactureNO:شماره سند,FormDate:تاریخ,CPID:شماره شرکت/شخص,TotalCash:نقد,TotalCheque:چک,TotalTransfer:حواله,CallType:نوع,Comments:توضیحات")
            m_Default("CreatorName") = iUserId.ToString()
            m_Default("CreationDate") = Now
            m_Default("IsDone") = False
            If Trim(sSql) <> "" Then
                Dim g As New BravoVioClass.clsGenaral
                If g.ExecuteQuery(iUserId, sConnect, sSql) = "Z" Then m_Fixed("FormID") = CInt(g.GeneralQuery_asM(iUserId, sConnect, "SELECT MAX(FormID) AS M FROM tblSTORE_FinanceForm"))
            End If
            LoadTable()
        End Sub

        ''' <summary>
        ''' The window 020 opens it in (its MDI parent).
        ''' </summary>
        Public Property m_mdiParent() As Form
            Get
                Return MdiParent
            End Get
            Set(ByVal value As Form)
                MdiParent = value
            End Set
        End Property
    End Class
End Namespace
