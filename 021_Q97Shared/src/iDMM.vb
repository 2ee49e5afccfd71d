''' <summary>
''' Disposable meter addressed by a string, switched between volts and amps, ranged by maximum value
''' and speed, read as a double, and commanded through string exchanges.
''' </summary>
Public Interface iDMM
    Inherits IDisposable

    Sub Initialize(Addr As String)
    Property Present As Boolean
    Function Rx(ByVal cmd As String) As String
    Function Tx(ByVal cmd As String) As String
    Sub SelectVoltMeter()
    Sub SelectAmpMeter()
    Sub SelectRangeAndSpeed(ByVal MaxV As Double, ByVal spd As Byte)
    Function Meas() As Double
    Sub SetInternalTrigger(ByVal doInternal As Boolean)

End Interface
