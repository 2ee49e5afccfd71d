' Finds by binary search the 7-bit DAC step at which the preamp fault flag changes, scales it to
' millivolts and divides it by the read bias, once per cycle. Execute saves the write-stop
' polarity and turns fault BHV mode on first, then restores both at the end. Initialize registers
' the result names that Execute fills, so the two sets of names must match.
Imports System.Runtime.InteropServices
Imports PreampBaseNET

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class DBHVTest
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "DBHV Test"
    
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim offset As Single, vGain As Single

        Dim VMeas As Short, DACCenter As Short
        Dim cycles As Short, SaveWR As Short
        Dim multidac As Boolean

        Dim ldur As Short, SCmd As Short, DacUp As Short


        ' Parts whose ID contains this string use no offset and gain 1.66; all others use a 50 mV
        ' offset and gain 1.57.
        If InStr(Pr.ID, "TISR1984C") Then
            offset = 0
            vGain = 1.66
        Else
            offset = 50
            vGain = 1.57
        End If

        SaveWR = qst.SynthBoardParameters.WriteStopPolarity

        Call Pr.Fault_BHV_Mode(1)

        For cycles = 1 To test.Cycles

            Hdw.PrWrRdMode = 1 'test read
            ldur = 0
            DacUp = &H7FS
            DACCenter = 0
            multidac = False

            Do While Not multidac
                'use binary search

                Pr.ClearFaultRegister()

                ' The division gives a fraction that rounds to nearest, ties to even, when stored
                ' in the Short: bounds 0 and 127 give 63.5, stored as 64.
                SCmd = DACCenter + (DacUp - DACCenter) / 2
                Pr.InterfaceObj.SetRegBits(DACAddr, 254, SCmd)
                ' A fault raises the lower bound and no fault lowers the upper one. The search
                ' stops once the midpoint repeats, and writes the step below if it repeats without
                ' a fault.
                If Hdw.PrFault = 1 Then
                    If DACCenter = SCmd Then
                        multidac = True
                    Else
                        DACCenter = SCmd
                    End If
                Else
                    If DacUp = SCmd Then
                        Pr.InterfaceObj.SetRegBits(DACAddr, 254, SCmd - 1)
                        multidac = True
                    End If
                    DacUp = SCmd
                End If
            Loop

            ' VMeas is a Short, so the scaled value is rounded; mV divided by mA in the resistance
            ' result gives ohms.
            VMeas = offset + vGain * Pr.InterfaceObj.GetRegBits(DACAddr, 254)
            test.colResults.Item(1).AddResult("RD DBHV (mV)", VMeas, cycles)
            test.colResults.Item(1).AddResult("Read Bias (mA)", Pr.ReadBias, cycles)
            test.colResults.Item(1).AddResult("Resistance (Ohm)", VMeas / Pr.ReadBias, cycles)
        Next

        Hdw.PrWrRdMode = 1

        qst.SynthBoardParameters.WriteStopPolarity = SaveWR

        Call Pr.Fault_BHV_Mode(False)

    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("RD DBHV (mV)")
        test.RegisterResult("Read Bias (mA)")
        test.RegisterResult("Resistance (Ohm)")

    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
