' Reads three fields of register 16 once per test cycle and stores each under a result name that
' Initialize registers, so the strings passed to AddResult must match the registered ones exactly.
' ID returns the fixed label held in mvarID.
Imports System.Runtime.InteropServices
Imports Quasi97
Imports PreampBaseNET

<ClassInterface(ClassInterfaceType.AutoDual)> _
<ComVisible(True)> _
Public Class IdentificationTests
    Implements iPreampTest

    Dim mvarID As String = "Identification Tests"


    ''' <summary>
    ''' Executes Identification register tests.
    ''' </summary>
    ''' <param name="test">RTest object linked to this specific test.</param>
    Public Sub Execute(ByRef test) Implements PreampBaseNET.iPreampTest.Execute


        Dim ii As Short
        Dim JJ As Short
        Dim Reg_Data As Short
        Dim idx As Short

        ' The loop starts at 1 so ii doubles as the cycle index passed to AddResult; a Cycles
        ' value of zero records nothing.
        For ii = 1 To test.Cycles

            '  Vendor ID
            Reg_Data = Pr.InterfaceObj.GetRegBits(16, 7)
            test.colResults.Item(1).AddResult("Vendor ID", Reg_Data, ii)

            '  Revision
            Reg_Data = Pr.InterfaceObj.GetRegBits(16, 56)
            test.colResults.Item(1).AddResult("Revision", Reg_Data, ii)

            '  Channel Count
            Reg_Data = Pr.InterfaceObj.GetRegBits(16, 192)
            ' The three masks 7, 56 and 192 are binary 00000111, 00111000 and 11000000, so the
            ' three reads use non-overlapping masks.
            test.colResults.Item(1).AddResult("Channel Count", Reg_Data, ii)

        Next


    End Sub


    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("Channel Count")
        test.RegisterResult("Vendor ID")
        test.RegisterResult("Revision")

    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property
End Class
