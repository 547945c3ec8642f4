Namespace My.Resources

    ''' <summary>
    ''' The program's images, read from Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("RemoteWriter.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Connect_50_red() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Connect_50_red"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Connect_50_grey() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Connect_50_grey"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Connect_50_high_green() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Connect_50_high_green"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rs232() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("rs232"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RJ45() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RJ45"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
