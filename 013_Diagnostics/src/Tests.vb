' Defines five preamp diagnostic tests that share one pattern: ID returns the test's display name,
' Initialize registers result names on the test object, and Execute drives the hardware through
' CurHdw and stores each reading with AddResult on test.colResults.Item(1). The names passed to
' AddResult repeat the names registered in Initialize, so a rename must be made in both places.
' Most tests repeat their readings from 1 to test.Cycles and tag each value with its cycle number.
' VRShortCheck runs once and tags every value as cycle 1.
Imports PreampBaseNET
Imports Quasi97

Public Class SanityCheck
    Implements iPreampTest
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "SanityCheck"
        End Get
    End Property
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("GND Ref Value Ch 0")
        test.RegisterResult("+5 Ref Value Ch 0")
        test.RegisterResult("GND Ref Value Ch 1")
        test.RegisterResult("+5 Ref Value Ch 1")
    End Sub

    ''' <summary>
    ''' Each cycle records four values: a ground-reference reading and a normal reading on ADC
    ''' source 0, then the same pair on ADC source 1.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim gnd_value As Double
        Dim cycle As Short
        Dim SensorStatus As Boolean
        Try
            Dim value As Double
            With CurHdw
                ' Sensors are switched off while the readings are taken. The earlier state is
                ' saved here so the Finally block can restore it, even if a read or AddResult
                ' throws partway through the cycles.
                SensorStatus = .SensorsEnabled
                .SensorsEnabled = False
                For cycle = 1 To test.Cycles
                    .ADCSource = 0
                    .SetRegBits(6, 7, 7) 'set channel A to ground ref
                    gnd_value = .HReadADC(1, 10, 100)
                    ' Channel A is put back to normal before the second read, so that value is
                    ' recorded as the +5 reference and later tests find the channel in its normal
                    ' state.
                    .SetRegBits(6, 7, 6) 'set channel A back to normal
                    value = .HReadADC(1, 10, 100)
                    test.colResults.Item(1).AddResult("GND Ref Value Ch 0", gnd_value, cycle)
                    test.colResults.Item(1).AddResult("+5 Ref Value Ch 0", value, cycle)

                    .ADCSource = 1
                    ' On source 1, the reference is chosen by writing ScopePoint2 rather than
                    ' register bits. Each write comes just before its read, so changing the order
                    ' would mix up the ground and +5 values.
                    .ScopePoint2 = 1080 : gnd_value = .HReadADC(0, 10, 100)
                    .ScopePoint2 = 1072 : value = .HReadADC(0, 10, 100)
                    test.colResults.Item(1).AddResult("GND Ref Value Ch 1", gnd_value, cycle)
                    test.colResults.Item(1).AddResult("+5 Ref Value Ch 1", value, cycle)
                Next

            End With
        Catch ex As Exception
            ExceptionHandler(ex, "Execute")
        Finally
            CurHdw.SensorsEnabled = SensorStatus
        End Try
    End Sub

End Class

Public Class SerialInterfaceCheck
    Implements iPreampTest

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "SerialInterfaceCheck"
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Serial Interface")
        test.RegisterResult("GND Ref Value")
        test.RegisterResult("+5 Ref Value")
    End Sub


    ''' <summary>
    ''' Repeats the source 0 part of SanityCheck and leaves the sensor state as it is. Each cycle
    ''' adds only the two reference values.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim cycle As Short
        Dim gnd_ref As Double
        Dim five_volts As Double
        Try
            With CurHdw
                For cycle = 1 To test.Cycles
                    .ADCSource = 0
                    .SetRegBits(6, 7, 7) 'set channel A to ground ref
                    gnd_ref = .HReadADC(1, 10, 100)
                    .SetRegBits(6, 7, 6) 'set channel A back to normal
                    five_volts = .HReadADC(1, 10, 100)
                    test.colResults.Item(1).AddResult("GND Ref Value", gnd_ref, cycle)
                    test.colResults.Item(1).AddResult("+5 Ref Value", five_volts, cycle)
                Next
            End With
        Catch ex As Exception
            ExceptionHandler(ex, "Execute")
        End Try
    End Sub

End Class

Public Class TempCheck
    Implements iPreampTest
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "Temp Sensor Test"
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Temp Voltage (V)")
    End Sub

    ''' <summary>
    ''' Sets the relay from relay_state, which is either 1 or 0. MiscIO is zeroed first. Bit mask 1
    ''' is then written as 1*relay_state, and mask 2 is driven 0, 2, 0 to give one low-high-low
    ''' pulse. Finally MiscIO is set to 4*relay_state: 4 when relay_state is 1, and 0 when it is 0.
    ''' </summary>
    Private Sub open_temp_relay(ByVal relay_state As Short)
        With CurHdw
            .MiscIO(0)
            .SetRegBits(HSACNTRLREGWRT, 1, 1 * relay_state)
            .SetRegBits(HSACNTRLREGWRT, 2, 0)
            .SetRegBits(HSACNTRLREGWRT, 2, 2)
            .SetRegBits(HSACNTRLREGWRT, 2, 0)
            .MiscIO(4 * relay_state)
        End With
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim cycle As Short
        Dim invalid(2) As Short
        Dim value As Double
        With CurHdw
            ' The relay is switched once before the loop and switched back with 0 after it, so
            ' every cycle reads with the relay in the same state.
            open_temp_relay(1)
            For cycle = 1 To test.Cycles
                ' The voice coil driver is on for each reading. Hdelay(50000) sits between
                ' switching it on and reading the ambient temperature, and the driver goes off
                ' again before the next cycle.
                CurHdw.VoiceCoilDriver = True
                CurHdw.Hdelay(50000)
                value = .HReadAmbTemp(1)
                test.colResults.Item(1).AddResult("Temp Voltage (V)", value, cycle)
                CurHdw.VoiceCoilDriver = False
            Next
            open_temp_relay(0)
        End With
    End Sub

End Class

Public Class VRShortCheck
    Implements PreampBaseNET.iPreampTest

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "VRShortCheck"
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("VR Voltage")
        test.RegisterResult("VR Current")
        Dim i As Short
        For i = 1 To 4
            ' Str adds a leading space for positive numbers, so i = 1 gives "PRESHORT VR  1
            ' Voltage (V)" with two spaces. Execute builds its names with the same Str call, so
            ' the two still match.
            test.RegisterResult("PRESHORT VR " & Str(i) & " Voltage (V)")
            test.RegisterResult("PRESHORT VR " & Str(i) & " Current (mA)")
            test.RegisterResult("POSTSHORT VR " & Str(i) & " Voltage (V)")
            test.RegisterResult("POSTSHORT VR " & Str(i) & " Current (mA)")
        Next
    End Sub

    ''' <summary>
    ''' Sets regulators 1 to 3 to 5 and regulator 4 to -5, then records each regulator's voltage and
    ''' current as PRESHORT. Next it sets all four to 0, applies the same settings again, and
    ''' records them as POSTSHORT. The test ignores test.Cycles.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim i As Short
        Dim value, current As Double
        CurHdw.SetVoltReg(1, 5)
        CurHdw.SetVoltReg(2, 5)
        CurHdw.SetVoltReg(3, 5)
        CurHdw.SetVoltReg(4, -5)
        For i = 1 To 4
            With CurHdw
                value = .HReadVoltRegVoltage(i, 1)
                test.colResults.Item(1).AddResult("PRESHORT VR " & Str(i) & " Voltage (V)", value, 1)
                current = .HReadVoltRegCurrent(i, 1)
                test.colResults.Item(1).AddResult("PRESHORT VR " & Str(i) & " Current (mA)", current, 1)
            End With
        Next
        ' All four regulators go to 0 here, so the POSTSHORT readings are taken after a fresh
        ' restart rather than straight after the first set of readings.
        CurHdw.SetVoltReg(1, 0)
        CurHdw.SetVoltReg(2, 0)
        CurHdw.SetVoltReg(3, 0)
        CurHdw.SetVoltReg(4, 0)
        'confirm auto-shutdown
        CurHdw.SetVoltReg(1, 5)
        CurHdw.SetVoltReg(2, 5)
        CurHdw.SetVoltReg(3, 5)
        CurHdw.SetVoltReg(4, -5)
        For i = 1 To 4
            With CurHdw
                value = .HReadVoltRegVoltage(i, 1)
                test.colResults.Item(1).AddResult("POSTSHORT VR " & Str(i) & " Voltage (V)", value, 1)
                current = .HReadVoltRegCurrent(i, 1)
                test.colResults.Item(1).AddResult("POSTSHORT VR " & Str(i) & " Current (mA)", current, 1)
            End With
        Next
    End Sub

End Class

Public Class VCPolarityCheck
    Implements iPreampTest

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "Voice Coil Tests"
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Coil Resistance (Ohm)")
        test.RegisterResult("Coil Polarity")
    End Sub

    ''' <summary>
    ''' Each cycle turns the driver on and waits, then reads the resistance and polarity while the
    ''' coil is powered. The driver is switched off before the values are recorded.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim cycle As Short
        Dim polarity As Short
        Dim resistance As Double
        For cycle = 1 To test.Cycles
            CurHdw.VoiceCoilDriver = True
            CurHdw.Hdelay(50000)
            resistance = CurHdw.HReadVCRes(10)
            polarity = CurHdw.VoiceCoilPolarity()
            CurHdw.VoiceCoilDriver = False
            test.colResults.Item(1).AddResult("Coil Resistance (Ohm)", resistance, cycle)
            test.colResults.Item(1).AddResult("Coil Polarity", polarity, cycle)
        Next
    End Sub
End Class
