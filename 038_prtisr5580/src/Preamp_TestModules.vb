' Two preamp test modules that a test framework drives through iPreampTest: Initialize registers
' result names, and Execute runs test.Cycles() passes and adds results, keyed by cycle number, to
' test.colResults().Item(1). The head detection test selects each head in turn, pulses the
' write/read mode and reads the fault line to count and map the heads it detects, then compares
' them with Main.Pr.HdList. The DBHV test scales a byte read from register 27 by a factor chosen
' from the preamp ID and FeatureVector. Both share the global Main.Pr and Main.Hdw objects, so the
' settings they change stay in force for later tests.
Option Explicit On

Public Class clsHeadDetection
    Implements PreampBaseNET.iPreampTest

    'local variable to hold ID value
    Private mvarID As String = "Head Detection Tests"

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        '--------------------------------------------------------------------
        ' TEST: T2.1.8, 2.19, 2.20
        '--------------------------------------------------------------------
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim SaveHeadSelect As Integer
        Dim Head As Integer
        Dim str As String
        Dim SaveRFHDV As Single
        Dim SaveWFHDV As Single
        Dim SaveFHDEN As Integer

        Dim IO As PreampBaseNET.iPreampIO = Main.Pr.InterfaceObj

        Try
            With Main.Hdw
                ' The mask 10 * 256 = 2560 covers bits 9 and 11 of register 26; the loop sets them
                ' back to 0 before each head.
                Call IO.SetRegBits(26, 10 * 256, 0)
                Call Main.Pr.Fault_BHV_Mode(1)
                SaveHeadSelect = Main.Pr.HeadSelect
                SaveRFHDV = Main.Pr.RFHDV
                SaveWFHDV = Main.Pr.WFHDV
                SaveFHDEN = Main.Pr.FHDEN

                ' A zero threshold is replaced by 0.9 only for the duration of the test, because
                ' the Finally block writes the saved values back.
                If SaveRFHDV = 0 Then Main.Pr.RFHDV = 0.9
                If SaveWFHDV = 0 Then Main.Pr.WFHDV = 0.9

                For k = 1 To test.Cycles()
                    str = "OK"
                    j = 0
                    i = 0
                    ' i counts detected heads and j holds them as a bitmask, for example,
                    ' detections on heads 0 and 2 only give i = 2 and j = 1 + 4 = 5.
                    For Head = 0 To Main.Pr.NumberOfHeads - 1

                        IO.SetRegBits(26, 10 * 256, 0)
                        IO.SetRegBits(26, 8, 1)
                        ' FHDEN is cleared before the head changes and set again afterwards, so
                        ' detection is re-armed on the newly selected head.
                        Main.Pr.FHDEN = 0
                        Main.Pr.HeadSelect = Head
                        Main.Pr.FHDEN = 1
                        .OscSwitch = True
                        .PrWrRdMode = 0
                        .PrWrRdMode = 1
                        .PrWrRdMode = 0

                        ' A fault on the first setting does not yet mean no head: the else branch
                        ' clears the fault and retries with the register 26 bits inverted.
                        If .PrFault <> 1 Then
                            j = j + 2 ^ Head
                            i = i + 1
                            ' A zero in column 0 of the head's HdList row means no head is
                            ' expected there, so a detection marks the map comparison FAIL.
                            If Main.Pr.HdList.Rows(Head).Item(0) = 0 Then str = "FAIL"
                        Else
                            Main.Pr.FHDEN = 0
                            .PrWrRdMode = 1
                            Main.Pr.ClearFaultRegister()

                            IO.SetRegBits(26, 10 * 256, 1)
                            IO.SetRegBits(26, 8, 0)
                            Main.Pr.FHDEN = 1
                            .OscSwitch = True
                            .PrWrRdMode = 0
                            If .PrFault <> 1 Then
                                j = j + 2 ^ Head
                                i = i + 1
                                If Main.Pr.HdList.Rows(Head).Item(0) = 0 Then str = "FAIL"
                            ElseIf Main.Pr.HdList.Rows(Head).Item(0) = True Then
                                str = "FAIL"
                            End If
                        End If
                        .PrWrRdMode = 1
                    Next
                    test.colResults().Item(1).AddResult("Head Count", i, k)
                    test.colResults().Item(1).AddResult("Binary Head Value", j, k)
                    test.colResults().Item(1).AddResult("Head Map Comp", str, k)
                Next
            End With
            ' Exit Sub inside Try still runs the Finally block.
            Exit Sub
        Catch ex As Exception
            ' The exception is passed to the handler and not rethrown, so the Finally block
            ' restores the state and the results of earlier cycles are kept.
            Call Main.ExceptionHandler("Execute", ex, ID)
        Finally
            With Main.Hdw
                ' Cleanup sets both register 26 fields to 1 and then restores the head, the enable
                ' and the two thresholds saved before the loop.
                Call IO.SetRegBits(26, 10 * 256, 1)
                Call IO.SetRegBits(26, 8, 1)
                Call Main.Pr.Fault_BHV_Mode(0)
                Main.Pr.HeadSelect = SaveHeadSelect
                Main.Pr.FHDEN = SaveFHDEN
                Main.Pr.RFHDV = SaveRFHDV
                Main.Pr.WFHDV = SaveWFHDV
            End With
        End Try
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get

    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' These names must match the strings passed to AddResult in Execute.
        test.RegisterResult("Head Count")
        test.RegisterResult("Binary Head Value")
        test.RegisterResult("Head Map Comp")
    End Sub

End Class

Public Class DBHVTest
    Implements PreampBaseNET.iPreampTest

    'local variable to hold ID value
    Private mvarID As String = "DBHV Test"

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        '--------------------------------------------------------------------
        'TEST: T2.1.9
        ' PURPOSE:
        '            Measure the difference in Top Supply Volatage (VTOP) with and
        'without the current source load supplied by PIN 1 on J6 TEM block of
        'Fan Out Board. Compute the Destructive Back Hop Voltage (DBHV) from
        'this measurement.
        'NOTE:  R19 on the TEM board must be disconnected from J6 PIN 1 to
        'avoid the DBHV current being supplied to the 7.5 VDC bias current
        'source.  The value of the DBHV current changes with the load on the
        'secondary side of the Thermal Preamp.  This is due to changes in
        'Gain which result in the 450Hz AC voltage on J6.PIN1 changing.
        '-------------------------------------------------------------------
        Dim DBHV As Single
        Dim i As Integer
        Dim DBHVOhms As Single
        Dim IO As PreampBaseNET.iPreampIO = Main.Pr.InterfaceObj

        ' The scale factor depends on the preamp ID, and IDs not listed here fall back to 0.95.
        If Main.Pr.ID = "TISR5580B" Or Main.Pr.ID = "TISR5580A6_B4" Or Main.Pr.ID = "TISR5580A6_B4-V" Then
            DBHVOhms = 1.25
        ElseIf Main.Pr.ID = "TISR5580" Or Main.Pr.ID = "TISR5580-V" Then
            DBHVOhms = 0.95
        Else
            DBHVOhms = 0.95
        End If

        Main.Hdw.PrWrRdMode = 1
        Main.Pr.PreampABHV(False)
        ' When FeatureVector is 1, the factor is replaced and the reading is reported as a current
        ' (DBHI), not a voltage.
        If Main.Pr.FeatureVector = 1 Then
            DBHVOhms = 0.00995

        End If
        Call IO.SetRegBits(31, 31, 2)  'THERMAL BIAS PROT DISABLED
        For i = 1 To test.Cycles
            Call IO.SetRegBits(23, 8, 1) 'FAULT PROT DISABLED
            Call WaitForMs(1)
            ' The register field is masked to 8 bits (0 to 255), for example, a raw value of 100
            ' with a factor of 1.25 gives 125.
            DBHV = DBHVOhms * IO.GetRegBits(27, &HFF)
            If Main.Pr.FeatureVector <> 1 Then
                test.colResults().Item(1).AddResult("DBHV (mV)", DBHV, i)
                test.colResults().Item(1).AddResult("Read Bias (mA)", Main.Pr.ReadBias, i)
                test.colResults().Item(1).AddResult("Resistance (Ohm)", DBHV / Main.Pr.ReadBias, i)
            Else
                test.colResults().Item(1).AddResult("DBHI (mA)", DBHV, i)
                test.colResults().Item(1).AddResult("Read Bias (mV)", Main.Pr.ReadBias, i)
                ' A zero reading would divide by zero, so 1000000 is recorded instead.
                If DBHV <> 0 Then
                    test.colResults().Item(1).AddResult("Resistance (Ohm)", Main.Pr.ReadBias / DBHV, i)
                Else
                    test.colResults().Item(1).AddResult("Resistance (Ohm)", 1000000, i)
                End If
            End If

        Next
        ' Fault_BHV_Mode is reset only after all cycles have finished.
        Call Main.Pr.Fault_BHV_Mode(0)

    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get

    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' The names chosen here must follow the same FeatureVector branch that Execute uses when
        ' it adds results.
        If Main.Pr.FeatureVector <> 1 Then
            test.RegisterResult("DBHV (mV)")
            test.RegisterResult("Read Bias (mA)")
        Else
            test.RegisterResult("DBHI (mA)")
            test.RegisterResult("Read Bias (mV)")
        End If
        test.RegisterResult("Resistance (Ohm)")
    End Sub

End Class
