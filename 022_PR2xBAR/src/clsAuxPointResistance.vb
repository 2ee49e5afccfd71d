''' <summary>
''' Records an aux voltage and an aux resistance for each test cycle, as a preamp test reachable
''' over COM through the iPreampTest interface. Initialize registers the two result names on the
''' host test object. Execute then appends one value under each of those names per cycle to the
''' first results collection, keyed by the cycle number.
''' </summary>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<Runtime.InteropServices.ComVisible(True)> _
Public Class clsAuxPointResistance
    Implements PreampBaseNET.iPreampTest

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "Aux Bias Point"
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim Vmeas, AuxRes As Single
        ' Because the Try wraps the whole loop, an exception in any cycle ends the remaining
        ' cycles and goes to the shared handler tagged with this test's ID.
        Try
            For i As Short = 1 To test.Cycles
                If Not Main.qst.Barx2ParametersNEW Is Nothing Then
                    Call Main.qst.Barx2ParametersNEW.HReadAuxPointRes(Vmeas, AuxRes, test.Average)

                    ' Vmeas is multiplied by 1000 to match the mV label, so 0.25 is recorded as
                    ' 250.
                    Call test.colResults.Item(1).AddResult("Aux Voltage (mV)", _
                                                           1000 * Vmeas, i)

                    Call test.colResults.Item(1).AddResult("Aux Resistance (Ohm)", _
                                                                    AuxRes, i)
                Else
                    ' Without a Barx2ParametersNEW object, each cycle still gets both entries: 0
                    ' for voltage and the string "-1" for resistance.
                    Call test.colResults.Item(1).AddResult("Aux Voltage (mV)", _
                                                                    0, i)

                    Call test.colResults.Item(1).AddResult("Aux Resistance (Ohm)", _
                                                                    "-1", i)
                End If
            Next
        Catch ex As Exception
            Call Main.ExceptionHandler(ex, "Execute", Me.ID)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        Call test.RegisterResult("Aux Voltage (mV)")
        Call test.RegisterResult("Aux Resistance (Ohm)")
    End Sub
End Class
