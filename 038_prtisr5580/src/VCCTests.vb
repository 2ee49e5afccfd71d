Public Class VCCTests
    Implements PreampBaseNET.iPreampTest

    Private mvarID As String = "VCC Tests"
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    ''' <summary>
    ''' Six rows of four result names; HelpInitialize fills one row.
    ''' </summary>
    Dim ResultArray(5, 3) As String
    'This function initializes one row of the result name array used when initializing result files.
    Sub HelpInitialize(name As String, ArrayNx4 As String(,), curidx As Integer)
        ArrayNx4(curidx, 0) = "Icc " & name & " (mA)"
        ArrayNx4(curidx, 1) = "Iee " & name & " (mA)"
        ArrayNx4(curidx, 2) = "Pcc " & name & " (mW)"
        ArrayNx4(curidx, 3) = "Pee " & name & " (mW)"
    End Sub

    ''' <summary>
    ''' Passes only if the fault register is not 1 with the oscillator on and is 1 with it off.
    ''' Write/read mode is set back to 1 and the fault register is cleared whether it passes or
    ''' fails.
    ''' </summary>
    Function LowFrequencyPass() As String
        Dim PassFlag As Boolean = True
        With Hdw
            .OscSwitch = True
            .PrWrRdMode = 0
            If .PrFault = 1 Then
                PassFlag = False
            Else
                .OscSwitch = False
                If .PrFault <> 1 Then
                    PassFlag = False
                End If
            End If
            .PrWrRdMode = 1
        End With
        Pr.ClearFaultRegister()
        If PassFlag Then
            Return "OK"
        Else
            Return "Fail"
        End If
    End Function

    ''' <summary>
    ''' Each power value is the current times the voltage read on the same channel, 1 or 4.
    ''' </summary>
    Private Sub VCCVoltMeter(ByRef Hdw As Object, ByRef IC As Double, ByRef ID As Double, ByRef PC As Double, ByRef PD As Double)
        With Hdw
            IC = .HReadVoltRegCurrent(1, 10)
            ID = .HReadVoltRegCurrent(4, 10)
            PC = IC * .HReadVoltRegVoltage(1, 10)
            PD = ID * .HReadVoltRegVoltage(4, 10)
        End With
    End Sub
End Class
