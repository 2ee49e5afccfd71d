Imports PreampBaseNET

''' <summary>
''' Capacitance to ground of the VCC (point 19) and VEE (point 23) supply pins.
''' </summary>
Public Class PassiveCompTests
    Implements iPreampTest
    Private mvarID As String = "Passive Component Tests"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        ' Execute passes these exact names to AddResult, so the strings in both places must stay
        ' equal.
        test.RegisterResult("VCC Cap (uF)")
        test.RegisterResult("VEE Cap (uF)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim VCCCap, VEECap As Single
        ' Point-to-point mode is set once for all cycles and cleared only after the last one.
        Hdw.PtPtMode = True
        ' Each cycle reads both pins and tags the pair with its cycle number i; a Cycles of 0
        ' records nothing.
        For i As Short = 1 To test.Cycles
            VCCCap = Hdw.HReadCapToGnd(19)
            VEECap = Hdw.HReadCapToGnd(23)
            test.colResults.Item(1).AddResult("VCC Cap (uF)", VCCCap, i)
            test.colResults.Item(1).AddResult("VEE Cap (uF)", VEECap, i)
        Next
        Hdw.PtPtMode = False
    End Sub
End Class
