' Reads the preamp's identification byte from register 0 and records vendor ID, vendor revision
' and channel count once per cycle. Initialize registers the three result names. Execute decodes
' the byte with bit masks, and uses a different layout when the shared Pr object's ID is VM5840 in
' any letter case.
Imports PreampBaseNET
Imports PreampBaseNET.modCommon
Imports PreampBaseNET.PreampTest
Imports PreampBaseNET.modSerialIO
Imports PreampBaseNET.modDeclares
Imports PreampBaseNET.modConstants
Imports PreampBaseNET.modPreampMain

Imports PreampBaseNET.Preamp
Imports PreampBaseNET.Hardware

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class IdentificationTests
    Implements iPreampTest

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "Identification Tests"
        End Get
    End Property


    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim CurCycle As Short
        Dim VendorID As Short
        Dim VendorRev As Short
        Dim Channels As Short

        Dim Speed As Double

        ' There is no exception handler here, so an error from a register read leaves Execute and
        ' goes to the caller.
        For CurCycle = 1 To test.Cycles

            ' Bits 0-2 give the vendor ID (0 to 7). Bits 3-6, divided by 8, give the revision (0
            ' to 15). Bit 7 alone gives Channels as 0 or 1. For example, &HAB yields ID 3,
            ' revision 5 and Channels 1.
            VendorID = Pr.InterfaceObj.GetRegister(0) And &H7
            VendorRev = (Pr.InterfaceObj.GetRegister(0) And &H78) / 8

            Channels = ((Pr.InterfaceObj.GetRegister(0) And &H80) / 128)
            'If specified is a VM5840 Preamp, do this statement, otherwise do nothing.
            Select Case StrConv(Pr.ID, VbStrConv.Uppercase)
                ' For VM5840 the revision uses only bits 3-5, and the top two bits choose the
                ' count: 0 gives 2, 1 gives 4, 2 gives 6. The value 3 matches no case and leaves
                ' the bit-7 value. With &HAB, &H80/64 = 2 gives 6 channels.
                Case "VM5840"
                    VendorRev = (Pr.InterfaceObj.GetRegister(0) And &H38) / 8
                    Speed = (Pr.InterfaceObj.GetRegister(0) And &HC0) / 64 '11000000/64 = &HC0/&H40
                    Select Case Speed
                        Case 0
                            Channels = 2
                        Case 1
                            Channels = 4
                        Case 2
                            Channels = 6
                    End Select
            End Select

            test.colResults.Item(1).AddResult("Vendor ID", VendorID, CurCycle)
            test.colResults.Item(1).AddResult("Vendor Rev", VendorRev, CurCycle)

            test.colResults.Item(1).AddResult("Channel Count", Channels, CurCycle)

        Next CurCycle

    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("Vendor ID")
        test.RegisterResult("Vendor Rev")
        test.RegisterResult("Channel Count")
    End Sub
End Class
