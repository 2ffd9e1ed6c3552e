Namespace My.Resources

    'Typed access to the images of My Project\Resources.resx.
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("TorviDor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("excel"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property txt() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("txt"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
