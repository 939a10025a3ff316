' NorvivexSecurityManager.clsSecurityManager (missing from the first commit): the signed-in user and the rights
' of the contact manager, written from its callers (023's frmSetting, 019's frmMain).
Public Class clsSecurityManager

End Class
