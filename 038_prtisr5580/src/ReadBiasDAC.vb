''' <summary>
''' Reads preamp register 21 through the shared interface object once per test cycle and records
''' each value as hex text under the result name that Initialize registers.
''' </summary>
Public Class ReadBiasDAC
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Read Bias DAC"
    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim objPreampIO As PreampBaseNET.iPreampIO
        Dim intCount As Integer
        Dim intDACval As Integer

        'set interface object
        objPreampIO = Pr.InterfaceObj

        'do cycles
        For intCount = 1 To test.Cycles
            intDACval = objPreampIO.GetRegister(21)
            ' Hex turns the register value into text, so 26 is stored as "1A".
            test.colResults.Item(1).AddResult("Read Bias DAC Value (Hex)", Format(Hex(intDACval), "00"), intCount)
        Next intCount

    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Read Bias DAC Value (Hex)")
    End Sub
End Class
