Option Explicit On
Imports System.Runtime.InteropServices

''' <summary>
''' The events of Calibration as COM clients see them (its ComSourceInterfaces).
''' </summary>
<ComVisible(True), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
Public Interface iCalibrationEvents
    Sub CalibrationChanged()
    ''' <summary>
    ''' ByRef lets a handler's change to TargetResistance be seen by the raising code.
    ''' </summary>
    Sub CalRawResInitiate(ByRef TargetResistance As Single)
    Sub RedimCalArrayInitiate()
    Sub RedimCalArrayTerminate()
    ''' <summary>
    ''' Skip is ByRef so a handler can set it and the raising code can read it back for that row.
    ''' </summary>
    Sub CalibrateResInitiate(ByRef RowIdx As Short, ByRef Skip As Boolean)
    Sub CalibrateResTerminate(ByRef RowIdx As Short)
    Sub CalibrateBiasInitiate(ByRef RowIdx As Short, ByRef Skip As Boolean)
    Sub CalibrateBiasTerminate(ByRef RowIdx As Short)
    ''' <summary>
    ''' CalDone is ByRef so a handler can report its result back through it.
    ''' </summary>
    Sub CalibrateWriteCurrentInitiate(ByRef A As Double, ByRef B As Double, ByRef c As Double, ByRef CalDone As Boolean)
    Sub CalibrateAuxCurrentInitiate(ByRef chan As Short, ByRef M As Double, ByRef B As Double, ByRef CalDone As Boolean)
    Sub CalibrateFieldInitiate()
    Sub CalibrateFieldTerminate()
End Interface
