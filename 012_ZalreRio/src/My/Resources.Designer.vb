Namespace My.Resources

    ''' <summary>
    '''  The project's images, looked up in its embedded Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ZalreRio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Globe_Connected_48x48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Globe_Connected_48x48"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Globe_Disconnect_48x48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Globe_Disconnect_48x48"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
