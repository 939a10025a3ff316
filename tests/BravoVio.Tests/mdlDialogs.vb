' The tests' window helper, shared by BravoVio.Tests and OfficeForms.Tests.
Public Module mdlDialogs
    ''' <summary>
    ''' Runs the call while a timer closes every modal window it opens; returns those windows' captions.
    ''' </summary>
    Public Function ClosingDialogs(ByVal call1 As Action) As List(Of String)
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
End Module
