Public Class RDXRDYTests
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "RDX/RDY Tests"
    Private nrObj As New nr

#Region "Inner Classes - these provide classes that can be used to specify the resister names more simply."
    ''' <summary>
    ''' Each string is the exact result name registered in Initialize, so editing one renames that
    ''' result.
    ''' </summary>
    Private Class nr
        Public rdax As String = "RDAx (V)"
        Public rday As String = "RDAy (V)"
        Public rdaxy As String = "RDAx - RDAy (V)"
        Public rdbx As String = "RDBx (V)"
        Public rdby As String = "RDBy (V)"
        Public rdbxy As String = "RDBx - RDBy (V)"
    End Class
#End Region

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' Registers the six read-channel voltages: x, y and their difference, for both A and B.
        With nrObj
            test.RegisterResult(.rdax)
            test.RegisterResult(.rday)
            test.RegisterResult(.rdaxy)
            test.RegisterResult(.rdbx)
            test.RegisterResult(.rdby)
            test.RegisterResult(.rdbxy)
        End With
    End Sub
End Class
