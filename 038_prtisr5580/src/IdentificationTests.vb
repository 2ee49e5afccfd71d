' Reads identification fields from preamp registers on every test cycle and files them, tagged
' with the cycle number, in the test's first result collection under the names Initialize
' registers. Option Strict Off allows the late-bound calls on the untyped test object.
Option Strict Off
Option Explicit On

Imports PreampBaseNET
Public Class IdentificationTests
    Implements iPreampTest
    Private mvarID As String = "Identification Tests"

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim intCycle As Integer
        Dim j As Integer
        Dim io As iPreampIO

        io = Pr.InterfaceObj

        With test

            For intCycle = 1 To .Cycles
                j = io.GetRegBits(16S, 6S)
                test.colResults.Item(1).AddResult("Channel Count", j, intCycle)
                j = io.GetRegBits(16S, 1S)
                test.colResults.Item(1).AddResult("Vendor ID", j, intCycle)
                j = io.GetRegBits(16S, 24S)
                test.colResults.Item(1).AddResult("Revision", j, intCycle)
                j = io.GetRegBits(32S, 1S)
                test.colResults.Item(1).AddResult("Fab ID", j, intCycle)

                j = io.GetRegister(16S)
                ' The whole of register 16 is recorded as hexadecimal text, so a raw value of 26
                ' becomes "1A", next to the separate bit fields read from it above.
                test.colResults.Item(1).AddResult("RevID (Hex)", Format(Hex(j), "00"), intCycle)
            Next
        End With
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' These names must match the strings Execute passes to AddResult exactly.
        test.RegisterResult("Channel Count")
        test.RegisterResult("Vendor ID")
        test.RegisterResult("Revision")
        test.RegisterResult("Fab ID")
        test.RegisterResult("RevID (Hex)")
    End Sub
End Class
