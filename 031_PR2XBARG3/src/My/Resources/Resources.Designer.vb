Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The part's resources (My/Resources/Resources.resx), by the names the code uses.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PR2XBARG3.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property atBias() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("atBias", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property iso2() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("iso2", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ProbeContact() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ProbeContact", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property rsample() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("rsample", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property checked() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checked", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property unchecked() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("unchecked", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
