Imports PreampBaseNET
''' <summary>
''' Wraps one clsRSamplingTest, set up once in New, as a COM-visible static test. Initialize
''' registers the two result names on the host test. Execute copies the host's averaging and cycle
''' count into it, runs it and posts its rows.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> <System.Runtime.InteropServices.ComVisible(True)> Public Class clsStaticAuxPointRes
    Implements iPreampTest

    Dim RSampleTest As clsRSamplingTest

    ''' <summary>
    ''' Samples the aux point at the aux bias already set (system range, no bias change): per cycle
    ''' its voltage and resistance.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Try
            RSampleTest.Averages = test.Average
            RSampleTest.Cycles = test.Cycles

            ' Earlier results are cleared first, so the rows read below come from this run only.
            RSampleTest.ClearResults(False)
            RSampleTest.RunTest()

            With RSampleTest.colResults.Item(0).Data.Rows
                For i As Short = 0 To .Count - 1
                    ' Each row of the first result table is one cycle: column 2 holds the voltage
                    ' and column 1 the resistance, and cycles are numbered from 1.
                    test.colResults.Item(1).AddResult("Aux Voltage (mV)", .Item(i).Item(2), i + 1)
                    test.colResults.Item(1).AddResult("Aux Resistance (Ohm)", .Item(i).Item(1), i + 1)
                Next
            End With
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' Implicit registration is switched on only for the two registrations and is then set back
        ' to what the host had.
        Dim implregison As Boolean = test.ImplicitRegHdResultsNow
        test.ImplicitRegHdResultsNow = True
        test.RegisterResult("Aux Voltage (mV)")
        test.RegisterResult("Aux Resistance (Ohm)")
        test.ImplicitRegHdResultsNow = implregison
    End Sub

    Public Sub New()
        RSampleTest = New clsRSamplingTest()
        RSampleTest.Setup = clsRSamplingTest.eSetup.SingleSided
        RSampleTest.TestType = clsRSamplingTest.eTestTypes.aux
        RSampleTest.BiasRange = clsRSamplingTest.eBiasranges.rSystem
        ' Cycles follow one another with no delay.
        RSampleTest.CycleDelay = 0
        RSampleTest.DontChangeField = True
        RSampleTest.Use2PT = False
    End Sub

    ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = "Aux Bias Point"
        End Get
    End Property
End Class
