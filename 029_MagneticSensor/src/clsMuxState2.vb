' Mux state for the dual setup. Here VPos and VNeg index four-entry tables that choose an isolated
' output and its ground return, instead of nibbles of the mux address. ApplyState sets the main
' mux address to a fixed value and writes the chosen table entries. CopyCurrentSetting turns the
' current hardware values back into indexes and also keeps the raw values, so that RestoreState
' can put back exactly what was there. Because the label properties are overridden, the inherited
' VPos and VNeg setters accept only 0 to 3.
Imports Quasi97

Public Class clsMuxState2
    Inherits clsMuxState

    ''' <summary>
    ''' Raw bar values saved by CopyCurrentSetting and written back only by RestoreState. Before any
    ''' copy they are all 0.
    ''' </summary>
    Dim currMuxAddr As Short
    Dim currISOMuxAddr As Short
    Dim currISOGroundReturns As Short

    Shared _MuxPosLabels() As String = {"Aux+", "ELGA+", "ELGB+", "ELGC+"}
    Shared _MuxNegLabels() As String = {"Aux-", "ELGA-", "ELGB-", "ELGC-"}

    ''' <summary>
    ''' VPos indexes this table, in the same order as _MuxPosLabels.
    ''' </summary>
    Public Shared GndOut() As clsDCNoiseVBias.ISOCOMBO = {clsDCNoiseVBias.ISOCOMBO.S_DFH,
                                                          clsDCNoiseVBias.ISOCOMBO.S_ELGA,
                                                          clsDCNoiseVBias.ISOCOMBO.S_ELGB,
                                                          clsDCNoiseVBias.ISOCOMBO.S_ELGC
                                                         }
    ''' <summary>
    ''' VNeg indexes this table, in the same order as _MuxNegLabels.
    ''' </summary>
    Public Shared GndRet() As Quasi97.cls2xBarG3.eISOGrounds = {Quasi97.cls2xBarG3.eISOGrounds.aux,
                                            Quasi97.cls2xBarG3.eISOGrounds.elga,
                                            Quasi97.cls2xBarG3.eISOGrounds.elgb,
                                            Quasi97.cls2xBarG3.eISOGrounds.elgC
                                           }
    Public Shared DevOut() As Application.eDevices = {Application.eDevices.aux,
                                                      Application.eDevices.elga,
                                                      Application.eDevices.elgb,
                                                      Application.eDevices.elgc
                                                     }
    Public Shared DevRet() As Application.eDevices = {Application.eDevices.aux,
                                                      Application.eDevices.elga,
                                                      Application.eDevices.elgb,
                                                      Application.eDevices.elgc
                                                     }

    ''' <summary>
    ''' Returns the table position of the value. If the value is not in the table, the raw value
    ''' itself comes back. The VPos setter then ignores it unless it happens to be 0 to 3, in which
    ''' case it is taken as an index.
    ''' </summary>
    Private Function GndOutValToNdx(ByVal val As Short) As Short
        For kk As Integer = 0 To GndOut.GetUpperBound(0)
            If val = GndOut(kk) Then Return kk
        Next
        Return val
    End Function

    Private Function GndRetValToNdx(ByVal val As Short) As Short
        For kk As Integer = 0 To GndRet.GetUpperBound(0)
            If val = GndRet(kk) Then Return kk
        Next
        Return val
    End Function

    Public Overrides ReadOnly Property MuxNegLabels As String()
        Get
            Return _MuxNegLabels
        End Get
    End Property

    Public Overrides ReadOnly Property MuxPosLabels As String()
        Get
            Return _MuxPosLabels
        End Get
    End Property

    Public Overrides Sub CopyCurrentSetting()
        With modMain.qst.Barx2G3Parameters
            currMuxAddr = .MuxAddr
            currISOMuxAddr = .ISOMuxAddr
            VPos = GndOutValToNdx(currISOMuxAddr)
            currISOGroundReturns = .ISOGroundReturns
            VNeg = GndRetValToNdx(currISOGroundReturns)
        End With
        ' The gain select is stored as a range and is not kept raw.
        Range = clsMuxState.RevLookupGainSelect(modMain.qst.Barx2G3Parameters.ResistanceGainSelect)
    End Sub

    ''' <summary>
    ''' Unlike the base class, this writes back the captured raw values rather than the ones derived
    ''' from VPos and VNeg.
    ''' </summary>
    Public Overrides Sub RestoreState() 'set bar to current state
        With modMain.qst.Barx2G3Parameters
            .MuxAddr = currMuxAddr
            .ISOMuxAddr = currISOMuxAddr
            .ISOGroundReturns = currISOGroundReturns
            modMain.qst.Barx2G3Parameters.ResistanceGainSelect = _
                     clsMuxState.LookupgainSelect(Range)
            modMain.qst.Barx2G3Parameters.AmplitudeGainSelect = modMain.qst.Barx2G3Parameters.ResistanceGainSelect
        End With
    End Sub

    Public Overrides Sub ApplyState()
        With modMain.qst.Barx2G3Parameters
            ' The main mux address is fixed, whatever VPos and VNeg are.
            .MuxAddr = 248
            .ISOMuxAddr = GndOut(VPos)
            .ISOGroundReturns = GndRet(VNeg)

            modMain.qst.Barx2G3Parameters.ResistanceGainSelect = _
                        clsMuxState.LookupgainSelect(Range)
            modMain.qst.Barx2G3Parameters.AmplitudeGainSelect = modMain.qst.Barx2G3Parameters.ResistanceGainSelect
        End With
    End Sub
End Class
