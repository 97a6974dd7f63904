Namespace My.Resources

    ''' <summary>
    ''' The project's images, read from the embedded My\Resources.resx (blank placeholders).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SWXMenue.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property vbInformation() As Bitmap
            Get
                Return CType(ResourceManager.GetObject("vbInformation"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menue() As Bitmap
            Get
                Return CType(ResourceManager.GetObject("menue"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AboutBackground() As Bitmap
            Get
                Return CType(ResourceManager.GetObject("AboutBackground"), Bitmap)
            End Get
        End Property
    End Module
End Namespace
