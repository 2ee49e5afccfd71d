' Measures probe contact resistance once per test cycle and records five results in the first
' results collection of the host test object. Each cycle reads the MR channel and scales its bias
' down by 1000. It then takes two ReadPinPinRes readings that differ only in their last two
' arguments, recording them as I+ I- and MR+ MR-. Contact resistance is the difference between
' these two readings.
Imports PreampBaseNET

<Runtime.InteropServices.ComVisible(True)> _
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsBarContactResistance
    Implements iPreampTest

    ''' <summary>
    ''' There is no Try block, so any exception from the hardware calls propagates to the caller of
    ''' Execute.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim Vpot As Single
        Dim Vsplusminus As Single
        Dim i As Short
        Dim ClampVoltage As Short
        Dim Isplusminus As Single
        Dim Vclamp As Single

        With Main.qst.Barx2ParametersNEW
            For i = 1 To test.Cycles
                ClampVoltage = Main.qst.QSTHardware.MRChannel

                ' GetBias is divided by 1000. For example, a bias of 500 gives a Vpot of 0.5,
                ' which both readings use.
                Vpot = Main.qst.Hardware.GetBias(ClampVoltage) / 1000

                '.ReadPinPinRes Clamp Voltage, On Op Amp?, Vpot?, Voltage to measure head V, cycle
                Isplusminus = .ReadPinPinRes(ClampVoltage, test.Average, Vpot, _
                                1, 3)

                Vsplusminus = .ReadPinPinRes(ClampVoltage, test.Average, Vpot, _
                                2, 4)
                ' Vclamp comes from the system parameters rather than from ClampVoltage above, and
                ' it feeds only the Clamping Diode result.
                Vclamp = Main.qst.SystemParameters.ClampVoltage
                'the first part reads the head voltage, meaning, the actual voltage difference
                'at V- and V+

                Call test.colResults.Item(1).AddResult("MR+ MR- (Ohm)", _
                                                       Vsplusminus, i)

                Call test.colResults.Item(1).AddResult("I+ I- (Ohm)", _
                                                       Isplusminus, i)

                ' The first reading minus the second. For example, 12.5 minus 10.0 gives 2.5 Ohm,
                ' and a negative difference is stored as is.
                Call test.colResults.Item(1).AddResult("Contact Resistance (Ohm)", _
                                                        Isplusminus - Vsplusminus, i)

                ' The head voltage is the I+ I- reading times Vpot, scaled by 1000. For example,
                ' 12.5 × 0.5 × 1000 gives 6250 mV.
                Call test.colResults.Item(1).AddResult("Head Voltage (mV)", _
                                               1000 * Isplusminus * Vpot, i)

                Call test.colResults.Item(1).AddResult("Clamping Diode (mV)", _
                                                       1000 * Vclamp, i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Registers the same five strings that Execute passes to AddResult.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        Call test.RegisterResult("MR+ MR- (Ohm)")

        Call test.RegisterResult("I+ I- (Ohm)")

        Call test.RegisterResult("Contact Resistance (Ohm)")

        Call test.RegisterResult("Head Voltage (mV)")

        Call test.RegisterResult("Clamping Diode (mV)")
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return "Probe Contact"
        End Get
    End Property
End Class
