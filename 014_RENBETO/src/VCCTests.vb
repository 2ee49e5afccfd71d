' Measures preamp supply current and power in six operating states on each cycle, then checks
' fault detection with a low-frequency check and with sweeps of the Vcc and Vee rails. Execute
' sets the states through Pr register writes and Hdw properties, and VCCVoltMeter fills one
' TempMeas row per state. Results are posted under the names that Initialize stores in
' ResultArray, so Initialize must run before Execute. The Finally block restores the three rail
' voltages and power-cycles the preamp.
Imports Quasi97.QLIB97
Imports PreampBaseNET
Imports PreampBaseNET.Preamp
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class VCCTests
    Implements iPreampTest
    Private mvarID As String = "VCC Tests"
    ''' <summary>
    ''' Rows 1 to 6 hold the Icc, Iee, Pcc and Pee labels for each state, and row 0 holds the four
    ''' fault-detection labels; each column lines up with the same column of TempMeas.
    ''' </summary>
    Private ResultArray(6, 3) As String

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        ' TempMeas rows follow ResultArray rows 1 to 6, and row 0 is never filled or reported.
        Dim TempMeas(6, 3) As Double, IntCount As Short, i As Short, j As Short
        Dim ReportVoltageV1#, ReportVoltageV4#, VoltageR#
        Dim TestResult As String, VccLowResult As String, VeeLowResult As String
        Try
            With Pr
                'Fault mode = Pass
                .Fault_BHV_Mode(1)
            End With
            With Hdw
                For IntCount = 1 To test.Cycles
                    System.Windows.Forms.Application.DoEvents()
                    ' Exiting here still runs the Finally block, so the rails are restored even on
                    ' abort.
                    If qst.QuasiParameters.AbortTest = True Then Exit Sub
                    Pr.InterfaceObj.SetRegBits(&H17, &H1, &H0)
                    ' Row 1, labelled Sleep, is read with register &H17 bit &H1 cleared. That bit
                    ' is set again right after the reading.
                    VCCVoltMeter(Hdw, TempMeas(1, 0), TempMeas(1, 1), TempMeas(1, 2), TempMeas(1, 3))
                    Pr.InterfaceObj.SetRegBits(&H17, &H1, &H1)
                    Pr.IdleMode(-1)
                    VCCVoltMeter(Hdw, TempMeas(2, 0), TempMeas(2, 1), TempMeas(2, 2), TempMeas(2, 3))

                    .PrWrRdMode = 1
                    Pr.IdleMode(0)
                    VCCVoltMeter(Hdw, TempMeas(3, 0), TempMeas(3, 1), TempMeas(3, 2), TempMeas(3, 3))

                    ' The reading at row 4 is labelled Servo Read and is taken with both the
                    ' normal and the servo read enables on.
                    Pr.InterfaceObj.SetRegBits(&H19, &HFF, &HFF)
                    'Normal Read Enable
                    Pr.InterfaceObj.SetRegBits(&H17, &H20, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1E, &H80, &H1)
                    'Servo Clock Enable
                    Pr.InterfaceObj.SetRegBits(&H17, &H80, &H0)
                    'Servo Read Enable
                    Pr.InterfaceObj.SetRegBits(&H17, &H40, &H1)
                    VCCVoltMeter(Hdw, TempMeas(4, 0), TempMeas(4, 1), TempMeas(4, 2), TempMeas(4, 3))
                    'Normal Read Disable 
                    Pr.InterfaceObj.SetRegBits(&H17, &H20, &H0)
                    Pr.InterfaceObj.SetRegBits(&H1E, &H80, &H0)
                    'Servo Read Disable
                    Pr.InterfaceObj.SetRegBits(&H17, &H40, &H0)

                    ' Rows 5 and 6 (the write labels) are read with the oscillator on and
                    ' PrWrRdMode 0.
                    .OscSwitch = True

                    .PrWrRdMode = 0
                    VCCVoltMeter(Hdw, TempMeas(5, 0), TempMeas(5, 1), TempMeas(5, 2), TempMeas(5, 3))

                    Pr.InterfaceObj.SetRegBits(&H17, &H20, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1E, &H80, &H1)

                    VCCVoltMeter(Hdw, TempMeas(6, 0), TempMeas(6, 1), TempMeas(6, 2), TempMeas(6, 3))
                    Pr.InterfaceObj.SetRegBits(&H17, &H20, &H0)
                    Pr.InterfaceObj.SetRegBits(&H1E, &H80, &H0)

                    Pr.HeadSelect = Pr.HeadSelect

                    .PrWrRdMode = 1

                    .OscSwitch = False
                    '!!!!Preamp fault detection!!!!

                    Pr.InterfaceObj.SetRegBits(&H1A, &H8, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H80, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H4, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H10, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H20, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H40, &H0)
                    ' LowFrequencyPass returns with PrWrRdMode set to 1, the oscillator off and
                    ' the fault register cleared.
                    TestResult = LowFrequencyPass()
                    ' These defaults are what gets reported if the sweep below is skipped or never
                    ' sees the fault clear.
                    VccLowResult = "Fail" : ReportVoltageV1 = V1_VOLT
                    Pr.ClearFaultRegister()
                    .SetVoltReg(1, V1_VOLT)
                    .SetVoltReg(2, V2_VOLT)

                    Pr.InterfaceObj.SetRegBits(&H1A, &H8, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H80, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H4, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H40, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H10, &H1)
                    Pr.InterfaceObj.SetRegBits(&H1A, &H20, &H1)

                    ' The sweep runs only if a fault is present. It lowers V1 and V2 together from
                    ' V1_VOLT in 0.1 V steps down to 1 V and keeps the first voltage that shows no
                    ' fault. For example, with V1_VOLT at 5 it tries 5.0, 4.9, 4.8 and so on.
                    If .PrFault <> 0 Then
                        For VoltageR = V1_VOLT To 1 Step -0.1
                            .SetVoltReg(1, VoltageR)
                            .SetVoltReg(2, VoltageR)
                            If .PrFault = 0 Then
                                ReportVoltageV1 = VoltageR
                                VccLowResult = "OK"
                                Exit For
                            End If

                        Next
                    End If

                    ' V1 and V2 go back to nominal before the Vee sweep, so only rail 4 changes
                    ' during that test.
                    .SetVoltReg(1, V1_VOLT)
                    .SetVoltReg(2, V2_VOLT)

                    System.Windows.Forms.Application.DoEvents()
                    If qst.QuasiParameters.AbortTest = True Then Exit Sub

                    Pr.ClearFaultRegister()

                    VeeLowResult = "Fail" : ReportVoltageV4 = V4_VOLT
                    If .PrFault <> 0 Then
                        ' Rail 4 is raised by 0.1 V steps from V4_VOLT toward -1 V. For example,
                        ' -5.0, -4.9 and so on up to -1.0.
                        For VoltageR = (V4_VOLT) To -1 Step 0.1
                            .SetVoltReg(4, VoltageR)
                            If .PrFault = 0 Then ReportVoltageV4 = VoltageR : VeeLowResult = "OK" : Exit For
                        Next
                    End If
                    .SetVoltReg(4, V4_VOLT)

                    ' This posts 24 values. The factor of 1000 matches the mA and mW units in the
                    ' labels.
                    For i = 0 To UBound(TempMeas, 2)
                        For j = 1 To UBound(TempMeas)
                            test.colResults.Item(1).AddResult(ResultArray(j, i), 1000 * TempMeas(j, i), IntCount)
                        Next
                    Next

                    ' Row 0 names carry the sweep voltages and OK/Fail text, not the measurements.
                    test.colResults.Item(1).AddResult(ResultArray(0, 0), ReportVoltageV1, IntCount)
                    test.colResults.Item(1).AddResult(ResultArray(0, 1), ReportVoltageV4, IntCount)
                    test.colResults.Item(1).AddResult(ResultArray(0, 2), VccLowResult, IntCount)
                    test.colResults.Item(1).AddResult(ResultArray(0, 3), VeeLowResult, IntCount)

                    test.colResults.Item(1).AddResult("Low Freq. Fault Detection", TestResult, IntCount)

                    Pr.ClearFaultRegister()
                Next
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "Execute", Me.ID)
        Finally
            ' This runs after normal completion, an abort or an exception, and leaves the rails at
            ' nominal with the oscillator off.
            With Hdw
                .SetVoltReg(1, V1_VOLT)
                .SetVoltReg(2, V2_VOLT)
                .SetVoltReg(4, V4_VOLT)
                Pr.PowerDown()
                Pr.PowerUp()
                .OscSwitch = False
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Registers all 28 ResultArray names plus two extra names. Every name Execute posts must be
    ''' among these.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        HelpInitialize("Sleep", ResultArray, 1)
        HelpInitialize("Idle", ResultArray, 2)
        HelpInitialize("Normal Read", ResultArray, 3)
        HelpInitialize("Servo Read", ResultArray, 4)
        HelpInitialize("Normal Write", ResultArray, 5)
        HelpInitialize("Servo Write", ResultArray, 6)
        ResultArray(0, 0) = "Vcc Low (V)"
        ResultArray(0, 1) = "Vee Low (V)"
        ResultArray(0, 2) = "Vcc Low Fault Detection"
        ResultArray(0, 3) = "Vee Low Fault Detection"
        For i As Short = 0 To 6
            For j As Short = 0 To 3
                test.RegisterResult(ResultArray(i, j))
            Next
        Next
        test.RegisterResult("Low Freq. Fault Detection")
        test.RegisterResult("Placeholder (STATIC)")
    End Sub
    ''' <summary>
    ''' Fills one row with its four labels. For example, "Idle" at row 2 gives "Icc Idle (mA)"
    ''' through "Pee Idle (mW)".
    ''' </summary>
    Public Sub HelpInitialize(ByRef name As String, ByRef ArrayNx4(,) As String, ByRef curidx As Short)
        ArrayNx4(curidx, 0) = "Icc " & name & " (mA)"
        ArrayNx4(curidx, 1) = "Iee " & name & " (mA)"
        ArrayNx4(curidx, 2) = "Pcc " & name & " (mW)"
        ArrayNx4(curidx, 3) = "Pee " & name & " (mW)"
    End Sub
    ''' <summary>
    ''' Returns OK only if PrFault is not 1 with the oscillator on in write mode, and is exactly 1
    ''' once the oscillator is switched off.
    ''' </summary>
    Public Function LowFrequencyPass() As String
        Dim TestFlag As Boolean
        With Hdw
            TestFlag = True
            .OscSwitch = True
            .PrWrRdMode = 0
            If .PrFault = 1 Then
                TestFlag = False
            Else
                .OscSwitch = False
                If .PrFault <> 1 Then
                    TestFlag = False
                End If
            End If
            .PrWrRdMode = 1
        End With
        Pr.ClearFaultRegister()
        If TestFlag Then Return "OK" Else Return "Fail"
    End Function
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    ''' <summary>
    ''' Sums the rail 1 and rail 2 currents into IC and their current-times-voltage products into
    ''' PC, and uses rail 4 for ID and PD. For example, I1=0.02 at 5 V and I2=0.01 at 3.3 V give
    ''' IC=0.03 and PC=0.133, which Execute reports as 30 mA and 133 mW.
    ''' </summary>
    Private Sub VCCVoltMeter(ByRef Hdw As Object, ByRef IC As Double, ByRef ID As Double, ByRef PC As Double, ByRef PD As Double)
        With Hdw
            ' Rail 1 and rail 2 currents are narrowed to Single, so IC and PC carry Single
            ' precision, while rail 4 values stay Double.
            Dim I1 As Single = CSng(.HReadVoltRegCurrent(1, 10))
            Dim I2 As Single = CSng(.HReadVoltRegCurrent(2, 10))
            IC = I1 + I2

            ID = .HReadVoltRegCurrent(4, 10)
            PC = I1 * CSng(.HReadVoltRegVoltage(1, 10)) + I2 * CSng(.HReadVoltRegVoltage(2, 10))

            PD = ID * .HReadVoltRegVoltage(4, 10)
        End With
    End Sub
End Class
