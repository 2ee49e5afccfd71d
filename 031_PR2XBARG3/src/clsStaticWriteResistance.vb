' Measures writer resistance by delegating to one inner resistance-sampling test that is
' configured once at construction. Initialize registers the result name, and Execute copies the
' caller's averaging and cycle settings in, runs the inner test and copies its rows back out.
Option Strict Off
Option Explicit On
Imports PreampBaseNET
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> <System.Runtime.InteropServices.ComVisible(True)> Public Class clsStaticWriteResistance
	Implements iPreampTest
	
	Dim mvarID As String
	Dim RSampleTest As clsRSamplingTest
	
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        
        ' With Option Strict Off these members of the caller's test object are resolved at run
        ' time.
        RSampleTest.Averages = test.Average
        RSampleTest.Cycles = test.Cycles
        
        RSampleTest.ClearResults(False)

        RSampleTest.RunTest()

        ' Column 1 of each row in the inner test's first result table becomes one result, numbered
        ' from 1 by i + 1.
        For i As Int16 = 0 To RSampleTest.colResults.Item(0).Data.Rows.Count - 1
            test.colResults.Item(1).AddResult("WR Resistance (Ohm)", RSampleTest.colResults.Item(0).Data.Rows(i).Item(1), i + 1)
        Next
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize

        ' The flag is saved here and restored below, so forcing it on affects only this
        ' registration.
        Dim implregison As Boolean = test.ImplicitRegHdResultsNow


        test.ImplicitRegHdResultsNow = True

        test.RegisterResult("WR Resistance (Ohm)")

        test.ImplicitRegHdResultsNow = implregison


    End Sub
	
	
	Public Sub New()
		
		mvarID = "Writer Resistance"
        RSampleTest = New clsRSamplingTest()
        
        
        RSampleTest.Setup = clsRSamplingTest.eSetup.SingleSided
		RSampleTest.Bias = 0
		RSampleTest.BiasRange = PR2XBARG3.clsRSamplingTest.eBiasranges.rSystem
		RSampleTest.CycleDelay = 0
		RSampleTest.DontChangeField = True
		RSampleTest.MeasureGain = PR2XBARG3.clsRSamplingTest.eGain.G150u
		RSampleTest.TestType = clsRSamplingTest.eTestTypes.WriterRes
		RSampleTest.Use2PT = False
        
	End Sub

	ReadOnly Property ID() As String Implements iPreampTest.ID
		Get
			ID = mvarID
		End Get
	End Property
End Class
