' My.Resources.Resources of 006 (missing from the first commit): the menu images mdiMain's designer reads
' (Resources.resx; blank placeholders for the pictures the first commit does not hold).
Namespace My.Resources
    Friend Class Resources
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("BravoVio.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property BEEDIT_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BEEDIT_1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property BEHELL_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BEHELL_1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property CLOCK06() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CLOCK06"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property DIAGRAM3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DIAGRAM3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property forklifter() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forklifter"), System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
