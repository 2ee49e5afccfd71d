Imports Quasi97.MainModule
Imports System.Runtime.InteropServices
Imports PreampBaseNET

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class TempMDeviceTest
    Implements iPreampTest
    '---------------------------------------------------------------------------------------
    ' Module    : TempMDeviceTest
    ' DateTime  : 10/31/2014 20:48
    ' Purpose   : Temperature-M Device Test
    '---------------------------------------------------------------------------------------

    'set up interface variables
    Private mvarID As String

    Public Sub New()
        'Initialize variables with their ID name
        mvarID = "Temperature-M Device"
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            'Return identifier of test
            Return mvarID
        End Get
    End Property

    ''' <summary>
    ''' These four names must match the AddResult names in Execute exactly.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Temp Voltage (V)")
        test.RegisterResult("VDD Voltage (V)")
        test.RegisterResult("Temp Resistance (Ohm)")
        test.RegisterResult("M Device Resistance (Ohm)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        '---------------------------------------------------------------------------------------
        ' Sub       : Execute
        ' DateTime  : 10/31/2014 20:48
        '---------------------------------------------------------------------------------------
        '

        Dim i As Short          'index through results
        Dim Pin As Short        'ATE Pin Number for Measurement
        ' Temp holds the voltage first and is then reused for both resistance readings.
        Dim Temp As Single      'Voltage
        For i = 1 To test.Cycles
            '---------------------------------------------------------------------------------------
            ' Temp Voltage (V)
            '---------------------------------------------------------------------------------------
            'Measure Temp
            Temp = (qst.Hardware.HReadLoGain(1, 10) + qst.CurPreampParameters.ABHVOffset / 1000) * 2 * Pr.PreampGain
            ' The voltage is (low-gain reading + ABHVOffset/1000) * 2 * PreampGain, e.g. (0.50 +
            ' 20/1000) * 2 * 1 = 1.04 V.
            test.colResults.Item(1).AddResult("Temp Voltage (V)", Temp, i)

            '---------------------------------------------------------------------------------------
            ' VDD Voltage (V)
            '---------------------------------------------------------------------------------------
            'Measure VDD
            test.colResults.Item(1).AddResult("VDD Voltage (V)", Hdw.HReadVoltRegVoltage(2, 10), i)

            '---------------------------------------------------------------------------------------
            ' Temp Resistance (Ohm)
            '---------------------------------------------------------------------------------------
            'Measure Temp Resistance
            Hdw.PtPtMode = True     'turn on Pin to Pin mode
            ' Pin-to-pin mode must be on before both pin reads, and it is switched off only after
            ' pin 31.
            Pin = 13                'Define which Pin to measure from
            ' Whatever Temp holds after this call is recorded as the resistance, replacing the
            ' voltage.
            Hdw.HReadPinToGnd(Pin, 0, Temp)     'Measure Resistance from Pin 13 to GND with VDD set in HReadPinToGnd
            test.colResults.Item(1).AddResult("Temp Resistance (Ohm)", Temp, i)

            '---------------------------------------------------------------------------------------
            ' M Device Resistance (Ohm)
            '---------------------------------------------------------------------------------------
            'Measure M Device Resistance
            Pin = 31                'Define which Pin to measure from
            ' Temp is passed in again, so the value it holds after this call is what gets
            ' recorded.
            Hdw.HReadPinToGnd(Pin, 0, Temp)      'Measure Resistance from Pin 31 to GND
            test.colResults.Item(1).AddResult("M Device Resistance (Ohm)", Temp, i)
            ' The mode is switched off at the end of every cycle and back on at the next cycle's
            ' resistance step.
            Hdw.PtPtMode = False    'turn off Pin to Pin mode
        Next
    End Sub
End Class
