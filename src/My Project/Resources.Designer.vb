Namespace My.Resources

    'The project's own images, read through the resource manager of My Project\Resources.resx.
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ValsaTra.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property PauseHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PauseHS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DataContainer_MoveNextHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DataContainer_MoveNextHS"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
