' Reports shield resistance by running an embedded clsIsolation test that the constructor reduces
' to a single RD-to-RD check. Execute copies Averages and Cycles from the host test, clears and
' runs the isolation test, then copies column 1 of each result row as the shield resistance. It
' also records a constant 100 as the shield voltage for every cycle.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Quasi97
Imports PreampBaseNET

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class clsStaticShieldRes
    Implements iPreampTest

    Private IsolationTest As clsIsolation
    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Try
            IsolationTest.Averages = test.Average
            IsolationTest.Cycles = test.Cycles

            IsolationTest.ClearResults()
            IsolationTest.RunTest()
            Dim S As Short
            With IsolationTest.colResults.item(0).Data.Rows
                For S = 0 To .Count - 1
                    ' The cycle index is 1 + S, so results are numbered from 1. The voltage is
                    ' always the fixed value 100.
                    test.colResults.item(1).AddResult("Shield Voltage (mV)", 100, 1 + S)
                    test.colResults.item(1).AddResult("Shield Resistance (Ohm)", .Item(S)(1), 1 + S)
                Next
            End With
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        End Try
    End Sub

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        Dim oldSet As Boolean = test.ImplicitRegHdResultsNow
        test.ImplicitRegHdResultsNow = True
        test.RegisterResult("Shield Resistance (Ohm)")
        test.RegisterResult("Shield Voltage (mV)")
        test.ImplicitRegHdResultsNow = oldSet
    End Sub
    ''' <summary>
    ''' The test list is cleared before adding so the isolation run holds only this one RD-to-RD
    ''' test.
    ''' </summary>
    Public Sub New()
        IsolationTest = New clsIsolation
        IsolationTest.ExcludeRD = False
        IsolationTest.ExcludeWR = False
        IsolationTest.TrimResistance = 500000
        IsolationTest.Tests.Clear()
        IsolationTest.Tests.Add(New clsIsolation.clsISOTest(Quasi97.DeviceType.RD, Quasi97.DeviceType.RD, True, 100, 1))
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "Shield Resistance"
        End Get
    End Property
End Class
