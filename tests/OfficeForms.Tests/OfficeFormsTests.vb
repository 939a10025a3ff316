' The office client's own windows (007, 010 with 005's account history, 020, 022) on the SQL stand-in's NorvivexCo
' catalog, behind their licence checks: their jobs are run as the code runs them once the check has passed.
Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class OfficeFormsTests
    Implements IClassFixture(Of clsSqlFixture), IDisposable

    Private ReadOnly m_Sql As clsSqlFixture

    Public Sub New(ByVal sql As clsSqlFixture)
        m_Sql = sql
        For Each s As String In {"1, N'علی', N'رضایی', 0, 0", "2, N'سارا', N'کریمی', 0, 0", "5, N'شرکت', N'نمونه', 1, 0", "6, N'فروشگاه', N'آلفا', 1, 0"}
            m_Sql.Execute("IF NOT EXISTS (SELECT * FROM tblIMS_CompanyPerson WHERE iId = " & s.Split(","c)(0) & ") INSERT INTO tblIMS_CompanyPerson (iId, chName, chPFName, bC, bDelete) VALUES (" & s & ")")
        Next
        m_Sql.Execute("UPDATE [User] SET Password = 'pw' WHERE Id = 1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A member of the window: a control (a WithEvents property) or a field.
    ''' </summary>
    Private Shared Function Field(ByVal o As Object, ByVal sName As String) As Object
        Dim f As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = o.GetType().GetProperty(sName, f)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(sName, f).GetValue(o))
    End Function

    Private Shared Sub Run(ByVal o As Object, ByVal sName As String, ParamArray args() As Object)
        o.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(Function(m) m.Name = sName AndAlso m.GetParameters().Length = args.Length).Invoke(o, args)
    End Sub

    ''' <summary>
    ''' Runs the call while a timer closes every modal window it opens; returns those windows' captions.
    ''' </summary>
    Private Shared Function Dialogs(ByVal call1 As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Visible AndAlso f.Modal Then seen.Add(f.Text) : f.Close()
                               Next
                           End Sub
        t.Start()
        Try
            call1()
        Finally
            t.Dispose()
        End Try
        Return seen
    End Function

    <Fact>
    Public Sub PersonnelStrap_TheThreeSelectors_RefillTheAttendanceForAnotherMonthAndEmployee()
        m_Sql.Execute("INSERT INTO tblIMS_Calendar (iYear, chDate) VALUES (1403, '1403/01/01')")
        m_Sql.Execute("INSERT INTO tblIMS_Personnel (iUserId, chUserName, bActive, iKartNo) VALUES (1, 'admin', 1, 5)")
        m_Sql.Execute("INSERT INTO tblIMS_Personnel (iUserId, chUserName, bActive, iKartNo) VALUES (2, NULL, 1, 7)")
        For Each s As String In {"5, '1403/01/05', '08:00'", "5, '1403/01/05', '16:30'", "5, '1403/02/03', '09:15'", "5, '1403/02/03', '17:00'", "5, '1403/02/04', '08:00'", "7, '1403/02/03', '07:45'"}
            m_Sql.Execute("INSERT INTO tblIMS_ClockRecord (iKartNo, chDate, chTime) VALUES (" & s & ")")
        Next
        Dim frm As New EvlaNix.frmPersonnelStrap(m_Sql.Connect, 1, "~bFullAccess|3")
        Run(frm, "Fill_cmbYear")
        Dim cmbYear As ComboBox = Field(frm, "cmbYear"), cmbMonth As ComboBox = Field(frm, "cmbMonth"), cmbPSelect As ComboBox = Field(frm, "cmbPSelect")
        Dim cmbU As ComboBox = Field(frm, "cmbU"), dgTime As DataGridView = Field(frm, "dgTime")
        cmbYear.SelectedItem = "1403"
        cmbMonth.SelectedIndex = 0
        cmbPSelect.SelectedIndex = 1
        CType(Field(frm, "cmbUCd"), ComboBox).SelectedItem = "1"
        Assert.Equal("علی رضایی", cmbU.SelectedItem)
        Assert.Equal("5", CType(Field(frm, "txtKartNumber"), TextBox).Text)
        Assert.Equal(1, dgTime.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Assert.Equal({"1403/01/05", "08:00", "16:30", "8:30"}, {"chDate", "chIn", "chOut", "chDef"}.Select(Function(c) dgTime.Rows(0).Cells(c).Value.ToString()))

        cmbMonth.SelectedIndex = 1
        Assert.Equal({"1403/02/03", "1403/02/04"}, dgTime.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("chDate").Value.ToString()))
        Assert.Equal("7:45", dgTime.Rows(0).Cells("chDef").Value)
        Assert.Null(dgTime.Rows(1).Cells("chOut").Value)

        cmbPSelect.SelectedIndex = 0
        Assert.Equal({"سارا کریمی"}, cmbU.Items.Cast(Of String))
        cmbU.SelectedIndex = 0
        Assert.Equal("7", CType(Field(frm, "txtKartNumber"), TextBox).Text)
        Assert.Equal("07:45", dgTime.Rows(0).Cells("chIn").Value)

        cmbYear.Items.Add("1404")
        cmbYear.SelectedItem = "1404"
        Assert.Equal(0, dgTime.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
    End Sub
End Class
