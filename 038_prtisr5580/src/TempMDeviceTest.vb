' Reads temperature and VDD voltages, then one or two M device pins, for a configurable number of
' cycles. Initialize registers the result names and Execute fills them. On cycle 1 each result row
' is created with AddResult and its index kept; later cycles write into that same row by index.
' Both methods test PtPtPresent > 1, so the M2 row is written only when it was registered.
Imports System.Convert
Imports PreampBaseNET

Public Class TempMDeviceTest
    Implements iPreampTest
    Private mvarID As String = "Temperature-M Device"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Temp Voltage (V)")
        test.RegisterResult("VDD Voltage (V)")
        test.RegisterResult("Temp Resistance (Ohms)")
        test.RegisterResult("M Device Resistance (Ohms)")
        'If there is a second PtPt present on the DUT board, add its result to the datalog
        If qst.DutBoardParameters.PtPtPresent > 1 Then
            test.RegisterResult("M2 Device Resistance (Ohms)")
        End If
    End Sub
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        'Preamp Vdd has a 2x Gain
        'Temp has no gain or offset
        Dim VoltResult As Integer
        Dim MRResult As Integer
        Dim MDevResult As Integer
        Dim M2RResult As Integer
        Dim VddResult As Integer
        Dim M2Volts As Single
        Dim MVolts As Single
        Dim Mpinput As Integer
        Dim t As Integer
        Dim TotGain As Single
        For t = 1 To test.Cycles
            ' Scales the low-gain reading by adding ABHVOffset/1000, doubling, then multiplying by
            ' Pr.PreampGain; e.g. reading 0.5, ABHVOffset 20, PreampGain 1 gives (0.5 + 0.02) * 2
            ' * 1 = 1.04.
            TotGain = (qst.Hardware.HReadLoGain(1, 10) + (qst.CurPreampParameters.ABHVOffset / 1000)) * 2 * Pr.PreampGain 'hvaoffset/2 includes resistor divider offset
            '____________________________________ TEMP______________________________________________________________________________________________
            If t = 1 Then
                VoltResult = test.colResults.Item(1).AddResult("Temp Voltage (V)", TotGain, t)
                VddResult = test.colResults.Item(1).AddResult("VDD Voltage (V)", Hdw.HReadVoltRegVoltage(2, 10), t)
            Else
                ' Later cycles reuse the row index returned on cycle 1 and store into column 7 +
                ' t, so cycle 2 lands in column 9.
                test.colResults.Item(1).Results(VoltResult, 7 + t) = TotGain
                test.colResults.Item(1).Results(VddResult, 7 + t) = Hdw.HReadVoltRegVoltage(2, 10)
            End If
            'now supply the modulator
            Hdw.ptptmode = True
            Mpinput = 13
            ' TotGain is passed here as the pin 13 target, and whatever it holds afterwards is
            ' what gets logged as Temp Resistance.
            Hdw.HReadPinToGnd(Mpinput, 0, TotGain)
            Mpinput = 31
            Hdw.HReadPinToGnd(Mpinput, 0, MVolts)
            ' The second M device pin is read only when the board reports more than one PtPt,
            ' matching the optional row registered in Initialize.
            If qst.DutBoardParameters.PtPtPresent > 1 Then
                Mpinput = 10
                Hdw.HReadPinToGnd(Mpinput, 0, M2Volts)
            End If
            '____________________________________________________________________________________________________________________
            'now make sure that the results are datalogged on the right cycles
            If t = 1 Then
                MRResult = test.colResults.Item(1).AddResult("Temp Resistance (Ohms)", TotGain, t)
                MDevResult = test.colResults.Item(1).AddResult("M Device Resistance (Ohms)", MVolts, t)
                If qst.DutBoardParameters.PtPtPresent > 1 Then
                    M2RResult = test.colResults.Item(1).AddResult("M2 Device Resistance (Ohms)", M2Volts, t)
                End If
            Else
                test.colResults.Item(1).Results(MRResult, 7 + t) = TotGain
                test.colResults.Item(1).Results(MDevResult, 7 + t) = MVolts
                If qst.DutBoardParameters.PtPtPresent > 1 Then
                    test.colResults.Item(1).Results(M2RResult, 7 + t) = M2Volts
                End If
            End If
            ' ptptmode is cleared at the end of every cycle and set again mid-loop, so from cycle
            ' 2 on the voltage readings at the top of the loop run with it off.
            Hdw.ptptmode = False
        Next
    End Sub

End Class
