Namespace My.Resources

    ''' <summary>
    ''' The project's images, from My Project/Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("CallaVan.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Button_Connect() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Button_Connect"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Button_Disconnect() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Button_Disconnect"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Button_ZoomPlus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Button_ZoomPlus"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
