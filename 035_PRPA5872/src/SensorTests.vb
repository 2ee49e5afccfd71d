Public Class SensorTests
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "Sensor Test"

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim v As Single
        Dim i As Single
        Dim deltaI As Single
        Dim n As Short
        Dim vSource As Single
        Dim SrcOutput As Short
        Dim PrIOObj As PreampBaseNET.iPreampIO = Pr.InterfaceObj
        Try
            v = 0
            deltaI = 0.01664
            ' Save source state so that we can restore it when done
            vSource = TACH.Src.Level(0)
            SrcOutput = TACH.Src.Output(0)
            ' Setup Pr so that unit responds to mode changes
            PrIOObj.SetRegBits(3, 24, 3)    ' make unit look like it has a propsable

            ' Tell unit that processor is taking over from w/r state
            Pr.ClearFaultRegister()
            Hdw.PrWrRdMode = CShort(1)
            ' A saved level at or below the source minimum is replaced by 100 for the test.
            ' Finally puts the saved level back.
            If vSource <= TACH.Src.Min Then
                TACH.Src.Level(0) = 100
            End If

            ' Turn on sensor source
            TACH.Src.Output(0) = True
            ' Turn AB HV off to assure that sensor drive level doesn't cause
            ' detector saturation
            Pr.PreampABHV(False)
            ' With fewer than one cycle no results are added, but the restore still runs.
            For n = 1 To test.Cycles
                ' Keep on writing this every loop in case some
                ' stray gamma event caused exit from w/r state
                PrIOObj.SetRegBits(24, System.BitConverter.ToInt16(System.BitConverter.GetBytes(CShort(-1024)), 0), 19)
                gTimer.Wait(0.005)
                ' Bias is the 9-bit field (0 to 511) times 16.64 µA, and v stays 0. A field of 100
                ' gives 1.664 mA, and full scale is about 8.5 mA.
                i = v + deltaI * (PrIOObj.GetRegBits(16, &H1FF))
                test.colResults.Item(1).AddResult("Sensor Voltage (mV)", TACH.Src.Level(0), n)
                test.colResults.Item(1).AddResult("Sensor Bias (mA)", i, n)
                ' A zero bias records 1000000 instead of dividing by zero. The ratio is mV over
                ' mA, which gives ohms.
                If i Then
                    test.colResults.Item(1).AddResult("Sensor Resistance", TACH.Src.Level(0) / i, n)
                Else
                    test.colResults.Item(1).AddResult("Sensor Resistance", 1000000, n)
                End If
            Next n
        Catch ex As Exception
            Call ExceptionHandler("Execute", ex, Me.ID)
            ' Finally still runs after this exit, so the unit and source are restored on failure
            ' too.
            Exit Sub
        Finally
            ' Restore unit
            Pr.PowerUp()
            TACH.Src.Level(0) = vSource
            TACH.Src.Output(0) = SrcOutput
        End Try
    End Sub


    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("Sensor Voltage (mV)")
        test.RegisterResult("Sensor Bias (mA)")
        test.RegisterResult("Sensor Resistance")
    End Sub
End Class
