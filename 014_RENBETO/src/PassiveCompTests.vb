' Measures capacitance to ground on two hardware channels once per test cycle while PtPtMode is
' on, and stores both readings under the two names Initialize registers.
Imports System.Runtime.InteropServices
Imports Quasi97
Imports PreampBaseNET

<ClassInterface(ClassInterfaceType.AutoDual)> _
<ComVisible(True)> _
Public Class PassiveCompTests
    Implements iPreampTest

    Dim mvarID As String = "Passive Component Tests"

    ''' <summary>
    ''' Executes passive component tests.
    ''' </summary>
    Public Sub Execute(ByRef test) Implements PreampBaseNET.iPreampTest.Execute

        Dim ii As Short, JJ As Short
        Dim chan As Short
        Dim cap As Single
        Dim Vee_Cap As Single

        ' PtPtMode is switched on once around the whole loop, not per cycle, and is cleared after
        ' the last cycle.
        Hdw.PtPtMode = True

        For ii = 1 To test.Cycles

            'VCC
            chan = 19
            cap = Hdw.HReadCapToGnd(chan)

            'VEE
            chan = 23
            Vee_Cap = Hdw.HReadCapToGnd(chan)

            ' Both reads finish before either result is stored, so each cycle ii records a VCC and
            ' VEE pair under the same index.
            test.colResults.Item(1).AddResult("VCC Cap (uF)", cap, ii)
            test.colResults.Item(1).AddResult("VEE Cap (uF)", Vee_Cap, ii)

        Next

        Hdw.PtPtMode = False

    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("VCC Cap (uF)")
        test.RegisterResult("VEE Cap (uF)")

    End Sub
End Class
