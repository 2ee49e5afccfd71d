Namespace My.Resources

    ''' <summary>
    ''' The part's placeholder images (My/Resources/Resources.resx) under the names the code uses.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Watlow96Lib.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Heat_Cool() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Heat_Cool"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Heat_Heat() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Heat_Heat"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pct1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pct1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pct2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pct2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pct3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pct3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pct4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pct4"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
