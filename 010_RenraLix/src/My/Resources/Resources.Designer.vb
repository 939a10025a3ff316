' My.Resources.Resources of 010 (missing from the first commit): the menu and button images frmAccountMng's designer
' reads (Resources.resx; blank placeholders for the pictures the first commit does not hold).
Namespace My.Resources
    Friend Class Resources
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("RenraLix.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property brick_edit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("brick_edit"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property arrow_refresh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_refresh"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property arrow_switch() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_switch"), System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
