Imports PreampBaseNET

''' <summary>
''' Supply currents and powers (V1 for Vcc, V4 for Vee) in sleep, read and write, the low-frequency
''' fault check, and the lowest Vcc / highest Vee at which the supply fault flag clears.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class VCCTests
    Implements iPreampTest
    Private mvarID As String = "VCC Tests"
    ''' <summary>
    ''' Row 0 holds the names of the two supply thresholds and their pass/fail results, rows 1 to 3
    ''' the Sleep, Read and Write names; Initialize fills it before Execute reads it.
    ''' </summary>
    Private ResultArray(3, 3) As String

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    ''' <summary>
    ''' Fills one row of M in place, since an array passed ByVal is still the caller's array:
    ''' columns 0 and 1 are the regulator 1 and 4 currents in A, 2 and 3 each current times its own
    ''' regulator's voltage in W.
    ''' </summary>
    Private Sub VCCVoltMeter(ByVal row As Integer, ByVal M(,) As Double)
        M(row, 0) = Hdw.HReadVoltRegCurrent(1, 10)
        M(row, 1) = Hdw.HReadVoltRegCurrent(4, 10)
        M(row, 2) = M(row, 0) * Hdw.HReadVoltRegVoltage(1, 10)
        M(row, 3) = M(row, 1) * Hdw.HReadVoltRegVoltage(4, 10)
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        ' M rows 1 to 3 line up with ResultArray rows; row 0 stays unused because that row's
        ' results are the thresholds.
        Dim M(3, 3) As Double, VoltageR As Double, VccLow As Double, VeeLow As Double
        Dim VccResult, VeeResult, LowFreq As String
        Try
            For c As Short = 1 To test.Cycles
                ' An abort is seen only between cycles, not inside one.
                If qst.QuasiParameters.AbortTest = True Then Exit For
                Pr.Fault_BHV_Mode(1)
                Pr.PowerDown()
                VCCVoltMeter(1, M)
                Pr.PowerUp()
                Pr.Fault_BHV_Mode(1)
                Hdw.PrWrRdMode = PRRD
                VCCVoltMeter(2, M)
                Hdw.OscSwitch = True
                Hdw.PrWrRdMode = PRWR
                VCCVoltMeter(3, M)
                ' The fault flag must stay clear with the oscillator on and set once it stops.
                LowFreq = If(Hdw.PrFault <> 1, "OK", "Fail")
                Hdw.OscSwitch = False
                ' After the oscillator stops the flag must read 1, so OK survives only when both
                ' checks pass.
                If Hdw.PrFault <> 1 Then LowFreq = "Fail"
                Hdw.PrWrRdMode = PRRD
                Pr.ClearFaultRegister()

                ' Only a fault still set after clearing starts the sweep from V1Volt down in 0.1 V
                ' steps to 1 V, for example 5.0, 4.9, 4.8; the first voltage with PrFault 0 is
                ' kept. Otherwise Fail is recorded with V1Volt.
                VccResult = "Fail" : VccLow = V1Volt
                If Hdw.PrFault <> 0 Then
                    For VoltageR = V1Volt To 1 Step -0.1
                        Hdw.SetVoltReg(1, VoltageR)
                        If Hdw.PrFault = 0 Then VccLow = VoltageR : VccResult = "OK" : Exit For
                    Next
                End If
                ' Vcc is put back before the Vee sweep, so only one supply is off nominal at a
                ' time.
                Hdw.SetVoltReg(1, V1Volt)
                Pr.ClearFaultRegister()
                VeeResult = "Fail" : VeeLow = V4Volt
                If Hdw.PrFault <> 0 Then
                    ' Vee is moved toward zero, for example -5.0, -4.9, and on up to -1 V.
                    For VoltageR = V4Volt To -1 Step 0.1
                        Hdw.SetVoltReg(4, VoltageR)
                        If Hdw.PrFault = 0 Then VeeLow = VoltageR : VeeResult = "OK" : Exit For
                    Next
                End If
                Hdw.SetVoltReg(4, V4Volt)

                For i As Integer = 1 To 3
                    For j As Integer = 0 To 3
                        ' Times 1000 turns A into mA and W into mW; the thresholds and strings
                        ' below are recorded unscaled.
                        test.colResults.Item(1).AddResult(ResultArray(i, j), 1000 * M(i, j), c)
                    Next
                Next
                test.colResults.Item(1).AddResult(ResultArray(0, 0), VccLow, c)
                test.colResults.Item(1).AddResult(ResultArray(0, 1), VeeLow, c)
                test.colResults.Item(1).AddResult(ResultArray(0, 2), VccResult, c)
                test.colResults.Item(1).AddResult(ResultArray(0, 3), VeeResult, c)
                test.colResults.Item(1).AddResult("Low Freq. Fault Detection", LowFreq, c)
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            ' Runs after the last cycle, an abort or an exception, restoring both supplies, the
            ' oscillator and power.
            Hdw.SetVoltReg(1, V1Volt)
            Hdw.SetVoltReg(4, V4Volt)
            Hdw.OscSwitch = False
            Pr.PowerUp()
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        Dim modes() As String = {"", "Sleep", "Read", "Write"}
        For i As Integer = 1 To 3
            ResultArray(i, 0) = "Icc " & modes(i) & " (mA)"
            ResultArray(i, 1) = "Iee " & modes(i) & " (mA)"
            ResultArray(i, 2) = "Pcc " & modes(i) & " (mW)"
            ResultArray(i, 3) = "Pee " & modes(i) & " (mW)"
        Next
        ResultArray(0, 0) = "Vcc Low (V)"
        ResultArray(0, 1) = "Vee Low (V)"
        ResultArray(0, 2) = "Vcc Low Fault Detection"
        ResultArray(0, 3) = "Vee Low Fault Detection"
        ' For Each walks the array row by row, so the threshold names are registered before the
        ' Sleep, Read and Write ones.
        For Each n As String In ResultArray
            test.RegisterResult(n)
        Next
        test.RegisterResult("Low Freq. Fault Detection")
    End Sub
End Class
