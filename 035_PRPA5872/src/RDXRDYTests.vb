''' <summary>
''' Reads the RDX and RDY outputs of two read channels once per cycle and stores each reading and
''' their difference as named results. Initialize registers six result names, and Execute records
''' values under those same names by cycle number. MeasureXY switches the voltage sense mux to each
''' source before taking an ADC reading.
''' </summary>
Public Class RDXRDYTests
    Implements PreampBaseNET.iPreampTest
    Private mvarID As String = "RDX/RDY Tests"
    ''' <summary>
    ''' One shared instance, so the names registered in Initialize match the names Execute adds
    ''' results under.
    ''' </summary>
    Private nrObj As New nr

#Region "Inner Classes - these provide classes that can be used to specify the resister names more simply."
    Private Class nr
        Public rdax As String = "RDAx (V)"
        Public rday As String = "RDAy (V)"
        Public rdaxy As String = "RDAx - RDAy (V)"
        Public rdbx As String = "RDBx (V)"
        Public rdby As String = "RDBy (V)"
        Public rdbxy As String = "RDBx - RDBy (V)"
    End Class
#End Region

    ''' <summary>
    ''' Each reader in turn is selected and its RDX and RDY outputs read through the voltage sense
    ''' mux, with ABHV off; ABHV goes back on and the channel in use before is selected at the end.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        ' Saved before the loop so that this channel can be selected again after all cycles
        ' finish.
        Dim saveChan As Q97Shared.MeasChannel = Pr.CurChannel
        Dim x, y As Double
        For i As Short = 1 To test.Cycles
            ' Lets the user interface handle its messages between cycles.
            System.Windows.Forms.Application.DoEvents()
            With nrObj
                Pr.CurChannel = ReadCHA.SelectMe()
                Pr.PreampABHV(False)
                MeasureXY(x, y)
                test.colResults.Item(1).AddResult(.rdax, x, i)
                test.colResults.Item(1).AddResult(.rday, y, i)
                ' Difference of the two readings; for example, x = 0.52 and y = 0.48 store 0.04.
                test.colResults.Item(1).AddResult(.rdaxy, x - y, i)
                Pr.CurChannel = ReadCHB.SelectMe()
                Pr.PreampABHV(False)
                MeasureXY(x, y)
                test.colResults.Item(1).AddResult(.rdbx, x, i)
                test.colResults.Item(1).AddResult(.rdby, y, i)
                test.colResults.Item(1).AddResult(.rdbxy, x - y, i)
            End With
        Next
        ' Runs once, after all cycles, even when Cycles is zero.
        Pr.CurChannel = saveChan.SelectMe()
        Pr.PreampABHV(True)
    End Sub

    Private Sub MeasureXY(ByRef x As Double, ByRef y As Double)
        ' The mux must be set before each read, because the ADC reads whichever source is selected
        ' at that moment.
        Hdw.VoltSenseMux = SRCRDX
        x = Hdw.HReadADC(True, 10, 100)
        Hdw.VoltSenseMux = SRCRDY
        y = Hdw.HReadADC(True, 10, 100)
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    ''' <summary>
    ''' Registers the same six names that Execute later records values under.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        With nrObj
            test.RegisterResult(.rdax)
            test.RegisterResult(.rday)
            test.RegisterResult(.rdaxy)
            test.RegisterResult(.rdbx)
            test.RegisterResult(.rdby)
            test.RegisterResult(.rdbxy)
        End With
    End Sub
End Class
