''' <summary>
''' Measures preamp supply currents and power in several operating states and checks low-supply and
''' oscillator fault detection, as a COM-visible test plug-in. Initialize registers 29 result names,
''' and Execute adds a value under each of those exact names once per cycle, indexed by the cycle
''' number. Execute works through the shared Pr and CurHdw objects. Each cycle it sets register 4
''' bits and hardware modes, reads current and voltage on regulators 1 and 4, and runs two voltage
''' sweeps. Its Finally block puts the supplies and modes back to fixed values whether or not the
''' run fails.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class VCCTests : Implements PreampBaseNET.iPreampTest
    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim ii As Double, jj As Double
        Dim CurHead As Short
        Try
            With CurHdw
                ' The selected head is saved before the loop so that servo mode can be turned off
                ' on that head after the all-heads servo reading.
                CurHead = Pr.HeadSelect
                .OscSwitch = False
                'Idle  Current Measurements
                For rtyro As Short = 1 To test.Cycles
                    Pr.InterfaceObj.SetRegBits(4, &H40, 0)
                    Pr.InterfaceObj.SetRegBits(4, 2, 0)
                    Pr.InterfaceObj.SetRegBits(4, 1, 1)
                    ' Regulator 1 feeds the Icc, Pcc and Vcc results and regulator 4 the Idd, Pdd
                    ' and Vdd results. Power is the current times the voltage read from the same
                    ' regulator, so 0.04 A at 5 V gives 0.2 W, reported later as 200 mW.
                    Dim IccIdle As Double = .HReadVoltRegCurrent(1, 10)
                    Dim IddIdle As Double = .HReadVoltRegCurrent(4, 10)
                    Dim PccIdle As Double = IccIdle * .HReadVoltRegVoltage(1, 10)
                    Dim PddIdle As Double = IddIdle * .HReadVoltRegVoltage(4, 10)
                    ' Only mask 1 of register 4 is cleared between the idle and sleep readings, so
                    ' the sleep readings differ from the idle ones by that single bit.
                    Pr.InterfaceObj.SetRegBits(4, 1, 0)
                    Dim IccSleep As Double = .HReadVoltRegCurrent(1, 10)
                    Dim IddSleep As Double = .HReadVoltRegCurrent(4, 10)
                    Dim PccSleep As Double = IccSleep * .HReadVoltRegVoltage(1, 10)
                    Dim PddSleep As Double = IddSleep * .HReadVoltRegVoltage(4, 10)
                    .OscSwitch = True
                    Pr.InterfaceObj.SetRegBits(4, 1, 1)
                    .BiasEnable = True
                    Pr.InterfaceObj.SetRegBits(4, 2, 1)
                    .OscSwitch = True
                    .PrWrRdMode = CShort(0)
                    Dim IccWriteOff As Double = .HReadVoltRegCurrent(1, 10)
                    Dim IddWriteOff As Double = .HReadVoltRegCurrent(4, 10)
                    Dim PccWriteOff As Double = IccWriteOff * .HReadVoltRegVoltage(1, 10)
                    Dim PddWriteOff As Double = IddWriteOff * .HReadVoltRegVoltage(4, 10)
                    ' The low-frequency check passes only if PrFault reads 0 while the oscillator
                    ' is on and then reads nonzero once the oscillator is switched off. Any other
                    ' sequence leaves "FAIL".
                    Pr.FaultMode = True
                    Dim lowVccFltMsg = "FAIL"
                    If .PrFault = 0 Then
                        .OscSwitch = False
                        If .PrFault <> 0 Then
                            lowVccFltMsg = "OK"
                        End If
                    End If
                    .PrWrRdMode = CShort(0)
                    .BiasEnable = True
                    .OscSwitch = True
                    ' Pr.ID is upper-cased, so the match ignores case. Any ID other than these two
                    ' never enables servo mode, and the servo readings are then taken in the
                    ' preceding write-mode state.
                    Select Case StrConv(Pr.ID, VbStrConv.Uppercase)
                        Case "VM5640"
                            Pr.ServoMode(True, 1)
                        Case "VM5840"
                            Pr.ServoMode(True, 7)
                    End Select
                    .PrWrRdMode = CShort(0)
                    Dim IccServoAllHds As Double = .HReadVoltRegCurrent(1, 10)
                    Dim IddServoAllHds As Double = .HReadVoltRegCurrent(4, 10)
                    Dim PccServoAllHds As Double = IccServoAllHds * .HReadVoltRegVoltage(1, 10)
                    Dim PddServoAllHds As Double = IddServoAllHds * .HReadVoltRegVoltage(4, 10)
                    ' Servo mode is switched off on the head saved at the start, not on a fixed
                    ' head.
                    Pr.ServoMode(False, CurHead)
                    .PrWrRdMode = CShort(1)
                    Pr.InterfaceObj.SetRegBits(4, 2, 1)
                    Pr.InterfaceObj.SetRegBits(4, 1, 1)
                    .BiasEnable = True
                    ' Both read-mode readings use PrWrRdMode 1. They differ only in the BiasEnable
                    ' value set just before each one.
                    Dim IccReadOff As Double = .HReadVoltRegCurrent(1, 10)
                    Dim IddReadOff As Double = .HReadVoltRegCurrent(4, 10)
                    Dim PccReadOff As Double = IccReadOff * .HReadVoltRegVoltage(1, 10)
                    Dim PddReadOff As Double = IddReadOff * .HReadVoltRegVoltage(4, 10)
                    Pr.InterfaceObj.SetRegBits(4, 2, 1)
                    Pr.InterfaceObj.SetRegBits(4, 1, 1)
                    .BiasEnable = False
                    Dim IccReadOn As Double = .HReadVoltRegCurrent(1, 10)
                    Dim IddReadOn As Double = .HReadVoltRegCurrent(4, 10)
                    Dim PccReadOn As Double = IccReadOn * .HReadVoltRegVoltage(1, 10)
                    Dim PddReadOn As Double = IddReadOn * .HReadVoltRegVoltage(4, 10)
                    Dim lowVddFltMsg = "FAIL"
                    Dim vccravalFlt = "FAIL"
                    ' ii and jj are reset on every cycle, so a threshold found in an earlier cycle
                    ' is never reported again.
                    ii = 0
                    jj = 0
                    ' The sweeps run only if PrFault is nonzero here. Otherwise both flags stay
                    ' "FAIL" and ii and jj stay 0 for this cycle.
                    If .PrFault <> 0 Then
                        'voltage reg fault detection
                        Dim ii1 As Double = 4.75
                        ' The Vcc sweep steps regulator 1 down from 4.75 V in 0.1 V steps until
                        ' PrFault reads 0. For example, if it clears first at the fourth setting,
                        ' ii becomes about 4.45, allowing for floating-point drift. After about 48
                        ' settings without a clear, the loop ends with ii still 0 and "FAIL".
                        Do
                            .SetVoltReg(1, ii1)
                            If .PrFault = 0 Then
                                ii = ii1
                                vccravalFlt = "OK"
                                Exit Do
                            End If
                            ii1 += -0.1
                        Loop Until ii1 < 0

                        ' Regulator 1 goes back to 5 V and the part is powered up again before the
                        ' Vdd sweep. FaultMode is then set again so the second sweep runs with it
                        ' on.
                        .SetVoltReg(1, 5)
                        Pr.PowerUp()
                        Pr.FaultMode = True
                        ii1 = -4.7
                        ' The Vdd sweep raises regulator 4 from -4.7 V toward 0 in 0.1 V steps and
                        ' stops at the first setting where PrFault reads 0. For example, a clear
                        ' at the fourth setting makes jj about -4.4.
                        Do
                            .SetVoltReg(4, ii1)
                            If .PrFault = 0 Then
                                jj = ii1
                                lowVddFltMsg = "OK"
                                Exit Do
                            End If
                            ii1 += 0.1
                        Loop Until ii1 > 0
                        ' Regulator 4 is returned to -5 V and the part powered up, so the next
                        ' cycle starts from the same supply levels.
                        .SetVoltReg(4, -5)
                        Pr.PowerUp()
                    End If
                    ' Every current and power value is multiplied by 1000 to match the mA and mW
                    ' units in its name, so 0.0123 is stored as 12.3.
                    test.colResults.Item(1).AddResult("Icc Idle (mA)", IccIdle * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Icc Sleep (mA)", IccSleep * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Icc Read Bias On (mA)", IccReadOn * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Icc Read Bias Off (mA)", IccReadOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Icc Write Bias Off (mA)", IccWriteOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Icc Servo All Heads (mA)", IccServoAllHds * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Idd Idle (mA)", IddIdle * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Idd Sleep (mA)", IddSleep * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Idd Read Bias On (mA)", IddReadOn * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Idd Read Bias Off (mA)", IddReadOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Idd Write Bias Off (mA)", IddWriteOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Idd Servo All Heads (mA)", IddServoAllHds * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pcc Idle (mW)", PccIdle * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pcc Sleep (mW)", PccSleep * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pcc Read Bias On (mW)", PccReadOn * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pcc Read Bias Off (mW)", PccReadOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pcc Write Bias Off (mW)", PccWriteOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pcc Servo All Heads (mW)", PccServoAllHds * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pdd Idle (mW)", PddIdle * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pdd Sleep (mW)", PddSleep * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pdd Read Bias On (mW)", PddReadOn * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pdd Read Bias Off (mW)", PddReadOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pdd Write Bias Off (mW)", PddWriteOff * 1000, rtyro)
                    test.colResults.Item(1).AddResult("Pdd Servo All Heads (mW)", PddServoAllHds * 1000, rtyro)
                    ' The sweep voltages are stored unscaled, in volts. A 0 means either no
                    ' clearing voltage was found or the sweeps were skipped.
                    test.colResults.Item(1).AddResult("Vcc Low (V)", ii, rtyro)
                    test.colResults.Item(1).AddResult("Vdd Low (V)", jj, rtyro)
                    test.colResults.Item(1).AddResult("Vcc Low Fault Detection", vccravalFlt, rtyro)
                    test.colResults.Item(1).AddResult("Vdd Low Fault Detection", lowVddFltMsg, rtyro)
                    test.colResults.Item(1).AddResult("Low Freq. Fault Detection", lowVccFltMsg, rtyro)

                Next
            End With
        Catch ex As Exception
            ' A failure in any step is passed to ExceptionHandler with this method's name and the
            ' test's ID. The results already added in earlier cycles stay in place.
            ExceptionHandler(ex, "Execute", ID)
        Finally
            'make sure board in not left in a faulted state in case of a test error
            CurHdw.SetVoltReg(1, 5)
            CurHdw.SetVoltReg(2, 0)
            CurHdw.SetVoltReg(4, -5)
            Pr.FaultMode = False
            Pr.PowerUp()
            CurHdw.PrWrRdMode = CShort(1)
            CurHdw.BiasEnable = False
        End Try
    End Sub
    ''' <summary>
    ''' The fixed name is also what Execute passes to ExceptionHandler when a step fails.
    ''' </summary>
    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "VCC Tests"
        End Get
    End Property
    ''' <summary>
    ''' The names registered here must match the AddResult names in Execute character for character.
    ''' Only the order differs: the write and servo entries come before the read entries here.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Icc Idle (mA)")
        test.RegisterResult("Icc Sleep (mA)")
        test.RegisterResult("Icc Write Bias Off (mA)")
        test.RegisterResult("Icc Servo All Heads (mA)")
        test.RegisterResult("Icc Read Bias On (mA)")
        test.RegisterResult("Icc Read Bias Off (mA)")
        test.RegisterResult("Idd Idle (mA)")
        test.RegisterResult("Idd Sleep (mA)")
        test.RegisterResult("Idd Write Bias Off (mA)")
        test.RegisterResult("Idd Servo All Heads (mA)")
        test.RegisterResult("Idd Read Bias On (mA)")
        test.RegisterResult("Idd Read Bias Off (mA)")
        test.RegisterResult("Pcc Idle (mW)")
        test.RegisterResult("Pcc Sleep (mW)")
        test.RegisterResult("Pcc Write Bias Off (mW)")
        test.RegisterResult("Pcc Servo All Heads (mW)")
        test.RegisterResult("Pcc Read Bias On (mW)")
        test.RegisterResult("Pcc Read Bias Off (mW)")
        test.RegisterResult("Pdd Idle (mW)")
        test.RegisterResult("Pdd Sleep (mW)")
        test.RegisterResult("Pdd Write Bias Off (mW)")
        test.RegisterResult("Pdd Servo All Heads (mW)")
        test.RegisterResult("Pdd Read Bias On (mW)")
        test.RegisterResult("Pdd Read Bias Off (mW)")
        test.RegisterResult("Vcc Low (V)")
        test.RegisterResult("Vdd Low (V)")
        test.RegisterResult("Vcc Low Fault Detection")
        test.RegisterResult("Vdd Low Fault Detection")
        test.RegisterResult("Low Freq. Fault Detection")
    End Sub
End Class
