' Sweeps the preamp read bias on channel 0 and then on channel 1, from -19.5 to 19.5 in 0.5 steps,
' and reads each setting back through the hardware ADC. It then records a pass or fail result for
' each channel in each cycle. Initialize must register the four result names before Execute adds
' values under them. Execute works on the shared CurHdw and Pr objects and turns the sensors off
' for the sweep. The Finally block puts the earlier sensor state back, so it is restored even when
' a step throws.
Imports System
Imports System.Math
Imports PreampBaseNET
Imports Quasi97
Imports Diagnostics.Main
Public Class BiasSweep
    Implements iPreampTest

    '***************************************************************************************************************
    ' Refer to iPreampTest.ID documentation
    '***************************************************************************************************************
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return "Bias Sweep"
        End Get
    End Property

    '***************************************************************************************************************
    ' Refer to iPreampTest.Initialize documentation
    '***************************************************************************************************************
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        ' Each channel has a pass/fail name and a fail-detail name, and these strings must match
        ' the ones Execute passes to AddResult exactly.
        test.RegisterResult("Bias Sweep Ch 0")
        test.RegisterResult("Bias Fail Ch 0 (Set,Meas)")

        test.RegisterResult("Bias Sweep Ch 1")
        test.RegisterResult("Bias Fail Ch 1 (Set,Meas)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        '***************************************************************************************************************
        ' If configured properly, this test will not need to be modified.
        '***************************************************************************************************************

        Dim MeasVal, FailString1, FailString2 As String
        Dim Voltage As Single
        Dim LocalMeasVal As Double
        Dim key As Short
        Dim AutoGain As Boolean

        Try
            With CurHdw
                AutoGain = .SensorsEnabled
                .SensorsEnabled = False
                ' Cycles are numbered from 1 and the number is passed as the key of every result;
                ' a Cycles value below 1 runs no sweep and adds nothing.
                For key = 1 To test.Cycles 'Do this for each cycle count

                    ' Cleared each cycle so a failure in one cycle is not reported again in the
                    ' next.
                    FailString1 = ""
                    FailString2 = ""
                    ' Run the test
                    '===============

                    For Voltage = -19.5 To 19.5 Step 0.5
                        Pr.Channel = 0
                        ' The settings -0.5, 0 and 0.5 are skipped, leaving 76 of the 79 points
                        ' per channel.
                        If Abs(Voltage) > 0.5 Then
                            Pr.ReadBias = Voltage
                            .ADCSource = 0
                            .ScopePoint1 = 512
                            ' The ADC reading is scaled by 5 before it is compared with the bias
                            ' setting.
                            LocalMeasVal = .HReadADC(1, 10, 100) * 5
                            ' Only magnitudes are compared, within a 0.02 band: a setting of -3
                            ' passes for any reading from 2.98 to 3.02 in size, of either sign.
                            If Abs(LocalMeasVal) > Abs(Voltage) + 0.02 Or Abs(LocalMeasVal) < Abs(Voltage) - 0.02 Then
                                ' Each failure appends the setting, the reading and a semicolon,
                                ' so several failures build one list.
                                FailString1 = FailString1 & Str(Voltage) & ", " & Str(LocalMeasVal) & ";"
                            End If
                        End If
                    Next

                    '=========
                    Voltage = -19.5
                    ' Same sweep for channel 1, written as a Do loop; it pairs ADCSource 1 and
                    ' ScopePoint2 with HReadADC(0, ...), the reverse of channel 0's pairing.
                    Do Until Voltage > 19.5
                        Pr.Channel = 1
                        If Abs(Voltage) > 0.5 Then
                            Pr.ReadBias = Voltage
                            .ADCSource = 1
                            .ScopePoint2 = 1024
                            LocalMeasVal = .HReadADC(0, 10, 100) * 5
                            If Abs(LocalMeasVal) > Abs(Voltage) + 0.02 Or Abs(LocalMeasVal) < Abs(Voltage) - 0.02 Then
                                FailString2 = FailString2 & Str(Voltage) & ", " & Str(LocalMeasVal) & ";"
                            End If
                        End If
                        Voltage = Voltage + 0.5
                    Loop
                    ' Parameter setting
                    '===============

                    If FailString1 = "" Then
                        ' The detail result is written only on failure, so a passing cycle has no
                        ' entry under the fail-detail name.
                        test.colResults.Item(1).AddResult("Bias Sweep Ch 0", "OK", key)
                    Else
                        test.colResults.Item(1).AddResult("Bias Sweep Ch 0", "FAIL", key)
                        test.colResults.Item(1).AddResult("Bias Fail Ch 0 (Set,Meas)", FailString1, key)
                    End If

                    If FailString2 = "" Then
                        test.colResults.Item(1).AddResult("Bias Sweep Ch 1", "OK", key)
                    Else
                        test.colResults.Item(1).AddResult("Bias Sweep Ch 1", "FAIL", key)
                        test.colResults.Item(1).AddResult("Bias Fail Ch 1 (Set,Meas)", FailString2, key)
                    End If
                Next key
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "Execute")
        Finally
            CurHdw.SensorsEnabled = AutoGain
        End Try

    End Sub

End Class
