' Reads four identification fields from preamp registers in every cycle and records each one under
' a result name. The same four names are registered in Initialize, so a rename has to be made in
' both places.
Imports PreampBaseNET
Public Class IdentificationTests
    Implements iPreampTest
    Private mvarID As String = "Identification Tests"

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim Cycles As Integer
        Dim Reading As Integer
        Dim j As Integer
        Dim Pr As iPreampIO = Main.Pr.InterfaceObj
        Cycles = test.Cycles

        ' Each pass tags its readings with the cycle number j, so the results hold one value per
        ' field per cycle.
        For j = 1 To Cycles
            ' ** START OF TEST ***
            Reading = Pr.GetRegBits(6, &H8000S)
            test.colResults(1).AddResult("Vendor ID", Reading, j)

            Reading = Pr.GetRegBits(6, &H7000S)
            test.colResults(1).AddResult("Chip ID", Reading, j)

            Reading = Pr.GetRegBits(6, &HE00S)
            test.colResults(1).AddResult("Revision", Reading, j)

            Reading = Pr.GetRegBits(8, &H8000S)
            test.colResults(1).AddResult("Fab ID", Reading, j)
        Next j
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Vendor ID")
        test.RegisterResult("Chip ID")
        test.RegisterResult("Revision")
        test.RegisterResult("Fab ID")
    End Sub

End Class
