' Sweeps both offset DACs from -10 to +10 in 0.1 steps and checks each set point against ADC
' readings on a high-gain and a low-gain path, logging OK or FAIL for each. Initialize registers
' the eight result names that Execute fills, so it must run first. Execute holds the bias switch
' off for the sweep and then puts back its earlier state, from the error handler too once the
' switch has been changed. Mismatches gather as "set, measured;" pairs in one string per check.
Imports Quasi97
Imports PreampBaseNET
Public Class OffsetDACCheck
    Implements iPreampTest
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return "OffsetDACCheck"
        End Get
    End Property
    ''' <summary>
    ''' Execute adds results under these same eight names, so a rename must be made in both places.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Offset DAC 0")
        test.RegisterResult("Offset DAC 1")
        test.RegisterResult("DAC 0 Fail (Set,Meas)")
        test.RegisterResult("DAC 1 Fail (Set,Meas)")
        test.RegisterResult("Offset LowGain 0")
        test.RegisterResult("Offset LowGain 1")
        test.RegisterResult("LowGain 0 Fail (Set,Meas)")
        test.RegisterResult("LowGain 1 Fail (Set,Meas)")
    End Sub
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim ErrAdd As String = ""
        Dim ErrAdd2 As String = ""
        Dim ErrAdd3 As String = ""
        Dim ErrAdd4 As String = ""
        Dim Dev As QST2001Plus = Nothing
        Dim clp As Boolean
        ' Set True only after BiasSwitch has been forced off, so the Catch block restores the
        ' saved state only when this method changed it.
        Dim biasHeld As Boolean = False
        Try
            Dev = CurHdw
            Dim SetPoint, Meas, Tol As Double
            Dim i As Short
            clp = Dev.BiasSwitch
            Dev.BiasSwitch = False
            biasHeld = True
            For i = 1 To test.Cycles
                ' The four strings are cleared each cycle, so each cycle reports only its own
                ' failing set points.
                ErrAdd = ""
                ErrAdd2 = ""
                ErrAdd3 = ""
                ErrAdd4 = ""
                SetPoint = -10
                Do
                    ' The band is ±0.1% of the set point but no narrower than one ADC count, so the
                    ' step at about 0 V is not held to a band of about 0.
                    Tol = Math.Max(Math.Abs(SetPoint) * 0.001, 1 / Dev.MeasADCRes)
                    Dev.SetOffset(0, SetPoint)
                    Dev.ScopePoint2 = &H418 'high gain
                    Meas = Dev.HReadADC(0, 10, 100)
                    ' Only magnitudes are compared, so the check is whether |Meas| lies within
                    ' |SetPoint| ± Tol; at SetPoint 5, with an ADC count under 0.005, the band is
                    ' 4.995 to 5.005.
                    If Math.Abs(Meas) > Math.Abs(SetPoint) + Tol Or _
                        Math.Abs(Meas) < Math.Abs(SetPoint) - Tol Then
                        ErrAdd = ErrAdd & Str(SetPoint) & ", " & _
                            Str(Meas) & "; "
                    End If
                    Dev.ScopePoint1 = &H201 'low gain
                    Meas = Dev.HReadADC(1, 10, 100)
                    ' The low-gain reading is doubled before the check, so a correct reading here
                    ' is about half the set point: at SetPoint -4, a Meas of -2 or 2 passes.
                    If Math.Abs(Meas * 2) > Math.Abs(SetPoint) + Tol Or _
                        Math.Abs(Meas * 2) < Math.Abs(SetPoint) - Tol Then
                        ErrAdd2 = ErrAdd2 & Str(SetPoint) & ", " & _
                            Str(Meas) & "; "
                    End If
                    ' DAC 1 is set to the same point while DAC 0 keeps its value, then read on ADC
                    ' 0 at two scope points, the second doubled like the low-gain check.
                    Dev.SetOffset(1, SetPoint)
                    Dev.ScopePoint2 = &H420 'high gain
                    Meas = Dev.HReadADC(0, 10, 100)
                    If Math.Abs(Meas) > Math.Abs(SetPoint) + Tol Or _
                        Math.Abs(Meas) < Math.Abs(SetPoint) - Tol Then
                        ErrAdd3 = ErrAdd3 & Str(SetPoint) & ", " & _
                            Str(Meas) & "; "
                    End If
                    Dev.ScopePoint2 = &H408
                    Meas = Dev.HReadADC(0, 10, 100)
                    If Math.Abs(Meas * 2) > Math.Abs(SetPoint) + Tol Or _
                        Math.Abs(Meas * 2) < Math.Abs(SetPoint) - Tol Then
                        ErrAdd4 = ErrAdd4 & Str(SetPoint) & ", " & _
                            Str(Meas) & "; "
                    End If

                    SetPoint = SetPoint + 0.1
                Loop Until SetPoint > 10

                ' Reports come in a different order than the strings are built: ErrAdd and ErrAdd3
                ' feed DAC 0 and 1, and ErrAdd2 and ErrAdd4 feed the low-gain results.
                If ErrAdd = "" Then
                    test.colResults.Item(1).AddResult("Offset DAC 0", "OK", 1)
                Else
                    test.colResults.Item(1).AddResult("Offset DAC 0", "FAIL", 1)
                    test.colResults.Item(1).AddResult("DAC 0 Fail (Set,Meas)", ErrAdd, 1)
                End If
                If ErrAdd3 = "" Then
                    test.colResults.Item(1).AddResult("Offset DAC 1", "OK", 1)
                Else
                    test.colResults.Item(1).AddResult("Offset DAC 1", "FAIL", 1)
                    test.colResults.Item(1).AddResult("DAC 1 Fail (Set,Meas)", ErrAdd3, 1)
                End If
                If ErrAdd2 = "" Then
                    test.colResults.Item(1).AddResult("Offset LowGain 0", "OK", 1)
                Else
                    test.colResults.Item(1).AddResult("Offset LowGain 0", "FAIL", 1)
                    test.colResults.Item(1).AddResult("LowGain 0 Fail (Set,Meas)", ErrAdd2, 1)
                End If
                If ErrAdd4 = "" Then
                    test.colResults.Item(1).AddResult("Offset LowGain 1", "OK", 1)
                Else
                    test.colResults.Item(1).AddResult("Offset LowGain 1", "FAIL", 1)
                    test.colResults.Item(1).AddResult("LowGain 1 Fail (Set,Meas)", ErrAdd4, 1)
                End If
            Next
            ' Put back the bias switch state saved before the sweep, and clear the flag so the
            ' handler will not repeat it.
            Dev.BiasSwitch = clp
            biasHeld = False
            Dev = Nothing
        Catch ex As Exception
            ExceptionHandler(ex, "Execute")
            If biasHeld Then Dev.BiasSwitch = clp
        End Try
    End Sub

End Class
