Namespace My.Resources

    ''' <summary>
    ''' The add-in's images and icon, read from the embedded Resources.resx.
    ''' </summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("WordConnector.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property crm_now() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("crm_now"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property login() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("login"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property login2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("login2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property show_subtitle2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("show_subtitle2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property word2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("word2"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
