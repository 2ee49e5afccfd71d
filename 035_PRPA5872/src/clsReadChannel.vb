' Read channel that sets up the measurement hardware for its clsReadBias source. FullConfigure
' calls SelectMe, then the base configuration, then optional auto-calibration. SelectMe sets the
' buffer board, write/read mode, gain and sense mode from Main.Pr's reader settings. It then turns
' the source on and switches the diagnostic mux.
Imports Quasi97
Imports PreampBaseNET
Imports Q97Shared

Public Class clsReadChannel
    Inherits clsPreampRdChannel
    Implements iPreampChannel

    Public pIO As clsPreampIO
    Public Overrides Sub FullConfigure(ByVal dAPIs As System.Collections.Generic.Dictionary(Of String, DiscoveredAPI))

        Main.Pr.CurChannel = SelectMe()
        MyBase.FullConfigure(dAPIs)
        DoAutoCal(0)

    End Sub
    Public Overrides Sub DoAutoCal(ByVal chan As Short)
        If Me.AutoCal = True Then
            CalcNewOffset(BiasSource, 10, 0.001)
        End If

    End Sub
    Public Sub New(ByVal lPIO As clsPreampIO)
        MyBase.new()
        SubChannels = 1
        pio = lPIO
    End Sub

    Public Overrides Function SelectMe() As MeasChannel

        ' Src must be a clsReadBias, or DirectCast throws.
        qst.HSABuffBoardParams.RDXRDYInput = 1 + DirectCast(Src, PRPA5872.clsReadBias).ChanNumber ' look at the selected imaging channel in the reading amplifier
        qst.QSTHardware.PrWrRdMode = 1S
        qst.CurPreampParameters.ABufGain = Main.Pr.abufgainreader
        qst.CurPreampParameters.HSABoardConfiguration = Main.Pr.hsabrdconfigreader
        ' Called after the buffer-board and preamp parameters above are set, so the CPLD is
        ' programmed with those values.
        qst.HSABuffBoardParams.ProgramCPLD()
        qst.QSTHardware.CurrentSenseMode = Main.Pr.CurSenseModeRDChan
        ' Turning the source on writes this channel's value into the read-select field of register
        ' 16.
        Src.Output(0) = True
        SelectDiagMux(True)
        qst.CurPreampParameters.ABHVOffsetFromChannel = False
        Return Me
    End Function
    Sub SelectDiagMux(ByVal abhvmode As Boolean) Implements iPreampChannel.SelectDiagMux
        If abhvmode = True Then
            ' Diagnostic mode puts 2 into the &HFC00 field of register 24; otherwise that field
            ' gets 0.
            pIO.SetRegBits(CType(24, Int16), BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), CShort(0)), 2)
        Else
            pIO.SetRegBits(CType(24, Int16), BitConverter.ToInt16(BitConverter.GetBytes(&HFC00S), CShort(0)), 0)
        End If
    End Sub

    Public Property ABHVGain As Single Implements iPreampChannel.ABHVGain

    <UserAPI()> Public Overrides Property AutoCal As Boolean = False Implements iPreampChannel.AutoCal
End Class
