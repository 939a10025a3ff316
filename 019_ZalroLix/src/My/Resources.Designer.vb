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
                    resourceMan = New Global.System.Resources.ResourceManager("ZalroLix.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Cancel_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Check_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Check_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Synchronize_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Synchronize_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Globe_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Globe_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InProgress() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InProgress"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Information_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Information_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Voise_On() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Voise_On"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property buttonXDelete_Image() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("buttonXDelete_Image"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property buttonXSave_Image() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("buttonXSave_Image"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property collapse_all() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("collapse_all"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property expand() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("expand"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property process_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("process_16x16"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
