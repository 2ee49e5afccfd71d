' Drives the field output to -10 and then +10 through SetField, reads each back on ADC 1 and
' scales it by 6.6667 to check both ends and their symmetry. Each cycle records OK or FAIL, plus
' the difference of the two scaled magnitudes, under that cycle's index. SetField turns a field
' value back into a signed DAC count, writes it, and then steps bits in register &H30.
Imports Quasi97
Imports PreampBaseNET
Public Class PatGenVerify
    Implements iPreampTest

    'verify the field to video DAC gain
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return "Pat Gen Verify"
        End Get
    End Property
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Pattern Gen.")
        test.RegisterResult("PG Variance")
    End Sub
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim fSuc As Short = 0
        Try
            Dim i As Short
            Dim Dev As QST2001Plus = CurHdw
            Dim nstp As Short = test.Cycles
            Dim PGV As Double
            Dim VidMeasure, LastMeasure As Single

            Dev.ADCSource = 0
            If Pr.NewMotherboard Then
                Dev.ScopePoint1 = &H204
            Else
                Dev.ScopePoint1 = &H204
            End If

            For i = 1 To nstp
                fSuc = 0
                PGV = -10
                ' The value passed is PGV times FieldGain times FieldDacGain plus FieldOffset,
                ' which SetField undoes, so the DAC is given PGV itself.
                SetField(Dev.FieldChannel, CSng(PGV * Dev.FieldGain * Dev.FieldDacGain + Dev.FieldOffset))
                LastMeasure = CurHdw.HReadADC(1, 255, 100)
                ' A reading of 1.5 scales to about 10.0, inside the 9.5 to 10.5 band for ±10.
                If Math.Abs(LastMeasure * 6.6667) > Math.Abs(PGV) + 0.5 Or _
                    Math.Abs(LastMeasure * 6.6667) < Math.Abs(PGV) - 0.5 Then fSuc = 1

                PGV = 10
                SetField(Dev.FieldChannel, CSng(PGV * Dev.FieldGain * Dev.FieldDacGain + Dev.FieldOffset))
                VidMeasure = CurHdw.HReadADC(1, 255, 100)
                If Math.Abs(VidMeasure * 6.6667) > Math.Abs(PGV) + 0.5 Or _
                    Math.Abs(VidMeasure * 6.6667) < Math.Abs(PGV) - 0.5 Then fSuc = 1

                ' Fails if the scaled +10 and -10 magnitudes differ by more than 0.025.
                If Math.Abs(Math.Abs(VidMeasure * 6.6667) - Math.Abs(LastMeasure * 6.6667)) > (25 / 1000) Then fSuc = 1

                If fSuc <> 0 Then
                    test.colResults.Item(1).AddResult("Pattern Gen.", "FAIL ", i)
                Else
                    test.colResults.Item(1).AddResult("Pattern Gen.", "OK", i)
                End If
                test.colResults.Item(1).AddResult("PG Variance", Math.Abs(VidMeasure * 6.6667) - Math.Abs(LastMeasure * 6.6667), i)
            Next
            SetField(Dev.FieldChannel, 0)
            Dev = Nothing
        Catch ex As Exception
            ExceptionHandler(ex, "DIAG:PGVerify")
        End Try
    End Sub
    Public Sub SetField(ByRef chan As Short, ByRef Field As Single)
        Try
            Dim DAC As Single
            Dim Value As Short
            DAC = Field
            With CurHdw
                Dim resolution As Single = CSng(2.5 / 2048)
                DAC = (DAC - .FieldOffset) / .FieldGain / .FieldDacGain
                If .FieldPolarity = 1 Then DAC = DAC * -1
                ' Each count is 2.5/2048, so 10 gives 8192 and is clamped to 8191, and -10 to
                ' -8191; a value outside the Short range throws and lands in the Catch with no
                ' register write.
                Value = CShort(DAC / resolution)
                If Value > 8191 Then Value = 8191
                If Value < -8191 Then Value = -8191
                .SetRegWord(&H10, Value)
                ' The counter is zeroed first, then bit &H2 of register &H30 is set, &H80 is set,
                ' and &H2 is cleared again, in that order.
                qst.PatGenBoardParameters.SampleCounter = 0
                .SetRegBits(&H30, &H2, &H2)
                .SetRegBits(&H30, &H80, &H80)
                .SetRegBits(&H30, &H2, &H0)
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "DIAG:SetField")
        End Try
    End Sub
End Class
