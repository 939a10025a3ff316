' BravoVioClass.clsError (missing from the first commit): 006 keeps one as sError and calls nothing on it.
Public Class clsError
End Class
