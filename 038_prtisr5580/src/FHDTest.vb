' Takes three FHD current readings per cycle: at the saved RFHDV (or 0.5 when that is 0), then at
' 0.5 and at 0.9. Each reading writes registers 31 and 23 with settling waits around them, and
' scales register 27 by 0.000245 to get a current. The first reading is reported as voltage,
' current in µA and a single-point resistance V/I. The 0.5 and 0.9 readings give a two-point
' resistance, ΔV/ΔI. Saved RFHDV and FHDEN are restored after the loop, and Initialize registers
' the four result names Execute uses.
Imports System
Imports PreampBaseNET
Public Class FHDTest
    Implements iPreampTest

    Private mvarID As String = "FHD Test"

    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        'This will replace the existing register coding within the predefined test framework in the GUI project

        Dim loc As iPreampIO
        loc = Pr.InterfaceObj

        Dim LowV As Single
        Dim k As Single
        Dim HighI As Single
        Dim HighV As Single
        Dim t As Double
        Dim tick As Integer
        Dim VrfhdSetting As Single
        Dim FHDEN_Setting As Integer

        'Disable A Battery behavior
        Pr.PreampABHV(False)

        Hdw.PrWrRdMode = 1

        VrfhdSetting = Pr.RFHDV
        FHDEN_Setting = Pr.FHDEN
        Pr.FHDEN = 1
        If Pr.RFHDV = 0 Then Pr.RFHDV = 0.5

        For tick = 1 To test.Cycles

            ' Each cycle ends at 0.9 V, so every cycle starts again at the saved setting, or at
            ' 0.5 V when that is zero.
            If VrfhdSetting = 0 Then
                Pr.RFHDV = CSng(0.5)
            Else
                Pr.RFHDV = VrfhdSetting
            End If

            t = Timer
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop

            loc.SetRegBits(31, 31, 4)
            loc.SetRegBits(23, 8, 1)

            ' settling time
            t = Timer
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop

            LowV = Pr.RFHDV
            ' The 0..255 field scales to 0..0.062475, e.g. a reading of 40 gives 0.0098, which is
            ' recorded as 9800 µA.
            k = CSng(0.000245 * loc.GetRegBits(27, 255))
            test.colResults(1).AddResult("FHD Read Voltage(V)", LowV, tick)
            test.colResults(1).AddResult("FHD Read Current (uA)", 1000000 * k, tick)

            ' A zero current becomes 1e-6 only for the division, keeping the ratio finite; the
            ' current already recorded still shows 0.
            If k = 0 Then k = 1.0E-06
            test.colResults(1).AddResult("FHD Resistance (Ohm)", LowV / k, tick)

            Pr.RFHDV = CSng(0.5)

            ' settling time
            t = Timer
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop

            loc.SetRegBits(31, 31, 4)
            loc.SetRegBits(23, 8, 1)

            ' settling time
            t = Timer
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop
            ' LowV and k are overwritten with the 0.5 V point, so the first reading feeds only the
            ' single-point results.
            LowV = Pr.RFHDV
            k = CSng(0.000245 * loc.GetRegBits(27, 255))


            ' The cycle ends at 0.9, which is why the next cycle resets RFHDV at its start.
            Pr.RFHDV = CSng(0.9)

            ' settling time
            t = Timer
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop

            loc.SetRegBits(31, 31, 4)
            loc.SetRegBits(23, 8, 1)

            ' settling time
            t = Timer
            Do Until (Timer - t) >= 0.001
                If t > Timer Then t = Timer
            Loop
            HighV = Pr.RFHDV
            HighI = CSng(0.000245 * loc.GetRegBits(27, 255))

            ' Slope between the two points, e.g. (0.9-0.5)/(0.0098-0.0049) ≈ 81.6 for readings of
            ' 40 and 20. Equal currents record 0 instead of dividing.
            If (HighI - k) <> 0 Then
                test.colResults(1).AddResult("FHD Two Pt Resistance (Ohm)", (HighV - LowV) / (HighI - k), tick)
            Else
                test.colResults(1).AddResult("FHD Two Pt Resistance (Ohm)", 0, tick)
            End If
        Next tick


        ' Restores the setting saved before the loop, including a zero that was replaced by 0.5.
        Pr.RFHDV = VrfhdSetting
        Pr.FHDEN = FHDEN_Setting
        Pr.Fault_BHV_Mode(0)
    End Sub

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("FHD Read Voltage(V)")
        test.RegisterResult("FHD Read Current (uA)")
        test.RegisterResult("FHD Resistance (Ohm)")
        test.RegisterResult("FHD Two Pt Resistance (Ohm)")
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

End Class
