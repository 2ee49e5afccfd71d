''' <summary>
''' Stands in for the ESD pulse module when no ESD option is on the hardware list (no device here):
''' it fires nothing and reports an unchanged module, so the sweep runs its measurements at each
''' voltage. Its range is the one the ESD test's defaults span.
''' </summary>
Friend Class clsNoESDModule
    Implements Q97Shared.iESDOption

    Public ReadOnly Property PulseModuleType As String Implements Q97Shared.iESDOption.PulseModuleType
        Get
            Return "None"
        End Get
    End Property

    Public ReadOnly Property ESDMin As Single Implements Q97Shared.iESDOption.ESDMin
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property ESDMax As Single Implements Q97Shared.iESDOption.ESDMax
        Get
            Return 1000
        End Get
    End Property

    Public ReadOnly Property ESDInc As Single Implements Q97Shared.iESDOption.ESDInc
        Get
            Return 0.1
        End Get
    End Property

    Public Property DontPrepareinFirePulse As Boolean Implements Q97Shared.iESDOption.DontPrepareinFirePulse

    Public Sub PrepareForFire() Implements Q97Shared.iESDOption.PrepareForFire
    End Sub

    Public Sub Fire_Pulse(ByVal SetVolt As Double, Optional Iterations As Integer = 1) Implements Q97Shared.iESDOption.Fire_Pulse
    End Sub

    Public Sub PrepareForQST() Implements Q97Shared.iESDOption.PrepareForQST
    End Sub

    Public Function ConfirmModuleType() As Boolean Implements Q97Shared.iESDOption.ConfirmModuleType
        Return True
    End Function

    Public Sub AdjustResistance(ByRef AimedRes As Single, ByRef p2 As Boolean) Implements Q97Shared.iESDOption.AdjustResistance
    End Sub
End Class
