''' <summary>
''' Two preamp tests that the test framework drives through iPreampTest: Initialize registers result
''' names, and Execute runs once per cycle, adding results by those same names with the cycle
''' number. VCCTests measures supply currents and powers in five preamp states and checks
''' low-frequency fault detection. It also lowers the supplies until the fault flag clears. WriteRes
''' derives a write resistance from a register reading divided by the write current. Both reach the
''' hardware through the late-bound Main.Hdw and Main.Pr, and both restore settings in Finally
''' blocks.
''' </summary>
Public Class VCCTests
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "VCC Tests"

    ''' <summary>
    ''' Result names as 6 rows by 4 columns: rows 1-5 hold current and power names, row 0 holds the
    ''' low-supply names. Initialize fills it, so Execute depends on Initialize having run first.
    ''' </summary>
    Private ResultArray(5, 3) As String

    Public ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    ''' <summary>
    ''' Supply currents and powers in each mode (rows 1-5 of ResultArray), then the low-frequency
    ''' fault check and the lowest Vcc / highest Vee at which the supply fault flag clears (row 0).
    ''' </summary>
    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim Hdw As Object = Main.Hdw
        ' Rows of M line up with ResultArray rows 1-5, and columns are Icc, Iee, Pcc, Pee; row 0
        ' of M is never used.
        Dim M(5, 3) As Double, VoltageR As Double
        Dim VccLow As Double, VeeLow As Double, VccResult As String, VeeResult As String, LowFreq As String
        Try
            For c As Integer = 1 To test.Cycles
                If Main.qst.QuasiParameters.AbortTest = True Then Exit For
                Main.Pr.Fault_BHV_Mode(1)
                Main.Pr.PowerDown()
                ' Row 1, labelled Sleep, is read while the preamp is powered down.
                VCCVoltMeter(Hdw, M(1, 0), M(1, 1), M(1, 2), M(1, 3))
                Main.Pr.PowerUp()
                Main.Pr.Fault_BHV_Mode(1)
                Main.Pr.IdleMode(-1)
                VCCVoltMeter(Hdw, M(2, 0), M(2, 1), M(2, 2), M(2, 3))
                Main.Pr.IdleMode(0)
                Hdw.PrWrRdMode = 1
                VCCVoltMeter(Hdw, M(3, 0), M(3, 1), M(3, 2), M(3, 3))
                Hdw.OscSwitch = True
                ' Row 4 (Write) is read with the oscillator switch on; row 5 (Write Osc Off) is
                ' read after it is turned off.
                Hdw.PrWrRdMode = 0
                VCCVoltMeter(Hdw, M(4, 0), M(4, 1), M(4, 2), M(4, 3))
                Hdw.OscSwitch = False
                VCCVoltMeter(Hdw, M(5, 0), M(5, 1), M(5, 2), M(5, 3))
                Hdw.PrWrRdMode = 1
                ' LowFrequencyPass switches to mode 0 itself, then leaves mode 1 and a cleared
                ' fault register.
                LowFreq = LowFrequencyPass()

                ' The supplies are lowered in 0.1 V steps until the supply fault flag clears.
                VccResult = "Fail" : VccLow = V1_VOLT
                Main.Pr.ClearFaultRegister()
                ' If the flag is already zero after clearing, no sweep runs and the result stays
                ' Fail at nominal voltage. The same result is kept if the sweep reaches 1 V
                ' without the flag clearing.
                If Hdw.PrFault <> 0 Then
                    For VoltageR = V1_VOLT To 1 Step -0.1
                        Hdw.SetVoltReg(1, VoltageR)
                        ' Both regulators 1 and 2 follow the sweep, although the restore below
                        ' returns regulator 2 to V2_VOLT.
                        Hdw.SetVoltReg(2, VoltageR)
                        If Hdw.PrFault = 0 Then VccLow = VoltageR : VccResult = "OK" : Exit For
                    Next
                End If
                Hdw.SetVoltReg(1, V1_VOLT)
                Hdw.SetVoltReg(2, V2_VOLT)
                VeeResult = "Fail" : VeeLow = V4_VOLT
                Main.Pr.ClearFaultRegister()
                If Hdw.PrFault <> 0 Then
                    ' Steps toward zero from a negative V4_VOLT, for example -5, -4.9 and so on to
                    ' -1. The loop body runs only when V4_VOLT is at or below -1.
                    For VoltageR = V4_VOLT To -1 Step 0.1
                        Hdw.SetVoltReg(4, VoltageR)
                        If Hdw.PrFault = 0 Then VeeLow = VoltageR : VeeResult = "OK" : Exit For
                    Next
                End If
                Hdw.SetVoltReg(4, V4_VOLT)

                For i As Integer = 1 To 5
                    For j As Integer = 0 To 3
                        ' The factor of 1000 turns the amp and watt readings into the mA and mW
                        ' units in the names, so 0.045 is stored as 45.
                        test.colResults.Item(1).AddResult(ResultArray(i, j), 1000 * M(i, j), c)
                    Next
                Next
                ' Row 0 values are stored unscaled, in volts.
                test.colResults.Item(1).AddResult(ResultArray(0, 0), VccLow, c)
                test.colResults.Item(1).AddResult(ResultArray(0, 1), VeeLow, c)
                test.colResults.Item(1).AddResult(ResultArray(0, 2), VccResult, c)
                test.colResults.Item(1).AddResult(ResultArray(0, 3), VeeResult, c)
                test.colResults.Item(1).AddResult("Low Freq. Fault Detection", LowFreq, c)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            ' Runs after normal completion, an abort or an exception, so the next test always
            ' starts from nominal supplies, the oscillator off and the preamp powered.
            Hdw.SetVoltReg(1, V1_VOLT)
            Hdw.SetVoltReg(2, V2_VOLT)
            Hdw.SetVoltReg(4, V4_VOLT)
            Hdw.OscSwitch = False
            Main.Pr.PowerUp()
        End Try
    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' The row indices here must match the rows Execute fills in M.
        HelpInitialize("Sleep", ResultArray, 1)
        HelpInitialize("Idle", ResultArray, 2)
        HelpInitialize("Read", ResultArray, 3)
        HelpInitialize("Write", ResultArray, 4)
        HelpInitialize("Write Osc Off", ResultArray, 5)
        ResultArray(0, 0) = "Vcc Low (V)"
        ResultArray(0, 1) = "Vee Low (V)"
        ResultArray(0, 2) = "Vcc Low Fault Detection"
        ResultArray(0, 3) = "Vee Low Fault Detection"
        ' For Each walks the 2-D array row by row, so all 24 names are registered, row 0 first.
        For Each n As String In ResultArray
            test.RegisterResult(n)
        Next
        test.RegisterResult("Low Freq. Fault Detection")
    End Sub

    ''' <summary>
    ''' The array is passed ByVal, but arrays are reference types, so these writes land in
    ''' ResultArray itself.
    ''' </summary>
    Sub HelpInitialize(ByVal name As String, ByVal ArrayNx4(,) As String, ByVal curidx As Integer)
        ArrayNx4(curidx, 0) = "Icc " & name & " (mA)"
        ArrayNx4(curidx, 1) = "Iee " & name & " (mA)"
        ArrayNx4(curidx, 2) = "Pcc " & name & " (mW)"
        ArrayNx4(curidx, 3) = "Pee " & name & " (mW)"
    End Sub

    ''' <summary>
    ''' Passes only if the fault flag is not 1 in write mode with the oscillator on, and becomes 1
    ''' once the oscillator is switched off.
    ''' </summary>
    Function LowFrequencyPass() As String
        Dim Hdw As Object = Main.Hdw
        Dim TestPass As Boolean = True

        'Test Low

        Hdw.OscSwitch = True
        Hdw.PrWrRdMode = 0

        If Hdw.PrFault = 1 Then

            TestPass = False

        Else

            Hdw.OscSwitch = False

            If Hdw.PrFault <> 1 Then

                TestPass = False

            End If

        End If

        Hdw.PrWrRdMode = 1

        Hdw = Nothing

        Main.Pr.ClearFaultRegister()

        If TestPass Then

            LowFrequencyPass = "OK"

        Else

            LowFrequencyPass = "Fail"

        End If

    End Function

    ''' <summary>
    ''' Icc is the sum of channels 1 and 2, and Iee comes from channel 4. The results go back
    ''' through the ByRef arguments into cells of M.
    ''' </summary>
    Private Sub VCCVoltMeter(ByRef Hdw As Object, ByRef IC As Double, ByRef ID As Double, ByRef PC As Double, ByRef PD As Double)

        'Function gets Icc, Iee, Pcc, Pee

        Dim IC1 As Single = Hdw.HReadVoltRegCurrent(1, 10)
        Dim IC2 As Single = Hdw.HReadVoltRegCurrent(2, 10)
        IC = IC1 + IC2
        ID = Hdw.HReadVoltRegCurrent(4, 10)

        ' Each channel's current is multiplied by its own voltage. For example, 0.02 A at 5 V plus
        ' 0.01 A at 3.3 V gives 0.133 W.
        PC = (IC1 * CSng(Hdw.HReadVoltRegVoltage(1, 10))) + (IC2 * CSng(Hdw.HReadVoltRegVoltage(2, 10)))

        PD = ID * Hdw.HReadVoltRegVoltage(4, 10)

        'Change the above psu channel readings with the appropriate hardware assignments and the appropriate internal channel numbering system (1,2,3,4)

    End Sub

End Class

Public Class WriteRes
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "Write Resistance Test"

    Public ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        Dim j As Integer
        Dim k As Integer
        Dim i As Single

        Dim starttime As Single

        With Main.Pr.InterfaceObj

            Try

                Main.Pr.PreampABHV(False)

                'Set board reg bits to write mode
                Main.Hdw.OscSwitch = False
                Main.Hdw.PrWrRdMode = 0

                'Make sure write current source is on and measure resistance
                k = Main.qst.SynthBoardParameters.WriteStopPolarity

                For j = 1 To test.Cycles
                    ' A zero write current gets an empty result for the cycle and skips the
                    ' division below.
                    If Main.Pr.WriteCurrent = 0 Then
                        test.colResults.Item(1).AddResult("Write Resistance (Ohm)", "", j)
                        GoTo NextIter
                    End If

                    'This looks screwy. Why reset stop polarity twice? That is only should make it 'write'
                    '  The very first time it looks like it is write current is off.
                    Main.qst.SynthBoardParameters.WriteStopPolarity = 0
                    .SetRegBits(9, &H3F, &HE)
                    starttime = Microsoft.VisualBasic.Timer

                    ' Busy-waits about 1 ms. Timer counts seconds since midnight, so a drop below
                    ' starttime ends the wait instead of looping.
                    Do While (Microsoft.VisualBasic.Timer - starttime) < 1 / 1000
                        If (Microsoft.VisualBasic.Timer < starttime) Then Exit Do ' Catch Timer rollover
                    Loop

                    ' Resistance is the register reading divided by the write current; a reading
                    ' of 120 with a current of 40 gives 3.
                    i = .GetRegBits(6, &HFF) / Main.Pr.WriteCurrent

                    ' A value below 1, for example a reading of 20 with a current of 40 (0.5),
                    ' triggers a retry with polarity 1, and the second reading replaces the first.
                    If i < 1 Then

                        Main.qst.SynthBoardParameters.WriteStopPolarity = 1
                        .SetRegBits(9, &H3F, 0)

                        .SetRegBits(9, &H3F, &HE)
                        starttime = Microsoft.VisualBasic.Timer

                        Do While (Microsoft.VisualBasic.Timer - starttime) < 1 / 1000
                            If (Microsoft.VisualBasic.Timer < starttime) Then Exit Do ' Catch Timer rollover
                        Loop

                        i = .GetRegBits(6, &HFF) / Main.Pr.WriteCurrent

                    End If

                    test.colResults.Item(1).AddResult("Write Resistance (Ohm)", i, j)

NextIter:

                Next j

                ' Reached only if no exception occurs; Finally restores only the polarity.
                Main.Hdw.PrWrRdMode = 1
                Main.Pr.Fault_BHV_Mode(0)

            Catch ex As Exception

                ExceptionHandler("Execute", ex, ID)

            Finally

                Main.qst.SynthBoardParameters.WriteStopPolarity = k

            End Try
        End With

    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize

        test.RegisterResult("Write Resistance (Ohm)")

    End Sub

End Class
