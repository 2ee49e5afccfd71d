' Logs the scaled low-gain reading as Temp Voltage and the regulator reading as VDD Voltage, once
' per cycle, with no pin reads and no ptptmode change.
Imports System.Convert
Imports PreampBaseNET
Public Class TempTest
    Implements iPreampTest
    Private mvarID As String = "Temperature"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Temp Voltage (V)")
        test.RegisterResult("VDD Voltage (V)")
    End Sub
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        'Preamp Vdd has a 2x Gain
        'Temp has no gain or offset
        Dim t As Integer
        Dim TotGain As Single
        For t = 1 To test.Cycles
            ' Same scaling as the Temperature-M test: (low-gain reading + ABHVOffset/1000) * 2 *
            ' Pr.PreampGain, so a 0.5 reading with zero offset and gain 1 gives 1.0.
            TotGain = (qst.Hardware.HReadLoGain(1, 10) + (qst.CurPreampParameters.ABHVOffset / 1000)) * 2 * Pr.PreampGain 'hvaoffset/2 includes resistor divider offset
            '____________________________________ TEMP______________________________________________________________________________________________
            test.colResults.Item(1).AddResult("Temp Voltage (V)", TotGain, t)
            test.colResults.Item(1).AddResult("VDD Voltage (V)", Hdw.HReadVoltRegVoltage(2, 10), t)
        Next
    End Sub

End Class
