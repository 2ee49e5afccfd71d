' Tests four voltage regulators over each test cycle and records per-channel results. Each
' channel's setpoint is stepped, its voltage read back, and the sweep stops at the first reading
' more than 0.1 V off. The channel is then reported as OK or Fail, followed by a current reading
' taken at full scale. Initialize registers the twelve labels that Execute builds, and the text
' must match exactly.
Imports PreampBaseNET
Imports Quasi97
Public Class VRSweepCheck
    Implements iPreampTest
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim i As Short
        Dim Curr As Double
        Dim ch As Short
        Dim startV As Double
        Dim stopV As Double
        Dim stp As Double
        Dim ReadV As Double
        Dim Current As Double
        Dim pass As Boolean
        Dim qhdw As QST2001Plus = CurHdw
        For i = 1 To test.Cycles
            For ch = 1 To 4
                pass = True
                ' Channel 4 sweeps negative, so its step is negative too; with a positive step the
                ' loop body would never run.
                If ch <> 4 Then
                    startV = 1.5
                    stopV = 5
                    stp = 0.25
                Else
                    startV = -1.5
                    stopV = -5
                    stp = -0.25
                End If
                For Curr = startV To stopV Step stp
                    qhdw.SetVoltReg(ch, CSng(Curr))
                    qhdw.Hdelay(0)
                    ReadV = CurHdw.HReadVoltRegVoltage(ch, 1)

                    ' Comparing magnitudes lets one rule serve both polarities: setting 3.0 and
                    ' reading 2.85 gives 0.15, which fails. Exiting leaves Curr and ReadV at the
                    ' failing pair reported below.
                    If Math.Abs(Math.Abs(ReadV) - Math.Abs(Curr)) > 0.1 Then pass = False : Exit For
                Next
                qhdw.SetVoltReg(ch, 0)
                If pass Then
                    test.colResults.Item(1).AddResult("VR " & CStr(ch) & ":", "OK", i)
                Else
                    test.colResults.Item(1).AddResult("VR " & CStr(ch) & ":", "Fail", i) : test.colResults.Item(1).AddResult("VR " & CStr(ch) & " Failure (set, meas):", Str(Curr) & ", " & Str(ReadV), i)


                End If
                ' Current is read at the ±5 V full-scale setpoint, after the sweep result is
                ' recorded.
                If ch <> 4 Then qhdw.SetVoltReg(ch, 5) Else qhdw.SetVoltReg(ch, -5)
                Current = CurHdw.HReadVoltRegCurrent(ch, 1)

                test.colResults.Item(1).AddResult("VR " & CStr(ch) & " Current:", Current, i)

            Next
        Next
        qhdw = Nothing
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = "VR Sweep Tests"
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("VR 1:")
        test.RegisterResult("VR 2:")
        test.RegisterResult("VR 3:")
        test.RegisterResult("VR 4:")
        test.RegisterResult("VR 1 Failure (set, meas):")
        test.RegisterResult("VR 2 Failure (set, meas):")
        test.RegisterResult("VR 3 Failure (set, meas):")
        test.RegisterResult("VR 4 Failure (set, meas):")
        test.RegisterResult("VR 1 Current:")
        test.RegisterResult("VR 2 Current:")
        test.RegisterResult("VR 3 Current:")
        test.RegisterResult("VR 4 Current:")
    End Sub
End Class
