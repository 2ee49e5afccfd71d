''' <summary>
''' Registers three named results and, on each cycle, records reader A's source level, its measured
''' resistance and their product into the test's first result collection. Initialize and Execute
''' both take their names from the shared nv instance, so the registered names and the written names
''' always match. Pr.CurChannel is saved before reader A is selected and is restored after the last
''' cycle.
''' </summary>
Public Class DBHVRATest
    Implements PreampBaseNET.iPreampTest

    Dim mvarID As String = "DBHV RA Test"

    Private Class nv
        Public v As String = "DBHV RA (mV)"
        Public i As String = "Read Bias RA (mA)"
        Public R As String = "Resistance RA (Ohm)"
    End Class

    Dim myNV As New nv

    ''' <summary>
    ''' Reader A is selected and measured at its bias; the channel in use before is selected again
    ''' afterwards. Ohm times mA gives mV.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim saveChan As Q97Shared.MeasChannel = Pr.CurChannel
        Dim R, I As Double
        Pr.CurChannel = ReadCHA.SelectMe()
        For j As Short = 1 To test.Cycles
            I = ReadCHA.Src.Level(0)
            R = ReadCHA.MeasureR(0, 10)
            ' With a 2 mA source level and 50 Ohm measured, the DBHV result for cycle j is 100 mV;
            ' MeasureR is called with the same arguments on every cycle.
            test.colResults.Item(1).AddResult(myNV.v, R * I, j)
            test.colResults.Item(1).AddResult(myNV.i, I, j)
            test.colResults.Item(1).AddResult(myNV.R, R, j)
        Next
        Pr.CurChannel = saveChan.SelectMe()
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult(myNV.v)
        test.RegisterResult(myNV.i)
        test.RegisterResult(myNV.R)
    End Sub

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
