Imports Q97Shared

''' <summary>
''' A measurement channel of this preamp (read, writer, heater, TA): the resistance channel API plus
''' the preamp's ABHV gain, its auto-calibration switch and the selection of its diagnostic mux input.
''' </summary>
Public Interface iPreampChannel
    Inherits iResChannel
    Property ABHVGain As Single
    Property AutoCal As Boolean
    Sub SelectDiagMux(ByVal abhvmode As Boolean)
End Interface
