Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>The part's resources (My/Resources/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SweepApp.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Asym() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Asym"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property BiasAng() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("BiasAng"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ResDelta() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ResDelta"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Stab() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Stab"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property brkV() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("brkV"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property sr_sweep() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("sr_sweep"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property checked() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checked"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property unchecked() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("unchecked"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Link() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Link"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
