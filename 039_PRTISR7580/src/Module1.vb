' Holds two hardware tests that plug into a host test framework through iPreampTest. For each
' test, Initialize registers result names and Execute runs test.Cycles iterations, adding one
' value per name per cycle to test.colResults.Item(1) with the cycle number as index. The test
' object is late-bound, which Option Strict Off permits. RDXRDYTests reads two sensed voltages
' through the ADC. SensorTests drives preamp registers, converts a register reading to a sensor
' voltage, and afterwards restores the sensor settings it changed.
Option Strict Off
Option Explicit On

Imports PRTCard
Imports PreampLibTest
Imports PreampBaseNET
Imports Quasi97

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class RDXRDYTests
	Implements iPreampTest
	
	Private mvarID As String
	Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        'set preamp to abhv mode
        Pr.PreampABHV(False)

        'read values from hc60 adc
        Dim val1, val2 As Double
        Dim i As Short
        ' Each cycle points the voltage-sense mux at one source and takes one ADC reading, then
        ' repeats for the other source, so both values come from the same cycle.
        For i = 1 To test.Cycles

            'for test 230 Read RDX
            Hdw.VoltSenseMux = SRCRDX
            val1 = Hdw.HReadADC(True, 10, 100) ' read RDX
            Hdw.VoltSenseMux = SRCRDY
            val2 = Hdw.HReadADC(True, 10, 100) ' read RDY

            ' These names must match the ones registered in Initialize exactly.
            Call test.colResults.Item(1).AddResult("RDx (V)", val1, i)
            Call test.colResults.Item(1).AddResult("RDy (V)", val2, i)
            Call test.colResults.Item(1).AddResult("RDx - RDy (V)", val1 - val2, i)

        Next i

        ' Switches the preamp back to the mode passed as True, after turning it off with False
        ' before the loop.
        Pr.PreampABHV(True)

    End Sub
	
	Public ReadOnly Property ID() As String Implements iPreampTest.ID
		Get
			ID = mvarID
		End Get
	End Property
	
	Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        Call test.RegisterResult("RDx (V)")
        Call test.RegisterResult("RDy (V)")
        Call test.RegisterResult("RDx - RDy (V)")
	End Sub
	
	Public Sub New()
		MyBase.New()
		mvarID = "RDX/RDY Tests"
	End Sub
	
End Class

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class SensorTests
	Implements iPreampTest
	
	Private mvarID As String
	
	Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        Dim val1 As Single
        Dim i As Short
        Dim sensorSlope As Single
        Dim sensorYLevel As Single
        Dim io As iPreampIO
        Dim SensBias0 As Single
        Dim SensEN0 As Short

        io = Pr.InterfaceObj
        Try
            'get sensor slope and y-level from preamp
            sensorSlope = 0.095
            sensorYLevel = 0.035

            'turn sensor on
            Hdw.PrWrRdMode = PRRD
            ' The original bias and enable values are saved here so the Finally block can restore
            ' them.
            SensBias0 = Pr.SensBias
            SensEN0 = Pr.SensEN
            For i = 1 To test.Cycles
                'reset which channels have a fault
                Pr.Fault_BHV_Mode(1)
                io.SetRegBits((26), 16, 0)
                Pr.ClearFaultRegister()

                ' This compares the saved starting bias, not the current one, so every cycle makes
                ' the same choice.
                If SensBias0 <= Pr.SensBiasMin Then Pr.SensBias = 100.0# '100uA to 1mA
                Pr.SensEN = 1
                io.SetRegBits((31), 31, &H6I)
                Call gTimer.Wait(0.003)
                io.SetRegBits((23), 8, 1)

                'measure rdy - points to 20uA/point
                Call gTimer.Wait(0.01)
                ' The register value is masked to 0–255 and scaled linearly, so a raw 100 gives
                ' 0.035 + 0.095 × 100 = 9.535.
                val1 = sensorYLevel + sensorSlope * io.GetRegBits((27), &HFFI)

                'record 
                Call test.colResults.Item(1).AddResult("Sensor Voltage (mV)", val1, i)
                Call test.colResults.Item(1).AddResult("Sensor Bias (mA)", Pr.SensBias, i)
                ' A zero reading would make the division undefined, so it records a fixed 1000000
                ' instead.
                If val1 <> 0 Then
                    Call test.colResults.Item(1).AddResult("Sensor Resistance", Pr.SensBias / val1, i)
                Else
                    Call test.colResults.Item(1).AddResult("Sensor Resistance", 1000000.0#, i)  'arbitrary limit for "HiZ"
                End If

                'turn sensor back off
                Pr.SensEN = 0
                io.SetRegBits((26), 16, 1)
                Pr.ClearFaultRegister()
            Next i
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            ' Runs after either success or ExceptionHandler, so the preamp is powered up and its
            ' sensor settings are restored in both cases.
            Pr.PowerUp()
            Pr.SensBias = SensBias0
            Pr.SensEN = SensEN0
        End Try

    End Sub
	
	Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        Call test.RegisterResult("Sensor Voltage (mV)")
        Call test.RegisterResult("Sensor Bias (mA)")
        Call test.RegisterResult("Sensor Resistance")
    End Sub
	
	Public ReadOnly Property ID() As String Implements iPreampTest.ID
		Get
			ID = mvarID
		End Get
	End Property
	
	Public Sub New()
		MyBase.New()
		mvarID = "Sensor Tests"
	End Sub
	
End Class
