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
                    resourceMan = New Global.System.Resources.ResourceManager("S8Module.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property S8() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("S8"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
