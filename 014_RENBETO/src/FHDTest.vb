Imports System.Runtime.InteropServices
Imports PreampBaseNET
Imports System.Math
Imports System.Single

<ClassInterface(ClassInterfaceType.AutoDual)> _
<ComVisible(True)> _
Public Class FHDTest
    Implements iPreampTest

    Private mvarID As String = "FHD Test"
    ''' <summary>
    ''' Each cycle runs three threshold searches: one at the current voltage, then one at a second
    ''' and one at a third voltage. It reports current, resistance and the two-point resistance.
    ''' </summary>
    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        '*******************************************************
        ' Purpose:
        '    Define all variables used in this test
        '*******************************************************
        Dim FHD_FI As Single       'Force current slope in mA per DAC count
        Dim FHD_FIO As Single      'Force current offset in mA

        Dim FHD_1Low As Short      'Lower Search Limit in DAC counts for fault search
        Dim FHD1Fault As Boolean    'Fault Flag for fault search
        Dim Dac1 As Short           'DAC count at which first fault occurs
        Dim Vhd1 As Single         'Force Voltage from DAC1
        Dim Ihd1 As Single         'Measured Current at DAC1

        Dim FHD_2High As Short     'Upper Search Limit in DAC counts for fault search
        Dim Vhd2 As Single         'Force Voltage at second point
        Dim Ihd2 As Single         'Measured Current at second point

        Dim k As Short
        Dim i As Short
        Dim FHDVSave As Single

        Dim PrDelay As New Quasi97.CStopWatchMM

        Hdw.PrWrRdMode = 1
        i = 1

        FHD_FI = 0.63
        'EP patch
        If InStr(Pr.ID, "TISR1984C") <> 0 Then
            FHD_FI = 0.8
            FHD_FIO = 1.1
        Else
            FHD_FI = 0.63
            FHD_FIO = 0
        End If

        ' Set the value of the FHD bits to 011
        Pr.InterfaceObj.SetRegBits(31, 3, 3)

        ' The voltage is saved here and restored after the loop. A zero setting is replaced by 1
        ' so the first search runs at a nonzero voltage.
        FHDVSave = Pr.ReadFHDV
        'Will cause time spent on fhd start-up and ramp to be ignored, which will cause
        'the first pass to ramp for longer than needed and beyond fhd current 1
        If Pr.ReadFHDV = 0 Then Pr.ReadFHDV = 1

        For k = 1 To test.Cycles
            'Calibrate DAC using fault
            'Find the first fail
            If FHDVSave = 0 Then Pr.ReadFHDV = 1 Else Pr.ReadFHDV = FHDVSave 'in the middle of testing on the prb, incase location tracker did not stop during specific test
            Main.gTimer.Wait(1)        'Wait for big ramp
            FHD_2High = 127         'Set search window to full span
            FHD_1Low = 0
            FHD1Fault = False    'Initialize Phase 1 fault search
            Do Until FHD1Fault
                'only setting voltage. don't reset current faults if leaving fhd normally
                Pr.ClearFaultRegister()
                ' Bisection over DAC codes 0 to 127. "/" gives a fraction that rounds to even when
                ' stored in a Short: 0 and 127 give 64, 126 and 127 give 126. Once the window is
                ' one code wide, Dac1 equals one of its ends, so the loop always ends.
                Dac1 = FHD_1Low + (FHD_2High - FHD_1Low) / 2
                Pr.InterfaceObj.SetRegBits(DACAddr, 254, Dac1)

                ' A fault raises the lower limit and no fault lowers the upper one. The search
                ' therefore assumes faulting codes lie below non-faulting ones, and it converges
                ' on that boundary.
                If Hdw.PrFault = 1 Then
                    'Fault is set, Reduce the force voltage
                    If FHD_1Low = Dac1 Then
                        FHD1Fault = True
                    Else
                        FHD_1Low = Dac1
                    End If
                Else
                    'No fault, Increase the force voltage
                    If FHD_2High = Dac1 Then
                        ' Ending without a fault leaves the DAC one code below Dac1. The current
                        ' formulas also use Dac1 - 1.
                        Pr.InterfaceObj.SetRegBits(DACAddr, 254, Dac1 - 1)
                        FHD1Fault = True
                    Else
                        FHD_2High = Dac1
                    End If
                End If
            Loop

            VHD1 = Pr.ReadFHDV
            ' Current comes from a linear DAC fit. Example: Dac1 = 64 gives 0.63 * 63 = 39.69 mA,
            ' or 0.8 * 63 - 1.1 = 49.3 mA on the C part.
            IHD1 = FHD_FI * (Dac1 - 1) - FHD_FIO

            test.colResults.Item(1).AddResult("FHD Read Voltage(V)", VHD1, k)

            test.colResults.Item(1).AddResult("FHD Read Current (mA)", IHD1, k)

            If IHD1 = 0 Then IHD1 = 0.000001    'Change current reading to 1 nA (almost zero) so that resistance calc doesn't abort the test

            ' Volts over milliamps times 1000 gives ohms, e.g. 0.5 V / 39.69 mA * 1000 = about
            ' 12.6 Ohm.
            test.colResults.Item(1).AddResult("FHD Resistance (Ohm)", VHD1 / IHD1 * 1000, k)            'Force current in mA


            'Find the second point
            If Pr.DAC8userval <> 0 Then
                'Choose 30% of the Force voltage for point
                Pr.ReadFHDV = Pr.FHDVMin + (Pr.FHDVInc * Pr.DAC8userval)
            Else
                Pr.ReadFHDV = 0.3       'Default forcing voltage for CO
            End If
            FHD1Fault = False      'Initialize Fault Search
            Main.gTimer.Wait(1)        'Wait for big ramp
            FHD_2High = 127
            FHD_1Low = 0
            Do Until FHD1Fault
                'only setting voltage. don't reset current faults if leaving fhd normally
                Pr.ClearFaultRegister()
                Dac1 = FHD_1Low + (FHD_2High - FHD_1Low) / 2
                Pr.InterfaceObj.SetRegBits(DACAddr, 254, Dac1)

                If Hdw.PrFault = 1 Then
                    'Fault bit set, Reduce the force current
                    If FHD_1Low = Dac1 Then
                        FHD1Fault = True
                    Else
                        FHD_1Low = Dac1
                    End If
                Else
                    'No fault, Increase the force current
                    If FHD_2High = Dac1 Then
                        Pr.InterfaceObj.SetRegBits(DACAddr, 254, Dac1 - 1)
                        FHD1Fault = True
                    Else
                        FHD_2High = Dac1
                    End If
                End If
            Loop

            ' This overwrites the first-point values, which are already reported. The two-point
            ' result uses only the second and third searches.
            VHD1 = Pr.ReadFHDV
            IHD1 = FHD_FI * (Dac1 - 1) - FHD_FIO

            'Determine the offset for 2nd point force current
            If Pr.DAC13userval <> 0 Then
                Pr.ReadFHDV = Pr.FHDVMin + (Pr.FHDVInc * Pr.DAC13userval)
            Else
                Pr.ReadFHDV = 0.9       'Default forcing voltage for CO
            End If

            Main.gTimer.Wait(1)        'Wait for big ramp
            FHD_2High = 127
            FHD_1Low = 0
            FHD1Fault = False      'Initialize Fault Search
            Do Until FHD1Fault
                'only setting voltage. don't reset current faults if leaving fhd normally
                Pr.ClearFaultRegister()
                Dac1 = FHD_1Low + (FHD_2High - FHD_1Low) / 2
                Pr.InterfaceObj.SetRegBits(DACAddr, 254, Dac1)

                If Hdw.PrFault = 1 Then
                    'Fault bit set, Reduce the force current
                    If FHD_1Low = Dac1 Then
                        FHD1Fault = True
                    Else
                        FHD_1Low = Dac1
                    End If
                Else
                    'No fault, Increase the force current
                    If FHD_2High = Dac1 Then
                        Pr.InterfaceObj.SetRegBits(DACAddr, 254, Dac1 - 1)
                        FHD1Fault = True
                    Else
                        FHD_2High = Dac1
                    End If
                End If
            Loop

            VHD2 = Pr.ReadFHDV
            IHD2 = FHD_FI * (Dac1 - 1) - FHD_FIO

            If IHD2 - IHD1 <> 0 Then

                ' This is the slope between the second and third points, so the fixed offset
                ' FHD_FIO cancels. Example: 0.3 V at 20 mA and 0.9 V at 50 mA give 0.6 / 30 * 1000
                ' = 20 Ohm.
                test.colResults.Item(1).AddResult("FHD Two Pt Resistance (Ohm)", (VHD2 - VHD1) / (IHD2 - IHD1) * 1000, k)
            Else
                test.colResults.Item(1).AddResult("FHD Two Pt Resistance (Ohm)", 0, k)
            End If

        Next k
        ' This restores the saved voltage and leaves fault behaviour mode at 0.
        Pr.ReadFHDV = FHDVSave
        Pr.Fault_BHV_Mode(0)
    End Sub

    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("FHD Read Voltage(V)")
        test.RegisterResult("FHD Read Current (mA)")
        test.RegisterResult("FHD Resistance (Ohm)")
        test.RegisterResult("FHD Two Pt Resistance (Ohm)")
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
