Option Explicit On
Imports System.Runtime.InteropServices

<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsContactFailure
    Implements PreampBaseNET.iPreampTest


    Private Enum New2xBarReg1
        addr = 1
        PRFaultBit = &H80S

        CND11 = &H1S
        CND12 = &H2S
        CND14 = &H4S

        CND21 = &H8S
        CND22 = &H10S
        CND24 = &H20S
    End Enum

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim CNDBit As Int16
        Dim V As Single
        Dim DacCh As Int16
        Dim Cnd As Single
        Dim i As Int16
        Dim FailStr As String
        Dim HLine As Int16

        Dim vclamp As Single

        Dim BarX2 As Object

        BarX2 = qst.Barx2ParametersNEW
        ''Enables Contact Failure Procedure
        BarX2.ContactFaultEnable = True ''Enable Fault detection
        ' Saved before the raise so the original clamp voltage can be put back after the loop.
        vclamp = BarX2.ClampVoltage


        ''If statements to adjust clamp voltage
        If (BarX2.ClampVoltage + 0.35) < BarX2.MaxClampingVoltage Then
            BarX2.ClampVoltage = BarX2.ClampVoltage + 0.35 ''Increase Clamping Voltage by 0.35 V
        Else
            BarX2.ClampVoltage = BarX2.MaxClampingVoltage
        End If


        ' With fewer than one cycle nothing is recorded, but settings are still restored.
        For i = 1 To test.Cycles
            FailStr = "NONE"

            DacCh = qst.SystemParameters.MRChannel
            ' Get the MR GBE bias.

            Cnd = qst.Hardware.GetBias(DacCh) / 1000
            ''Convert current Cnd to mA
            V = qst.Hardware.HReadLoGain(DacCh, test.Average)

            ' Case CND1
            If (DacCh = 0) Then
                ' Channel 0 reads the CND12 bit and any other channel CND22, but both are recorded
                ' as "CND 2".
                CNDBit = BarX2.GetRegBits(PR2xBAR.clsContactFailure.New2xBarReg1.addr, PR2xBAR.clsContactFailure.New2xBarReg1.CND12)
                ' for ZIF PCB the input1 is the head and input 2 is the common
                HLine = qst.Hardware.Input1

            Else ' Case CND2
                CNDBit = BarX2.GetRegBits(PR2xBAR.clsContactFailure.New2xBarReg1.addr, PR2xBAR.clsContactFailure.New2xBarReg1.CND22)
                ' for ZIF PCB the input2 is the head and input 1 is the common
                HLine = qst.Hardware.Input2

            End If

            If (HLine <> 0) Then 'if head line is not shorted 
                If (Cnd > 0) Then
                    If (CNDBit <> 0) Then  ' if GBE is passing Cnd thought
                        FailStr = "Pin 3" ' fault line is shorted to head line
                    Else
                        FailStr = "Pin 1" ' fault line is open
                    End If
                ElseIf (Cnd < 0) Then
                    If (CNDBit <> 0) Then  ' if GBE is passing Cnd thought
                        ' Any head voltage outside ±0.01 V counts as current flowing to common.
                        If (V < -0.01) Or (V > 0.01) Then
                            FailStr = "Pin 4" ' fault line is shorted to Cmn
                        Else
                            FailStr = "Pin 1" ' fault line is open
                        End If
                    Else
                        FailStr = "Pin 3"
                    End If
                End If
            Else
                ' With the head line at 0 but |V| of 0.005 or more, the cycle stays "NONE".
                If (Math.Abs(V) < 0.005) Then   ' for cycle i: Head shorted to Cmn
                    FailStr = "Pin 2"
                End If
            End If

            ' These names must match those registered in Initialize.
            test.colResults.Item(1).AddResult("Pin Failure", FailStr, i)
            test.colResults.Item(1).AddResult("Contact Fault Line", HLine, i)
            test.colResults.Item(1).AddResult("Head Voltage (V)", V, i)
            test.colResults.Item(1).AddResult("CND 2", CNDBit, i)

        Next i

        ''Disable Contact Failure circuit once test is complete
        BarX2.ContactFaultEnable = False

        BarX2.ClampVoltage = vclamp

        BarX2 = Nothing

    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Pin Failure")
        test.RegisterResult("CND 2")
        test.RegisterResult("Head Voltage (V)")
        test.RegisterResult("Contact Fault Line")

    End Sub

    ''Makes the descriptive name for our new test.
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = "Probe Failure"
        End Get
    End Property

End Class
