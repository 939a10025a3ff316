#Region "import"
#End Region

Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form
#Region "Declare"

#End Region

End Class
