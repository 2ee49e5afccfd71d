Imports PreampBaseNET

''' <summary>
''' Board temperature: the Temp pin on the tester's low-gain channel 1 (offset by the ABHV offset and
''' scaled by the preamp gain), and the VDD supply voltage.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class TempTest
    Implements iPreampTest
    Private mvarID As String = "Temperature"

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim dv As Single
        For i As Short = 1 To test.Cycles
            dv = (Hdw.HReadLoGain(1, 10) + qst.CurPreampParameters.ABHVOffset / 1000) * 2 * Pr.PreampGain
            test.colResults.Item(1).AddResult("Temp Voltage (V)", dv, i)
            test.colResults.Item(1).AddResult("VDD Voltage (V)", Hdw.HReadVoltRegVoltage(1, 10), i)
        Next
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Temp Voltage (V)")
        test.RegisterResult("VDD Voltage (V)")
    End Sub
End Class
