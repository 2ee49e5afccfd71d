' Write-current source that keeps no level of its own. Range, step and level all read from and
' write to Main.Pr, so any change made elsewhere to Pr.WriteCurrent shows up here at once. Output
' switches the hardware between write mode (PrWrRdMode 0) and read mode (1) and caches the state;
' the read channel's SelectMe also sets mode 1.
Imports Q97Shared
Imports PreampBaseNET

Public Class clsWRBias
    Inherits iSource
    Private PIO As iPreampIO
    Protected _output As Boolean = False

    Public Sub New(ByVal lpio As iPreampIO)
        PIO = lpio
    End Sub
    Public Overrides ReadOnly Property Max() As Double
        Get
            Return Main.Pr.WriteCurrentMax
        End Get
    End Property
    Public Overrides ReadOnly Property Min() As Double
        Get
            Return Main.Pr.WriteCurrentMin
        End Get
    End Property
    Public Overrides ReadOnly Property Resolution() As Double
        Get
            Return Main.Pr.WriteCurrentRes
        End Get
    End Property
    <UserAPI(SubChannels:=1, Expert:=False), System.Runtime.CompilerServices.IndexerName("Level")> _
    Public Overrides Property Level(ByVal subchan As Short) As Double
        Get
            If subchan > 0 Then Return 0
            Return Main.Pr.WriteCurrent
        End Get
        Set(ByVal Value As Double)
            If subchan > 0 Then Exit Property
            Main.Pr.writecurrent = Value
        End Set
    End Property
    Public Overrides Function Measure(ByVal subchan As Short, Optional ByVal Avg As Short = 1) As Double
        If subchan > 0 Then Return 0
        ' Returns Pr's write current scaled by 0.001.
        Return Main.Pr.WriteCurrent * 0.001
    End Function
    Public Overrides Property Output(ByVal subchan As Short) As Boolean
        Get
            Return _output
        End Get
        Set(ByVal Value As Boolean)
            ' Turning output off puts the hardware back in read mode instead of leaving the mode
            ' unchanged.
            qst.QSTHardware.PrWrRdMode = IIf(Value, 0S, 1S)
            _output = Value
        End Set
    End Property

End Class
