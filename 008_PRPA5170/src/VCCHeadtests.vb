Imports PreampBaseNET

Partial Public Class VCCHeadTests
    Implements iPreampTest
    Private mvarID As String = "VCC Head Tests"
    ''' <summary>
    ''' VB bounds are inclusive: 6 rows of 4 result names, with columns matching HelpInitialize.
    ''' </summary>
    Private ResultArray(5, 3) As String

    Public ReadOnly Property ID As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    ''' <summary>
    ''' Fills row curidx, which must be 0 to 5 for ResultArray; writes reach the caller's array.
    ''' </summary>
    Public Sub HelpInitialize(ByVal name As String, ByVal ArrayNx4 As String(,), ByVal curidx As Integer)
        ArrayNx4(curidx, 0) = "Head Icc " & name & " (mA)"
        ArrayNx4(curidx, 1) = "Head Iee " & name & " (mA)"
        ArrayNx4(curidx, 2) = "Head Pcc " & name & " (mW)"
        ArrayNx4(curidx, 3) = "Head Pee " & name & " (mW)"
    End Sub

    Private Sub VCCVoltMeter(ByRef Hdw As Object, ByRef IC As Double, ByRef ID As Double, ByRef PC As Double, ByRef PD As Double)
        Dim IC1 As Single
        Dim IC2 As Single
        With Hdw
            IC1 = .HReadVoltRegCurrent(1, 10)
            IC2 = .HReadVoltRegCurrent(2, 10)
            ' IC is the sum of regulators 1 and 2, and ID comes from regulator 4 alone.
            IC = IC1 + IC2
            ID = .HReadVoltRegCurrent(4, 10)
            ' Power is computed per regulator, then summed: 10 mA at 5 V plus 2 mA at 5 V gives 60
            ' mW.
            PC = IC1 * CSng(.HReadVoltRegVoltage(1, 10)) + IC2 * CSng(.HReadVoltRegVoltage(2, 10))
            PD = ID * .HReadVoltRegVoltage(4, 10)
        End With
    End Sub

End Class
