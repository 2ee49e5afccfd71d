' Measures the capacitance to ground on pins 19 and 23 in each cycle and records the two values as
' the VCC and VEE capacitors, under the names registered in Initialize.
Imports PreampBaseNET
Public Class PassiveCompTests
    Implements iPreampTest
    Private mvarID As String = "Passive Component Tests"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim Cycles As Integer
        Dim Pin As Integer
        Dim i As Integer
        Dim mVCCCap As Single
        Dim mVEECap As Single

        ' ptptmode is set once for all cycles and cleared only after the last one.
        Hdw.ptptmode = True
        Cycles = test.Cycles
        For i = 1 To Cycles
            Pin = 19
            mVCCCap = Hdw.HReadCapToGnd(Pin)
            Pin = 23
            mVEECap = Hdw.HReadCapToGnd(Pin)
            test.colResults(1).AddResult("VCC Cap (uF)", mVCCCap, i)
            test.colResults(1).AddResult("VEE Cap (uF)", mVEECap, i)
        Next i
        Hdw.ptptmode = False
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("VCC Cap (uF)")
        test.RegisterResult("VEE Cap (uF)")
    End Sub

End Class
