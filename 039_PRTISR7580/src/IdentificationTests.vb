' Reads the chip identification fields each cycle, mostly from register 16 plus one bit of
' register 32, and logs each under the name that Initialize registers.
Imports PreampBaseNET
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> Public Class IdentificationTests
    Implements iPreampTest
    Private mvarID As String = "Identification Tests"
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim j, i As Short
        Dim p As iPreampIO
        p = Pr.InterfaceObj
        For i = 1 To test.Cycles
            ' Each field is pulled out of register 16 with its own mask through
            ' IntrfExt.GetRegBits: mask 6 for the channel count, 1 for the vendor ID and 24 for
            ' the revision.
            j = p.GetRegBits(16, 6)
            test.colResults(1).AddResult("Channel Count", j, i)
            j = p.GetRegBits(16, 1)
            test.colResults(1).AddResult("Vendor ID", j, i)
            j = p.GetRegBits(16, 24)
            test.colResults(1).AddResult("Revision", j, i)
            j = p.GetRegBits(32, 1)
            test.colResults(1).AddResult("Fab ID", j, i)
            j = p.GetRegister(16)
            ' The whole register is logged as a hex string, e.g. a value of 26 is logged as "1A".
            test.colResults(1).AddResult("RevID (Hex)", Hex(j), i)
        Next
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Channel Count")
        test.RegisterResult("Vendor ID")
        test.RegisterResult("Revision")
        test.RegisterResult("Fab ID")
        test.RegisterResult("RevID (Hex)")
    End Sub
End Class
