' SelreDor.ucPhysicalLayerSetting (missing from the first commit): the control that 023's settings dialog places
' on its "PhysicalLayer Setting" page, written from its caller, which sets only its place and size.
Public Class ucPhysicalLayerSetting
    Inherits System.Windows.Forms.UserControl
End Class
