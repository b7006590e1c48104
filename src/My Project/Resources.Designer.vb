Namespace My.Resources

    ''' <summary> Resources.resx の画像 </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ralvoLin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property compstui_22() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("compstui_22"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _End() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_End"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ieframe_21() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ieframe_21"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iexplore_25() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iexplore_25"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
