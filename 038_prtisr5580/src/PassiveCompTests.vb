''' <summary>
''' Measures capacitance to ground at the VCC and VEE addresses through Hdw on every test cycle, and
''' records both readings, tagged with the cycle number, in the test's first result collection under
''' the names Initialize registers.
''' </summary>
Public Class PassiveCompTests
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Passive Component Tests"

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim sngVCCCap As Single
        Dim sngVEECap As Single

        Dim intCycle As Integer
        Dim Address As Integer


        With test

            ' ptptmode stays set for the whole measurement loop and is cleared once all cycles
            ' finish.
            Hdw.ptptmode = True
            For intCycle = 1 To .Cycles
                'VCC
                Address = 19
                sngVCCCap = Hdw.HReadCapToGnd(Address)

                'VEE
                Address = 23
                sngVEECap = Hdw.HReadCapToGnd(Address)

                ' Each cycle records one VCC and VEE pair, written only after both reads have
                ' returned.
                .colResults.Item(1).AddResult("VCC Cap (uF)", sngVCCCap, intCycle)
                .colResults.Item(1).AddResult("VEE Cap (uF)", sngVEECap, intCycle)
            Next
            Hdw.ptptmode = False

        End With
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("VCC Cap (uF)")
        test.RegisterResult("VEE Cap (uF)")
    End Sub
End Class
