Namespace My.Resources

    ''' <summary>
    ''' Typed access to the program's resources (My Project\Resources.resx): the placeholder
    ''' pictures bg and image128, and DB_Empty, the empty library written for a new library file.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("eLIB.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property bg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bg"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property image128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("image128"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DB_Empty() As Byte()
            Get
                Return CType(ResourceManager.GetObject("DB_Empty"), Byte())
            End Get
        End Property
    End Module

End Namespace
