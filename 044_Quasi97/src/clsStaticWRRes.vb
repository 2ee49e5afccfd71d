Imports x12core
Imports x12core.x12main
Imports PreampBaseNET
Public Class clsStaticWRRes
    Implements iPreampTest
    Private Const SharedTestID As String = "Writer Res"
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return SharedTestID
        End Get
    End Property
    Public Pr As x12Preamp
    ''' <summary>
    ''' Holds the result names that Initialize registers.
    ''' </summary>
    Private Class nv
        Public WRRes As String
        Public WRCur As String
        Public Sub New()
            WRRes = "WR Resistance (Ohm)"
            WRCur = "WR Current (mA)"
        End Sub
    End Class
    Private myNV As New nv
    Private Const UnsafeState As Integer = 1
    ''' <summary>
    ''' Registers write current first, then writer resistance.
    ''' </summary>
    Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult(myNV.WRCur)
        test.RegisterResult(myNV.WRRes)
    End Sub
    ''' <summary>
    ''' Each cycle records the calibrated write current and the writer resistance measured at it
    ''' on the current head's write channel; the read channel is selected again afterwards.
    ''' </summary>
    Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        x12HGA.WR_CH.SelectMe()
        For I As Integer = 1 To test.Cycles
            test.colResults.Item(1).AddResult(myNV.WRCur, x12HGA.WR_CH.bsource.wrDTC.CalibratedWC, I)
            test.colResults.Item(1).AddResult(myNV.WRRes, x12HGA.WR_CH.MeasureR(x12HGA._curhead.ch, 10), I)
        Next I
        x12HGA.RA_CH.SelectMe()
    End Sub

End Class
