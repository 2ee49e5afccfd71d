' Runs a static resistance test on a preamp with two ELG channels, and it is exposed to COM
' through the iPreampTest interface. Execute first saves the shared Barx2G3Parameters state and
' the float and Quasi start settings. It then calls DoExecute twice, biasing each channel in turn
' with 1 mA and reading voltages, derives R1, R2 and R3 from the four readings, and runs
' DoExecute2 for readings through a grounded return. Both helpers rely on ChannelSetup, ELGMux and
' FloatReturn to pick DAC channels, mux addresses and ground-return masks. The saved state is
' restored in a Finally block, and Initialize must register every result name that Execute later
' adds.
Imports System.Runtime.InteropServices
Imports Quasi97

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)>
Partial Public Class clsStaticCustom2Test
    Implements PreampBaseNET.iPreampTest

    ''' <summary>
    ''' Returned by ID and passed to ExceptionHandler as the test identifier.
    ''' </summary>
    Private mvarID As String = "Custom2 Test"

    ''' <summary>
    ''' Both reader values are handled identically by ELGMux, and FloatReturn leaves the mask
    ''' unchanged for them.
    ''' </summary>
    Private Enum eChnlTypes As Byte
        reader14 = 0
        reader16 = 1
        aux = 2
        elga = 3
        elgb = 4
        elgc = 5
        elgd = 6
    End Enum

    'translates Quasi channels for static electrometer use
    Private Sub ELGMux(ByVal nChnl As eChnlTypes, ByRef elgp As cls2xBarG3.eELGPins, ByRef mAddr As Short)
        ' Fixed at True, so each IIf below yields the 2PT mux combination.
        Dim riso As Boolean = True

        ' Besides filling the ByRef outputs, some cases write ISOMuxAddr or DeviceType on the
        ' shared parameters object, which Execute saves and restores.
        With Main.QST.Barx2G3Parameters
            Select Case nChnl
                Case eChnlTypes.aux
                    elgp = 1
                    mAddr = IIf(riso, cls2xBarG3.MUXCOMBO.DFH2PT, cls2xBarG3.MUXCOMBO.DFH4PT)
                Case eChnlTypes.elga
                    elgp = 1
                    mAddr = IIf(riso, cls2xBarG3.MUXCOMBO.ELGA2PT, cls2xBarG3.MUXCOMBO.ELGA4PT)
                Case eChnlTypes.elgb
                    elgp = 2
                    mAddr = IIf(riso, cls2xBarG3.MUXCOMBO.ELGB2PT, cls2xBarG3.MUXCOMBO.ELGb4PT)
                Case eChnlTypes.elgc
                    elgp = 4
                    mAddr = IIf(riso, cls2xBarG3.MUXCOMBO.ELGC2PT, cls2xBarG3.MUXCOMBO.ELGC4PT)
                Case eChnlTypes.elgd
                    elgp = 5
                    mAddr = IIf(riso, cls2xBarG3.MUXCOMBO.ELGD2Pt, cls2xBarG3.MUXCOMBO.ELGD4Pt)
                    ' This side effect happens only for elgd, and it changes the shared state
                    ' beyond the returned mux address.
                    .ISOMuxAddr = 48
                Case eChnlTypes.reader14, eChnlTypes.reader16
                    elgp = 0
                    ' Readers get pin 0 and a mux combo that depends on SliderType: rdup when it
                    ' equals 1, rddown otherwise.
                    mAddr = IIf(.SliderType = 1, cls2xBarG3.MUXCOMBO.rdup, cls2xBarG3.MUXCOMBO.rddown)
                    .DeviceType = 0
            End Select
        End With

    End Sub 'ELGMux

    'floats shield for specified channel using supplied value
    'shield is assumed to escape means through an ioslated sense channel
    Private Sub FloatReturn(ByVal chnl As eChnlTypes, ByRef gndReturn As Short)

        ' Clears the one bit belonging to the channel; for example, elga turns 118 into 118 And
        ' Not 16 = 102. The reader cases leave the value unchanged.
        Select Case chnl

            Case eChnlTypes.aux
                gndReturn = gndReturn And Not 4
            Case eChnlTypes.elga
                gndReturn = gndReturn And Not 16
            Case eChnlTypes.elgb
                gndReturn = gndReturn And Not 32
            Case eChnlTypes.elgc
                gndReturn = gndReturn And Not 2
            Case eChnlTypes.elgd
                gndReturn = gndReturn And Not 64
            Case eChnlTypes.reader16
            Case eChnlTypes.reader14
        End Select

    End Sub

    'supplies bias current through one channel and meausures voltage on the other
    Private Sub DoExecute(ByRef curhdw As QST2001Plus, _
                    ByVal biasmA As Single, _
                    ByVal average As Short, _
                    ByVal biasChnl As eChnlTypes, _
                    ByVal gndChnl As eChnlTypes, _
                    ByRef voltA As Single, ByRef voltB As Single)

        ' Biases biasChnl and reads voltA, then rewires only the ELG pins and mux onto gndChnl and
        ' reads voltB with the bias still applied.
        Dim mainx2 As cls2xBarG3, bias As cls2xBarG3.eDACCHAN, gnd As cls2xBarG3.eDACCHAN
        Dim elgp As cls2xBarG3.eELGPins, mAddr As Short

        mainx2 = Main.QST.Barx2G3Parameters
        ' bias and gnd are handed to ChannelSetup to be filled for the chosen channel.
        ChannelSetup(curhdw, biasChnl, bias, gnd)
        ELGMux(biasChnl, elgp, mAddr)
        mainx2.MuxAddr = mAddr

        ' The low bit of the DAC channel selects which of SafeSwitch's two bias arguments gets
        ' biasmA; the other stays 0.
        Dim i As Short = bias And 1
        Dim bbias(1) As Single
        bbias(i) = biasmA
        mainx2.SafeSwitch(bias, elgp, CType(2, cls2xBarG3.EAuxMode), bbias(0), bbias(1), 1)
        mainx2.AuxBiasOnInReadMode(bias) = 1
        ' 118 has exactly the five bits FloatReturn can clear (2, 4, 16, 32 and 64), so only the
        ' named channel's return floats.
        Dim shield As Short = 118
        FloatReturn(gndChnl, shield)
        ' The aux return bit is forced back on even when gndChnl is aux.
        shield = shield Or 4
        mainx2.ISOGroundReturns = shield
        ' i is reused here to hold the MR channel for both readings.
        i = curhdw.MRChannel
        voltA = curhdw.HReadLoGain(i, average, 0.0F)

        ' The DirectMode setting is captured so the Finally block can put it back even if the
        ' switch fails.
        Dim isdm As Boolean = mainx2.DirectMode

        Try
            'Run Gnd  as electrometer
            ChannelSetup(curhdw, gndChnl, bias, gnd)
            ' The pins and mux for the second channel are written while DirectMode is True. bias
            ' now holds gndChnl's DAC channel, so ELGPins is set on that channel.
            mainx2.DirectMode = True
            ELGMux(gndChnl, elgp, mAddr)
            mainx2.ELGPins(bias) = elgp
            mainx2.MuxAddr = mAddr
        Finally
            mainx2.DirectMode = isdm
        End Try

        ' The mask is rebuilt with the bias channel floated instead of the sensing channel before
        ' voltB is read.
        shield = 118
        FloatReturn(biasChnl, shield)
        shield = shield Or 4
        mainx2.ISOGroundReturns = shield
        voltB = curhdw.HReadLoGain(i, average, 0.0F)

        mainx2 = Nothing
    End Sub

    'supplies bias current through one channel and meausures voltage on the other
    Private Sub DoExecute2(ByRef curhdw As QST2001Plus, _
                ByVal biasmA As Single, _
                ByVal average As Short, _
                ByVal gndAux As Boolean, _
                ByVal chnlA As eChnlTypes, _
                ByVal chnlB As eChnlTypes, _
                ByRef voltAB As Single, ByRef voltBA As Single)

        ' Biases chnlA and reads voltAB, then repeats the full setup with chnlB biased and reads
        ' voltBA. Both ISOGroundReturns and ISOGroundOutputs receive the same mask.
        Dim mainx2 As cls2xBarG3, bias As cls2xBarG3.eDACCHAN, gnd As cls2xBarG3.eDACCHAN
        Dim elgp As cls2xBarG3.eELGPins, mAddr As Short

        mainx2 = Main.QST.Barx2G3Parameters
        'setup first channel
        ChannelSetup(curhdw, chnlA, bias, gnd)
        ELGMux(chnlA, elgp, mAddr)
        mainx2.MuxAddr = mAddr

        Dim i As Short = bias And 1
        Dim bbias(1) As Single
        bbias(i) = biasmA
        mainx2.SafeSwitch(bias, elgp, CType(2, cls2xBarG3.EAuxMode), bbias(0), bbias(1), 1)
        mainx2.AuxBiasOnInReadMode(bias) = 1
        Dim shield As Short = 118
        FloatReturn(chnlA, shield)
        ' With gndAux False the aux bit 4 is cleared. With True, 118 keeps it unless FloatReturn
        ' already cleared it for an aux channel.
        If Not gndAux Then shield = shield And Not 4
        mainx2.ISOGroundReturns = shield
        mainx2.ISOGroundOutputs = shield
        ' The MR channel is read once and used for both readings.
        Dim mrChnl As Short = curhdw.MRChannel
        voltAB = curhdw.HReadLoGain(mrChnl, average, 0.0F)

        ChannelSetup(curhdw, chnlB, bias, gnd)
        ELGMux(chnlB, elgp, mAddr)
        mainx2.MuxAddr = mAddr

        i = bias And 1
        ' ReDim zeroes the array so the previous channel's bias slot does not carry over.
        ReDim bbias(1)
        bbias(i) = biasmA
        mainx2.SafeSwitch(bias, elgp, CType(2, cls2xBarG3.EAuxMode), bbias(0), bbias(1), 1)
        mainx2.AuxBiasOnInReadMode(bias) = 1
        shield = 118
        FloatReturn(chnlB, shield)
        If Not gndAux Then shield = shield And Not 4
        mainx2.ISOGroundReturns = shield
        mainx2.ISOGroundOutputs = shield
        voltBA = curhdw.HReadLoGain(mrChnl, average, 0.0F)
        mainx2 = Nothing

    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        ' Restoring is guarded by saved, so a failure while capturing state skips the restore
        ' block.
        Dim restoreUnselected As Boolean
        Dim vAAelga As Single, vABelga As Single, vBBelgb As Single, vBAelgb As Single
        Dim resistance(2) As Single, lastResistance As Single
        Dim gndStd(1) As Single, muxa(1) As Short
        Dim a As Single, b As Single

        Dim avg As Short

        With test
            avg = .Average
            Dim hw As Object = Main.QST.QSTHardware

            With Main.QST.Barx2G3Parameters
                Dim savemux As Short, gndmuxAddr As Short
                Dim emode(1) As cls2xBarG3.eELGPins, chnlModes(1) As cls2xBarG3.EAuxMode
                Dim diagBias(1, 1) As Single, backprevsel(1) As Short
                Dim rs As Short
                Dim g As cls2xBarG3.eDACCHAN
                Dim savegnd As Short, savegnd2 As Short, i As Short
                Dim qs As Boolean, saved As Boolean
                Dim ch1elga As cls2xBarG3.eDACCHAN, ch1elgb As cls2xBarG3.eDACCHAN
                Dim ch2elga As cls2xBarG3.eDACCHAN, ch2elgb As cls2xBarG3.eDACCHAN

                Try
                    'collect parameters for restore
                    ChannelSetup(hw, eChnlTypes.elgb, ch1elga, ch1elgb)
                    ' ch1elga is the bias DAC channel for elgb and ch2elga is the one for elga,
                    ' matching the two DoExecute calls.
                    ChannelSetup(hw, eChnlTypes.elga, ch2elga, ch2elgb)
                    savemux = .MuxAddr
                    rs = .ResistanceGainSelect
                    savegnd = .ISOMuxAddr
                    savegnd2 = .DeviceType
                    gndmuxAddr = .ISOGroundReturns
                    ' i holds the saved ISOGroundOutputs value, not a loop index.
                    i = .ISOGroundOutputs
                    emode(0) = .ELGPins(ch1elga)
                    emode(1) = .ELGPins(ch2elga)
                    ' Clearing the low bit gives the even channel of the pair, and g and g + 1
                    ' save both AuxBias values that SafeSwitch later takes.
                    g = ch1elga And (Not CType(1, cls2xBarG3.eDACCHAN))
                    diagBias(0, 0) = .AuxBias(g)
                    diagBias(0, 1) = .AuxBias(g + 1)
                    g = ch2elga And (Not CType(1, cls2xBarG3.eDACCHAN))
                    diagBias(1, 0) = .AuxBias(g)
                    diagBias(1, 1) = .AuxBias(g + 1)
                    chnlModes(0) = .AuxBiasMode(ch1elga)
                    chnlModes(1) = .AuxBiasMode(ch2elga)
                    muxa(0) = .AuxBiasEnable(ch1elga)
                    muxa(1) = .AuxBiasEnable(ch2elga)
                    backprevsel(0) = .AuxBiasOnInReadMode(ch1elga)
                    backprevsel(1) = .AuxBiasOnInReadMode(ch2elga)
                    qs = Main.QST.QuasiParameters.Start
                    restoreUnselected = Main.QST.SystemParameters.FloatUnselectedChannels
                    ' Set only after every value above has been read, so the Finally block never
                    ' writes back unset defaults.
                    saved = True

                    'ensure reader grounded and eliminate foreign signals
                    .ResistanceGainSelect = 3
                    Main.QST.SystemParameters.FloatUnselectedChannels = True
                    ' Start is set to True only if it was already True, and the original value is
                    ' restored in the Finally block.
                    If qs Then Main.QST.QuasiParameters.Start = True
                    ' Each 1.0F bias is 1 mA. Biasing elgb with elga floated gives VoltAA and
                    ' VoltAB, and the next call swaps the roles to give VoltBB and VoltBA.
                    DoExecute(hw, 1.0F, avg, eChnlTypes.elgb, eChnlTypes.elga, vAAelga, vABelga)
                    DoExecute(hw, 1.0F, avg, eChnlTypes.elga, eChnlTypes.elgb, vBBelgb, vBAelgb)

                    test.colResults.item(1).AddResult("VoltAA", vAAelga, 1)
                    test.colResults.item(1).AddResult("VoltAB", vABelga, 1)
                    test.colResults.item(1).AddResult("VoltBB", vBBelgb, 1)
                    test.colResults.item(1).AddResult("VoltBA", vBAelgb, 1)

                    'compute current unknown resistance (R1)
                    If vABelga = 0.0F Then
                        resistance(0) = Single.NaN
                    Else
                        ' The 0.001F factor converts the 1 mA bias to amperes. For example, vAA=2,
                        ' vAB=1, vBB=3 and vBA=1 give (3*2 - 1*1)/(1*0.001) = 5000 Ω.
                        resistance(0) = (vBBelgb * vAAelga - vABelga * vBAelgb) / (vABelga * 0.001F)
                    End If
                    test.colResults.item(1).AddResult("Custom R1 (Ohm)", resistance(0), 1)

                    'compute current unknown resistance (R2)
                    lastResistance = vBBelgb - vBAelgb
                    ' R2 = R1 * vBA / (vBB - vBA), which gives 5000*1/2 = 2500 Ω with the example
                    ' values. It is NaN when the divisor is zero or R1 is NaN.
                    If lastResistance <> 0.0F And Not Single.IsNaN(resistance(0)) Then
                        resistance(1) = resistance(0) * vBAelgb / lastResistance
                    Else
                        resistance(1) = Single.NaN
                    End If
                    test.colResults.item(1).AddResult("Custom R2 (Ohm)", resistance(1), 1)

                    'compute current unknown resistance (R3)
                    lastResistance = vAAelga - vABelga
                    ' R3 = R1 * vAB / (vAA - vAB), which gives 5000*1/1 = 5000 Ω with the example
                    ' values.
                    If lastResistance <> 0.0F And Not Single.IsNaN(resistance(0)) Then
                        resistance(2) = resistance(0) * vABelga / lastResistance
                    Else
                        resistance(2) = Single.NaN
                    End If
                    test.colResults.item(1).AddResult("Custom R3 (Ohm)", resistance(2), 1)

                    'now compare results with leakages on through grounded GND channel
                    'ensure reader grounded and eliminate foreign signals
                    Main.QST.SystemParameters.FloatUnselectedChannels = False
                    If qs Then Main.QST.QuasiParameters.Start = True
                    ' This run keeps unselected channels unfloated and the aux return grounded.
                    DoExecute2(hw, 1.0F, avg, True, eChnlTypes.elgb, eChnlTypes.elga, gndStd(0), gndStd(1))
                    test.colResults.item(1).AddResult("GndVoltAB", gndStd(0), 1)
                    test.colResults.item(1).AddResult("GndVoltBA", gndStd(1), 1)
                    'compute leakage resistance
                    a = gndStd(0) / 1.0F * 1000.0F
                    test.colResults.item(1).AddResult("Custom RGnd_A (Ohm)", a, 1)
                    b = gndStd(1) / 1.0F * 1000.0F
                    test.colResults.item(1).AddResult("Custom RGnd_B (Ohm)", b, 1)

                Catch x As Exception
                    ' The exception is handled here and not rethrown, so the restore below still
                    ' runs and Execute returns normally.
                    ExceptionHandler("Execute", x, ID)
                Finally

                    If saved Then
                        Main.QST.SystemParameters.FloatUnselectedChannels = restoreUnselected
                        ' Start is written back only if it changed, which avoids writing it again
                        ' when it is already correct.
                        If qs <> Main.QST.QuasiParameters.Start Then Main.QST.QuasiParameters.Start = qs

                        'restore saved estring
                        .DeviceType = savegnd2
                        .ISOGroundReturns = gndmuxAddr
                        .ISOGroundOutputs = i
                        .ISOMuxAddr = savegnd

                        'restore prev res gain
                        .ResistanceGainSelect = rs

                        .MuxAddr = savemux

                        .SafeSwitch(ch1elga, emode(0), chnlModes(0), diagBias(0, 0), diagBias(0, 1), muxa(0))
                        .AuxBiasOnInReadMode(ch1elga) = backprevsel(0)
                        ' When both channels map to the same DAC channel, the first restore
                        ' already covers it, so the second is skipped.
                        If ch1elga <> ch2elga Then
                            .SafeSwitch(ch2elga, emode(1), chnlModes(1), diagBias(1, 0), diagBias(1, 1), muxa(1))
                            .AuxBiasOnInReadMode(ch2elga) = backprevsel(1)
                        End If
                    End If
                End Try

            End With
        End With
    End Sub

    'add results to collection for panel display
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        'additional test results
        ' Implicitly add Voltage and rddg results
        With test
            ' The caller's ImplicitRegHdResultsNow setting is kept and restored after
            ' registration.
            Dim savehd As Boolean = .ImplicitRegHdResultsNow

            .ImplicitRegHdResultsNow = True
            ' These eleven names must match the strings passed to AddResult in Execute exactly.
            .RegisterResult("VoltAA")
            .RegisterResult("VoltAB")
            .RegisterResult("VoltBB")
            .RegisterResult("VoltBA")
            .RegisterResult("Custom R1 (Ohm)")
            .RegisterResult("Custom R2 (Ohm)")
            .RegisterResult("Custom R3 (Ohm)")
            .RegisterResult("GndVoltAB")
            .RegisterResult("GndVoltBA")
            .RegisterResult("Custom RGnd_A (Ohm)")
            .RegisterResult("Custom RGnd_B (Ohm)")
            .ImplicitRegHdResultsNow = savehd
        End With

    End Sub

    '
    'unique ID for test and report column identification
    '[see report comments for further details]
    '
    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ' Returns "Custom2 Test", which labels report columns and is passed to the exception
            ' handler.
            ID = mvarID
        End Get
    End Property

End Class
