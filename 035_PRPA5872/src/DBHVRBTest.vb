' Measures reader B's resistance each cycle and records it with the bias current and their product
' as the DBHV value. Initialize registers the three result names that Execute fills, so it must
' run first. Execute switches the current channel to reader B and reselects the saved channel
' after the last cycle.
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Q97Shared.SharedModule
Imports PreampBaseNET
Public Class DBHVRBTest
    Implements iPreampTest
    Private Class nv
        Public RB_HV As String = "DBHV RB (mV)"
        Public RB_Read_I As String = "Read Bias RB (mA)"
        Public RB_Resistance As String = "Resistance RB (Ohm)"
    End Class
    Private myNV As New nv
    Private mvarID As String = "DBHV RB Test"

    ''' <summary>
    ''' As the RA test, on reader B.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim saveChan As Q97Shared.MeasChannel = Pr.CurChannel
        Dim R, I As Double
        Pr.CurChannel = ReadCHB.SelectMe()
        For j As Short = 1 To test.Cycles
            I = ReadCHB.Src.Level(0)
            R = ReadCHB.MeasureR(0, 10)
            ' The resistance is in ohms and the bias in mA, so their product is in mV; for
            ' example, 100 ohm at 2 mA records 200.
            test.colResults.Item(1).AddResult(myNV.RB_HV, R * I, j)
            test.colResults.Item(1).AddResult(myNV.RB_Read_I, I, j)
            test.colResults.Item(1).AddResult(myNV.RB_Resistance, R, j)
        Next
        Pr.CurChannel = saveChan.SelectMe()
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult(myNV.RB_HV)
        test.RegisterResult(myNV.RB_Read_I)
        test.RegisterResult(myNV.RB_Resistance)

    End Sub

  
    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
