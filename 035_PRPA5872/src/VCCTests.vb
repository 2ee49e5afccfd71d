Imports PreampBaseNET

''' <summary>
''' Supply currents and powers of the preamp in read mode and in write mode with the oscillator on:
''' VCC from regulators 1 and 2, VEE from regulator 4, recorded in mA and mW.
''' </summary>
Public Class VCCTests
    Implements iPreampTest
    Private mvarID As String = "VCC Tests"
    Private ResultArray(1, 3) As String

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        HelpInitialize("Read", 0)
        HelpInitialize("Write", 1)
        For Each n As String In ResultArray
            test.RegisterResult(n)
        Next
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim M(1, 3) As Double
        Try
            For c As Short = 1 To test.Cycles
                Hdw.PrWrRdMode = CShort(1)
                VCCVoltMeter(M(0, 0), M(0, 1), M(0, 2), M(0, 3))
                Hdw.OscSwitch = True
                Hdw.PrWrRdMode = CShort(0)
                VCCVoltMeter(M(1, 0), M(1, 1), M(1, 2), M(1, 3))
                Hdw.OscSwitch = False
                Hdw.PrWrRdMode = CShort(1)
                For i As Integer = 0 To 1
                    For j As Integer = 0 To 3
                        test.colResults.Item(1).AddResult(ResultArray(i, j), 1000 * M(i, j), c)
                    Next
                Next
            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        Finally
            Hdw.OscSwitch = False
            Hdw.PrWrRdMode = CShort(1)
        End Try
    End Sub

    Private Sub HelpInitialize(ByVal name As String, ByVal curidx As Integer)
        ResultArray(curidx, 0) = "Icc " & name & " (mA)"
        ResultArray(curidx, 1) = "Iee " & name & " (mA)"
        ResultArray(curidx, 2) = "Pcc " & name & " (mW)"
        ResultArray(curidx, 3) = "Pee " & name & " (mW)"
    End Sub

    ''' <summary>
    ''' Currents in A and powers in W; VCC power is summed per regulator.
    ''' </summary>
    Private Sub VCCVoltMeter(ByRef IC As Double, ByRef IE As Double, ByRef PC As Double, ByRef PE As Double)
        Dim IC1 As Double = Hdw.HReadVoltRegCurrent(1, 10)
        Dim IC2 As Double = Hdw.HReadVoltRegCurrent(2, 10)
        IC = IC1 + IC2
        IE = Hdw.HReadVoltRegCurrent(4, 10)
        PC = IC1 * Hdw.HReadVoltRegVoltage(1, 10) + IC2 * Hdw.HReadVoltRegVoltage(2, 10)
        PE = IE * Hdw.HReadVoltRegVoltage(4, 10)
    End Sub
End Class
