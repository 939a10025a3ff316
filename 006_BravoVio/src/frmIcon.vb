' frmIcon (missing from the first commit): mdiMain makes one and uses no member of it.
Public Class frmIcon
    Inherits System.Windows.Forms.Form
End Class
