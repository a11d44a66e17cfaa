Namespace My.Resources

    ''' <summary>
    ''' The pictures of Resources.resx (the sort buttons of the search step).
    ''' </summary>
    Friend Module Resources

        Private _ResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If _ResourceManager Is Nothing Then
                    _ResourceManager = New Global.System.Resources.ResourceManager("Container.Resources", GetType(Resources).Assembly)
                End If
                Return _ResourceManager
            End Get
        End Property

        Friend ReadOnly Property down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("down"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property up() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("up"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CA3GXRNV() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CA3GXRNV"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
