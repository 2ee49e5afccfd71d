Public Class SensorTests
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Sensor Tests"
    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim intCycle As Integer
        Dim objPreamp As PreampBaseNET.iPreampIO
        Dim sngStartTime As Double
        Dim sngSensorVolts As Single
        Dim sngSensorBaseline As Single
        Dim sngSensorFactor As Single
        Dim sngTempSensorBias As Single
        Dim intTempSensorEn As Integer

        'set interface object
        objPreamp = Pr.InterfaceObj
        Hdw.PrWrRdMode = 1

        'save current bias value
        sngTempSensorBias = Pr.SensBias
        ' Saved before bias and enable are changed below, so both can be restored afterwards.
        intTempSensorEn = Pr.SensEn

        'make sure preamp is not locked for current test
        Pr.Fault_BHV_Mode(1)

        'set bias
        If Pr.SensBias = 0 Then Pr.SensBias = 0.5 'mA
        Pr.SensEn = 1

        'set baseline
        sngSensorBaseline = 0
        'set factor based on preamp (mV/count)
        If Pr.ID = "TISR5580B" Or Pr.ID = "TISR5580A6_B4" Or Pr.ID = "TISR5580A6_B4-V" Then
            ' Factor is mV per ADC count: a count of 200 gives 250 mV here, or 194 mV at 0.97.
            sngSensorFactor = 1.25
        ElseIf Pr.ID = "TISR5580" Or Pr.ID = "TISR5580-V" Then
            sngSensorFactor = 0.97
        Else
            sngSensorFactor = 0.97
        End If

        'turn on voltage readback mux
        objPreamp.SetRegBits(31, 31, 8)

        'do cycles
        For intCycle = 1 To test.Cycles
            ' Each cycle waits 0.01 s after this write before reading register 27.
            objPreamp.SetRegBits(23, 8, 1)
            sngStartTime = Timer
            'give A to D converter time to finish
            Do While Timer - sngStartTime < 0.01
                ' Timer returns to zero at midnight, so moving the start back one day keeps the
                ' elapsed time right across the rollover.
                If Timer < sngStartTime Then sngStartTime = sngStartTime - 24 * 60 * 60
            Loop

            'get results
            sngSensorVolts = sngSensorBaseline + sngSensorFactor * objPreamp.GetRegBits(27, 255)
            test.colResults.Item(1).AddResult("Sensor Voltage (mV)", sngSensorVolts, intCycle)            'write sensor values
            test.colResults.Item(1).AddResult("Sensor Bias (mA)", Pr.SensBias, intCycle)            'get resistance
            ' mV divided by mA gives ohms, so 250 mV at 0.5 mA is 500. A zero bias records 0
            ' instead of dividing by zero.
            If Pr.SensBias <> 0 Then test.colResults.Item(1).AddResult("Sensor Resistance", sngSensorVolts / Pr.SensBias, intCycle) Else test.colResults.Item(1).AddResult("Sensor Resistance", 0, intCycle)        'write sensor resistance
        Next intCycle

        'reset preamp setting
        Pr.SensBias = sngTempSensorBias
        Pr.SensEn = intTempSensorEn

        'reset fault lock
        Pr.Fault_BHV_Mode(0)
    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Sensor Voltage (mV)")
        test.RegisterResult("Sensor Bias (mA)")
        test.RegisterResult("Sensor Resistance")
    End Sub
End Class
