' Measures a voltage from register 27 while a set precision current is applied, and records that
' voltage, the current and their ratio as a resistance once per test cycle. Execute saves the
' current FHDEN, PrecCurr and RFHDV values, turns FHDEN on and sets the current to
' Pr.PreCurrSetting. Each cycle then waits about a millisecond, writes registers 31 and 23, waits
' again and reads register 27. After the loop it puts the saved values back and calls
' Fault_BHV_Mode(0). Initialize must register the same three result names that Execute adds.
Imports System
Imports PreampBaseNET
Public Class FHDPrecisionTest
    Implements iPreampTest

    Private mvarID As String = "FHD Precision Test"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property


    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        'This will replace the existing register coding within the predefined test framework in the GUI project

        Dim loc As iPreampIO
        loc = Pr.InterfaceObj

        Dim t As Double
        Dim tick As Integer
        Dim VrfhdSetting As Single
        Dim FHDEN_Setting As Integer
        Dim VrfhdReading As Single
        Dim PrecSetting As Integer
        'Disable A Battery behavior
        Pr.PreampABHV(False)

        Hdw.PrWrRdMode = 1

        VrfhdSetting = Pr.RFHDV
        FHDEN_Setting = Pr.FHDEN
        Pr.FHDEN = 1
        PrecSetting = Pr.PrecCurr
        Pr.PrecCurr = Pr.PreCurrSetting

        For tick = 1 To test.Cycles
            t = Timer
            ' Busy-waits at least 1 ms on the VB Timer (seconds since midnight); resetting t when
            ' Timer falls below it keeps the wait from hanging across midnight.
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop

            loc.SetRegBits(31, 31, 5)
            loc.SetRegBits(23, 8, 1)

            ' settling time
            t = Timer
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop

            ' The 8-bit field (0..255) maps to 10..2177.5, e.g. a reading of 100 gives 8.5*100+10
            ' = 860.
            VrfhdReading = CSng(8.5 * loc.GetRegBits(27, 255) + 10)

            test.colResults(1).AddResult("FHD Precision Voltage (mV)", VrfhdReading, tick)
            test.colResults(1).AddResult("FHD Precision Current (mA)", Pr.PrecCurr, tick)
            ' Ratio of the scaled reading to the applied current, e.g. 860 / 2 = 430.
            test.colResults(1).AddResult("FHD Precision Resistance (Ohm)", VrfhdReading / Pr.PrecCurr, tick)
        Next tick

        ' Restores the values saved before the loop so later tests see the prior configuration.
        Pr.PrecCurr = PrecSetting
        Pr.RFHDV = VrfhdSetting
        Pr.FHDEN = FHDEN_Setting
        Pr.Fault_BHV_Mode(0)
    End Sub

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("FHD Precision Voltage (mV)")
        test.RegisterResult("FHD Precision Current (mA)")
        test.RegisterResult("FHD Precision Resistance (Ohm)")
    End Sub
End Class
