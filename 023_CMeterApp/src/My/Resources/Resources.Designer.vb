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
                    resourceMan = New Global.System.Resources.ResourceManager("CMeterApp.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ctest() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ctest"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CtestHd() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CtestHd"), System.Drawing.Icon)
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
    End Module
End Namespace
