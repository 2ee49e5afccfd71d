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
                    resourceMan = New Global.System.Resources.ResourceManager("TELWafer.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DArrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DArrow"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LArrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LArrow"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RArrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RArrow"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UArrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UArrow"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lighton() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lighton"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lightoff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lightoff"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pinicon1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pinicon1"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
