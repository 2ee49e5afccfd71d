' Creates seven x12Bias sources for one side and card number, each at its own address; Initialize
' then marks the card present if any source reports present.
Option Strict Off
Option Explicit On

Public Class clsx6DTC
    Public BiasSource(6) As x12Bias
    Dim _present As Boolean = False

    Public Sub New(ByVal side As Short, ByVal dBNum As Short)
        For i = 0 To UBound(BiasSource)
            Dim start As UInt16 = dBNum * 16US
            ' Addresses step 2 per source, 16 per card and &H200 per side: side 1, card 2, source
            ' 3 gives &HC326.
            Dim b As UInt16 = &HC100US + side * &H200US + start + CUInt(i * 2) 'side offset implemented here
            BiasSource(i) = New x12Bias(b, side, dBNum)
        Next
    End Sub

    Public ReadOnly Property Present As Boolean
        Get
            Return _present
        End Get
    End Property


    Public Sub Initialize(ByVal objIf As EvteRen.clsRootCOM, ByVal eeproms As List(Of EEPROM))
        _present = False
        For Each devs In BiasSource
            devs.Initialize(objIf, eeproms)
            _present = _present Or devs.Present
        Next

    End Sub

End Class
