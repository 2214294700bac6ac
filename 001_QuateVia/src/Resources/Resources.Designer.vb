Namespace My.Resources

    ''' <summary>
    ''' The project's images and icon (Resources.resx).
    ''' </summary>
    <HideModuleName()> _
    Friend Module Resources
        Private ReadOnly resourceMan As New Global.System.Resources.ResourceManager("QuateVia.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property AppIcon() As System.Drawing.Icon
            Get
                Return CType(resourceMan.GetObject("AppIcon"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property qrcode_qq() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("qrcode_qq"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property YouTube() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("YouTube"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Blogger() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("Blogger"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property follow_zhihu() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("follow_zhihu"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property follow_douyin() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("follow_douyin"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property follow_kuaishou() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("follow_kuaishou"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property follow_shipinhao() As System.Drawing.Bitmap
            Get
                Return CType(resourceMan.GetObject("follow_shipinhao"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
