' Runs an angle-transfer measurement. It saves the hardware, field, channel and mux state, then
' selects and biases the device, sweeps the field angle once per cycle and finally restores
' everything in a Finally block. RunTest drives the sequence. It uses helpers for gain-range
' choice and device switching, and passes per-result callbacks (InitResult, AdjustOffsetMeasureR,
' ReDimPDBuffer) to Iterator.IterateAction. Those callbacks share algStep and UsedMeasureRange, so
' algStep.CurChan and notCurChan must be set before any of them runs. SetDBase and StoreParameters
' connect the test, its Stress and Precond blocks, result definitions and iterator to the database
' and write the setup row.
Imports MagneticSensor.UTILS
Imports MagneticSensor.modMain
Imports QPSSplitLib
Imports Quasi97
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials
Imports System.Math
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class clsAngleIBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

#Region "Class Data"

#Region "Private Parameters"

#End Region

#Region "Local Variables"
#End Region

#End Region

#Region "Properties"
    ''' <summary>
    ''' Everything captured before the outer Try is put back in its Finally block. An exception or
    ''' an Exit Sub inside the Try therefore still restores the field, channel, dual-mode, capture
    ''' and mux settings.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim PrecondEnabled As Boolean, StressEnabled As Boolean
        Dim TempMR As Short, TempRestInputs As Short, TempRestInputs2 As Short
        Dim i As Short, NewSweepCent As Single, NewOffset As Single
        Dim AdjustMuxBackToOrig As Boolean
        Dim sv As Single()
        ' Two slots hold the field angle pair read by GetFieldAngle, so the Finally block can
        ' return the field to where it started.
        ReDim sv(1)
        ' Nothing has been changed yet when this guard exits, so no restore is needed here.
        ' AdjustMuxBackToOrig, filled in by CheckMuxMode, later decides whether the device type
        ' and custom channel are switched and switched back.
        If AbortTest OrElse qst.QuasiParameters.CurrentHead = -1 OrElse Not CheckMuxMode(_DeviceType, 6, _DevicelName, ErrModID, AdjustMuxBackToOrig) Then Exit Sub
        Dim GSP As modMain.eGSweepPlane = SweepPlane
        ' The validated plane also selects the static-field axis through OfsFldAxis. That is why
        ' StaticFieldStored is read after this line, so it restores the axis the test really uses.
        SweepPlane = ValidateSweepPlane(GSP)

        Dim sdt As Application.eDevices = _DeviceType
        ' Snapshot of each setting RunTest alters; every one is written back in the Finally block.
        Dim prevCustomChan = qst.ChannelManager.CurrentCustomChannel
        Dim PrevHrdwrState = qst.QSTHardware
        Dim DualSensorStateEnabled = PrevHrdwrState.SensorsEnabled
        Dim StoredFieldChan = PrevHrdwrState.GetField(PrevHrdwrState.FieldChannel)
        Dim StaticFieldStored = FieldSplit.StaticField(OfsFldAxis(SweepPlane))
        Dim DMS As Boolean = PrevHrdwrState.DualChanMode
        Dim CBoth As Boolean = qst.QuasiParameters.CaptureBothChannels
        TempRestInputs = MRChan
        TempRestInputs2 = qst.QSTHardware.MRChannel
        Try
            If FSPresent Then FieldSplit.GetFieldAngle(sv(0), sv(1))

            ' Capturing both channels is emulated only when the hardware is not already in
            ' dual-channel mode. The BOTH channel selection below forces it on in either mode.
            Dim CBBH As Boolean = qst.QuasiParameters.CaptureBothChannels And Not qst.Hardware.DualChanMode
            RemoveBleedOff = BleedOffRemovalFunction()
            ' Sensors stay disabled for the whole run and are re-enabled from
            ' DualSensorStateEnabled at the end.
            PrevHrdwrState.SensorsEnabled = False
            With algStep
                .sw.Reset()

                If qst.OptionsParameters.AutoClearResults Then ClearResults(False)
                'Assing Normailzation Values
                qst.Normalization.InitTest2(TestID, Setup)
                qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
                Stress.EnableDualChannel = DualChannelCapable
                Precond.EnableDualChannel = DualChannelCapable
                ' These flags gate the later restore calls; each is cleared after its normal
                ' restore so the Finally block does not restore it a second time.
                StressEnabled = Stress.HasEnabledStressItems
                PrecondEnabled = Precond.HasEnabledStressItems

                ' A disabled channel is caught here and only sets AbortTest. The cycle loop then
                ' leaves at its first check instead of measuring.
                Try
                    TempRestInputs = MRChan
                    TempRestInputs2 = qst.QSTHardware.MRChannel
                    ' Selected has no branch, so the hardware's current MR channel is kept.
                    Select Case MRChan
                        Case eMRChan.CH0
                            If Not qst.Barx2G3Parameters.ChannelEnabled(0) Then _
                                Throw New Exception("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                            qst.QSTHardware.MRChannel = MR1
                        Case eMRChan.CH1
                            If Not qst.Barx2G3Parameters.ChannelEnabled(1) Then _
                                Throw New Exception("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                            qst.QSTHardware.MRChannel = MR2
                        Case eMRChan.BOTH
                            If Not qst.Barx2G3Parameters.ChannelEnabled(0) Or Not qst.Barx2G3Parameters.ChannelEnabled(1) Then _
                                Throw New Exception("Cannot run in dual channel mode because one of the channels is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                            qst.QSTHardware.MRChannel = MR1
                            CBBH = True
                            qst.QuasiParameters.CaptureBothChannels = True
                        Case eMRChan.Selected
                    End Select
                Catch ex As Exception
                    ExceptionHandler("RunTest", ex, ErrModID)
                    AbortTest = True
                End Try

                algStep.CurChan = qst.QSTHardware.MRChannel
                ' Gives the other channel of the pair: CurChan 0 gives 1, and CurChan 1 gives 0.
                algStep.notCurChan = 1 - algStep.CurChan
                'Setup Results
                Iterator.InitResultList(Of clsTempVar)(colResults)
                ' Builds one result per iterator entry and calls InitResult for each, so the
                ' column layout matches MRChan and _Cycles before any data is written.
                Iterator.IterateAction(AddressOf InitResult, True)
                ' The device is measured through the aux path under the custom channel name; both
                ' are reverted in the Finally block.
                If AdjustMuxBackToOrig Then
                    _DeviceType = Application.eDevices.aux
                    qst.ChannelManager.CurrentCustomChannel = _DevicelName
                End If

                ' With a coarse sweep and heads of opposite field polarity, dual-channel mode is
                ' turned off for this run. DMS restores it afterwards.
                If _CoarseSweep <> 0 AndAlso
                    qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.CurChan)) <>
                    qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.HeadByChannel(algStep.notCurChan)) Then PrevHrdwrState.DualChanMode = False

                ' Busy-waits while the preheat timer is active; DoEvents keeps the UI responsive
                ' during the wait.
                While qst.GetMainModNew.tmrPreHeatEnabled
                    System.Windows.Forms.Application.DoEvents()
                End While

                ' Applies the configured offset field on the plane's axis; the stored value goes
                ' back in the Finally block.
                FieldSplit.StaticField(OfsFldAxis(SweepPlane)) = OffsetField

                ' The whole device, bias and range setup is skipped in hardware dual-channel mode.
                If Not qst.QSTHardware.DualChanMode Then
                    ' turns on current (remember the most recent in the ResultNames tell which dominate for current xducers and which for volt)
                    If PrecondEnabled And Not (PreconAfterDeviceSelect) Then
                        Precond.RunStress2(clsStress.StressMode.strStoreParams)
                        Precond.RunStress2(clsStress.StressMode.strRunStress)
                    End If

                    ' With -1, SelectMeasRange picks the range from MeasureRange and returns the
                    ' previous gain select in TempMR, which restores it after the cycles.
                    TempMR = -1
                    SelectDeviceUnderTest(_DeviceType, SavedVals, False, BridgeCircuit)

                    SelectMeasRange(TempMR)
                    UsedMeasureRange = MeasureRange

                    ' Channel argument 2 is passed when both channels are captured; otherwise only
                    ' the current channel is biased.
                    If CBBH Then
                        SetIBias(2, False)
                    Else
                        SetIBias(algStep.CurChan, False)
                    End If

                    'Now we need to set the angle to 0 so that after adjusting the offsets
                    'we are sure we are measuring at the oiginal offset, not affected by remanence
                    'Don't move this code...it make sure supermosfets and decreasing magnitude field both work correctly
                    If Not PrevHrdwrState.DualChanMode Then
                        CalcSetAngle(SweepPlane, _SweepCenter, NewSweepCent, NewOffset)
                        If FSPresent Then FieldSplit.SetFieldandAngle(0, NewSweepCent, NewOffset)
                    End If
                    If PrecondEnabled And PreconAfterDeviceSelect Then
                        Precond.RunStress2(clsStress.StressMode.strStoreParams)
                        Precond.RunStress2(clsStress.StressMode.strRunStress)
                    End If
                    ' Iterator state saved here is put back by RestoreState in the Finally block.
                    Iterator.SaveState()
                    ' If a start-test callback is set, it runs once and the test is then marked
                    ' aborted, so no cycle measures.
                    If Not AbortAfterStartTestFunc Is Nothing Then
                        AbortAfterStartTestFunc()
                        AbortTest = True
                    End If

                    ' Stress parameters are stored once here. Each cycle runs the stress, and they
                    ' are restored after the loop.
                    If StressEnabled Then Stress.RunStress2(clsStress.StressMode.strStoreParams)


                End If
                ' Both ends of the coarse sweep must be valid fields: center 90 with coarse 45
                ' checks 45 and 135. Exit Sub still runs the Finally block.
                If Not ValidateField(_SweepCenter - _CoarseSweep) Or Not ValidateField(_SweepCenter + _CoarseSweep) Then
                    AbortTest = True
                    Exit Sub
                End If
                For i = 1 To _Cycles
                    If AbortTest Then Exit For
                    .Cycle = i

                    If StressEnabled Then Stress.RunStress2(clsStress.StressMode.strRunStress)

                    PrevHrdwrState.PreampABHV(True)

                    ' The angle pattern is generated only on the first cycle and only outside
                    ' dual-channel mode. Later cycles reuse AngleBuf and FieldAngles.
                    If Not qst.QSTHardware.DualChanMode AndAlso i = 1 Then 'only gen once for dual channel case
                        Dim AngleS As New AngPatSetup
                        With AngleS

                            .SweepPlane = SweepPlane
                            .CoarseSweep = _CoarseSweep
                            .CoarseInc = _CoarseInc
                            .FineSweep = _FineSweep
                            .FineInc = _FineInc
                            .SweepCenter = _SweepCenter
                            ' Best-range mode first measures on the widest gain (select 4, 6500).
                            ' It makes a trial pass at the sweep start under full field, then
                            ' picks a range per result before the real pattern is built below.
                            If UseBestRange Then
                                qst.Barx2G3Parameters.ResistanceGainSelect = 4
                                qst.Barx2G3Parameters.AmplitudeGainSelect = 4
                                UsedMeasureRange = 6500
                                Iterator.IterateAction(AddressOf AdjustOffsetMeasureR, False)
                                ' The same below-100 test drives the split input here and the
                                ' low-range flag in HReadAmpDual.
                                PrevHrdwrState.TCSplitSelectInput(UsedMeasureRange < 100)
                                ' In a single-line If, both statements after Then belong to it, so
                                ' a failed pattern both aborts and leaves the cycle loop.
                                If Not GenerateAnglePattern(AngleS, False, True, algStep.AngleBuf, algStep.FieldAngles) Then AbortTest = True : Exit For
                                Iterator.IterateAction(AddressOf ReDimPDBuffer, True)
                                '' now set the angle to the coarsesweep and measure the voltage and reset to 0
                                'first go to the coarse sweep angle and measure the voltage
                                CalcSetAngle(SweepPlane, -_CoarseSweep + _SweepCenter, NewSweepCent, NewOffset) 'adds the negative,i think this helps compensate guard band
                                If FSPresent Then FieldSplit.SetFieldandAngle(_FieldAmp, NewSweepCent, NewOffset)
                                ' This trial transfer supplies the levels that
                                ' SelectBestMeasRange2 uses to choose each result's range.
                                DoRunAngleTransfer(i)
                                CalcSetAngle(SweepPlane, _SweepCenter, NewSweepCent, NewOffset)
                                ' Returns to the sweep center with zero field before the offsets
                                ' are measured again on the chosen range.
                                If FSPresent Then FieldSplit.SetFieldandAngle(0, NewSweepCent, NewOffset)
                                Iterator.IterateAction(AddressOf SelectBestMeasRange2, True)
                                Iterator.IterateAction(AddressOf ModifyMeasRangeColParameter, True)
                            End If
                            ' Offsets and base amplitudes are re-measured on the final range, and
                            ' the pattern is regenerated with them.
                            Iterator.IterateAction(AddressOf AdjustOffsetMeasureR, False)
                            PrevHrdwrState.TCSplitSelectInput(UsedMeasureRange < 100)
                            If Not GenerateAnglePattern(AngleS, False, False, algStep.AngleBuf, algStep.FieldAngles) Then AbortTest = True : Exit For
                            Iterator.IterateAction(AddressOf ReDimPDBuffer, True)
                        End With

                    End If
                    ' Each cycle starts from the low end of the sweep (center minus coarse) at
                    ' full field amplitude.
                    If Not PrevHrdwrState.DualChanMode Then
                        CalcSetAngle(SweepPlane, -_CoarseSweep + _SweepCenter, NewSweepCent, NewOffset)  'adds the negative,i think this helps compensate guard band
                        If FSPresent Then FieldSplit.SetFieldandAngle(_FieldAmp, NewSweepCent, NewOffset)
                    End If
                    Dim pFileName As String = ""
                    If pFileName <> "" Then
                        Dim LRslt As ResultNet
                        LRslt = colResults(0)
                        TransferFromFile(LRslt, i, pFileName)
                        colResults(0) = LRslt
                    Else
                        If PrevHrdwrState.Present Then
                            DoRunAngleTransfer(i)
                        End If
                    End If
                    ' EndOfCycle runs per result after each transfer.
                    Iterator.IterateAction(AddressOf EndOfCycle, True)


                    ' Progress is the fraction of cycles done: cycle 2 of 4 reports 0.5.
                    QSTProgress(Me) = i / _Cycles

                Next
            End With
            If StressEnabled Then
                Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                StressEnabled = False
            End If
            ' PostCycles runs per result after all cycles, between the stress restore and the
            ' precondition restore.
            Iterator.IterateAction(AddressOf PostCycles, True)
            If PrecondEnabled Then
                Precond.RunStress2(clsStress.StressMode.strrestoreparams)
                PrecondEnabled = False
            End If
            ' Puts the gain select saved in TempMR back and restores the saved device selection
            ' through SavedVals.
            If Not qst.QSTHardware.DualChanMode Then
                SelectMeasRange(TempMR)
                VBiasSelectDeviceUnderTest(_DeviceType, SavedVals, True)
            End If

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' Restore runs even after an exception; the earlier flag clearing prevents a double
            ' restore of Stress and Precond.
            Iterator.RestoreState()
            '' Clean up.
            If StressEnabled Then Stress.RunStress2(clsStress.StressMode.strrestoreparams)
            If PrecondEnabled Then Precond.RunStress2(clsStress.StressMode.strrestoreparams)
            If FSPresent Then
                ' Field amplitude, angle pair and static offset field return to the values
                ' captured before the test.
                FieldSplit.SetFieldandAngle(StoredFieldChan, sv(0), sv(1))
                FieldSplit.StaticField(OfsFldAxis(SweepPlane)) = StaticFieldStored
            End If
            PrevHrdwrState.DualChanMode = DMS
            PrevHrdwrState.SensorsEnabled = DualSensorStateEnabled
            MRChan = TempRestInputs
            qst.QSTHardware.MRChannel = TempRestInputs2
            qst.QuasiParameters.CaptureBothChannels = CBoth
            If AdjustMuxBackToOrig Then
                _DeviceType = sdt
                qst.ChannelManager.CurrentCustomChannel = prevCustomChan
            End If
        End Try
    End Sub
    ''' <summary>
    ''' With RestoreVal at 0 or above, that gain select is simply re-applied. With a negative value,
    ''' the gain comes from MeasureRange and the old select is handed back through RestoreVal.
    ''' </summary>
    Private Sub SelectMeasRange(Optional ByRef RestoreVal As Short = -1)
        Dim dsel As Single, MRSelVal As Single
        If RestoreVal >= 0 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = RestoreVal
        Else

            ' Values under 100 are scaled by 100, so a MeasureRange of 65 becomes 6500 and selects
            ' gain 4.
            If MeasureRange < 100 Then
                dsel = MeasureRange * 100
            Else
                dsel = MeasureRange
            End If
            RestoreVal = qst.Barx2G3Parameters.ResistanceGainSelect
            '1 = 1000
            '2 = 300
            '3 = 100
            '0=3000
            '4=6500
            MRSelVal = dsel
            ' Only exact matches change the gain; any other value leaves the current select in
            ' place, but RestoreVal still holds it.
            Select Case MRSelVal
                Case 6500
                    qst.Barx2G3Parameters.ResistanceGainSelect = 4
                Case 3000
                    qst.Barx2G3Parameters.ResistanceGainSelect = 0
                Case 1000
                    qst.Barx2G3Parameters.ResistanceGainSelect = 1
                Case 300
                    qst.Barx2G3Parameters.ResistanceGainSelect = 2
                Case 100
                    qst.Barx2G3Parameters.ResistanceGainSelect = 3
            End Select
        End If

        ' Amplitude gain always follows resistance gain, and the DC gain is reset after either
        ' branch.
        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        qst.Barx2G3Parameters.ResetDCGain(False)

    End Sub
    ''' <summary>
    ''' Picks the smallest range above the measured magnitude plus 5 percent and writes the range
    ''' chosen back through RangeSelected.
    ''' </summary>
    Private Sub SelectBestMeasRange(ByVal MeasuredV As Single, Optional ByRef RangeSelected As Single = 6500)
        Dim TestCal As Single '' THis is what the measured voltage will be after using the CART.

        ' Example: -980 becomes 1029, which is above 1000 and not above 3000, so gain 0 and range
        ' 3000 are chosen.
        TestCal = Abs(MeasuredV) * 1.05
        If TestCal > 3000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 4
            RangeSelected = 6500
        ElseIf TestCal > 1000 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 0
            RangeSelected = 3000
        ElseIf TestCal > 300 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 1
            RangeSelected = 1000
        ElseIf TestCal > 100 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = 2
            RangeSelected = 300
        Else
            qst.Barx2G3Parameters.ResistanceGainSelect = 3
            RangeSelected = 100
        End If
        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        qst.Barx2G3Parameters.ResetDCGain(False)

    End Sub
    ''' <summary>
    ''' Does nothing in dual-channel mode. Selecting saves the current mux, pin and bias state into
    ''' Saved before switching. Restoring re-applies those saved values through SafeSwitch.
    ''' </summary>
    Friend Sub SelectDeviceUnderTest(ByVal devtype As Application.eDevices, ByRef Saved As ELGSaveT, Optional ByVal Restoreparams As Boolean = False, Optional ByVal Bridge As Boolean = False)
        Dim BiasMode As cls2xBarG3.EAuxMode
        If Not qst.QSTHardware.DualChanMode Then


            With qst.Barx2G3Parameters                    '  DACCHanMod = 0 for AUX1, 1 for SpareA, 2 for ELG
                Dim DACCHanMod As cls2xBarG3.eDACCHAN
                If devtype = Application.eDevices.aux Then
                    DACCHanMod = cls2xBarG3.eDACCHAN.chAUX1
                Else
                    DACCHanMod = cls2xBarG3.eDACCHAN.chELG1
                End If


                If Restoreparams Then 'Restore the Device.
                    qst.Barx2G3Parameters.MuxAddr = Saved.SavedMuxAddr
                    qst.Barx2G3Parameters.ISOMuxAddr = Saved.SavedIsoMux
                    qst.Barx2G3Parameters.SafeSwitch(DACCHanMod, Saved.SavedELGPins, Saved.SavedBiasMode, Saved.SavedELGBias(0), Saved.SavedELGBias(1), Saved.SavedAuxBiasON)
                    ' The saved R bias is written back only when devtype is 0.
                    If devtype = 0 Then qst.QSTHardware.SetBias(algStep.CurChan, Saved.SavedRBias)   'restore rbias
                Else   'Select
                    ' Saved is ByRef, so the caller's record keeps these values for the later
                    ' restore.
                    Saved.SavedMuxAddr = qst.Barx2G3Parameters.MuxAddr
                    Saved.SavedIsoMux = qst.Barx2G3Parameters.ISOMuxAddr

                    ' The ELG pin entry is offset by the current channel, while the second bias
                    ' reads the DAC channel one above the base.
                    Saved.SavedELGPins = qst.Barx2G3Parameters.ELGPins(DACCHanMod + algStep.CurChan)
                    Saved.SavedBiasMode = qst.Barx2G3Parameters.AuxBiasMode(DACCHanMod)
                    Saved.SavedELGBias(0) = qst.Barx2G3Parameters.AuxBias(DACCHanMod)
                    Saved.SavedELGBias(1) = qst.Barx2G3Parameters.AuxBias(DACCHanMod + 1)
                    Saved.SavedAuxBiasON = qst.Barx2G3Parameters.AuxBiasEnable(DACCHanMod)
                    Saved.SavedRBias = qst.QSTHardware.GetBias(algStep.CurChan)
                    BiasMode = cls2xBarG3.EAuxMode.eFullRange
                    ' A bridge circuit forces bridge mode; otherwise the range comes from _iBias,
                    ' which overrides the full-range default set just above.
                    If Bridge Then BiasMode = cls2xBarG3.EAuxMode.eBridge Else BiasMode = BestBiasRange(_iBias)

                    ' Each device type gets its own pin selection and mux address; elgd also sets
                    ' the isolation mux. A type not listed leaves the switch and mux unchanged.
                    Select Case devtype
                        Case Application.eDevices.Reader

                            qst.Barx2G3Parameters.SafeSwitch(DACCHanMod, cls2xBarG3.eELGPins.eELGA_OUT, BiasMode, 0, 0, CShort(1))

                            If qst.Barx2G3Parameters.SliderType = 0 Then
                                qst.Barx2G3Parameters.MuxAddr = 84
                            Else
                                qst.Barx2G3Parameters.MuxAddr = 50
                            End If

                        Case Application.eDevices.aux

                            qst.Barx2G3Parameters.SafeSwitch(DACCHanMod, cls2xBarG3.eELGPins.eAUXA, BiasMode, 0, 0, CShort(1))
                            qst.Barx2G3Parameters.MuxAddr = 153
                        Case Application.eDevices.elga

                            qst.Barx2G3Parameters.SafeSwitch(DACCHanMod, cls2xBarG3.eELGPins.eAUXA, BiasMode, 0, 0, CShort(1))
                            qst.Barx2G3Parameters.MuxAddr = 186
                        Case Application.eDevices.elgb

                            qst.Barx2G3Parameters.SafeSwitch(DACCHanMod, cls2xBarG3.eELGPins.eAUXB, BiasMode, 0, 0, CShort(1))
                            qst.Barx2G3Parameters.MuxAddr = 219
                        Case Application.eDevices.elgc

                            qst.Barx2G3Parameters.SafeSwitch(DACCHanMod, cls2xBarG3.eELGPins.eAUXC, BiasMode, 0, 0, CShort(1))
                            qst.Barx2G3Parameters.MuxAddr = 102
                        Case Application.eDevices.elgd

                            qst.Barx2G3Parameters.SafeSwitch(DACCHanMod, cls2xBarG3.eELGPins.eAUXBISO, BiasMode, 0, 0, CShort(1))
                            qst.Barx2G3Parameters.MuxAddr = 152
                            qst.Barx2G3Parameters.ISOMuxAddr = 48
                    End Select
                    ' Runs for any device type on the select path.
                    qst.Barx2G3Parameters.AuxBiasOnInReadMode(DACCHanMod) = 1

                End If

            End With
        End If
    End Sub
    ''' <summary>
    ''' Converts the bias from microamps to milliamps and returns the smallest mode whose threshold
    ''' the magnitude does not exceed.
    ''' </summary>
    Private Function BestBiasRange(ByVal biasuA As Single) As cls2xBarG3.EAuxMode
        Dim TestCal As Single

        ' Example: 7500 uA gives 7.5 mA, which is above 5 and not above 20, so eFullRange. Exactly
        ' 20 mA also gives eFullRange because the tests are strict.
        TestCal = Abs(biasuA * 0.001F) ' to mA
        If TestCal > 20 Then
            Return cls2xBarG3.EAuxMode.eRange20mA
        ElseIf TestCal > 5 Then
            Return cls2xBarG3.EAuxMode.eFullRange
        ElseIf TestCal > 2 Then
            Return cls2xBarG3.EAuxMode.eRange2mA
        Else
            Return cls2xBarG3.EAuxMode.eRange0_5mA
        End If

    End Function

    ''' <summary>
    ''' Owner IDs are set on each child before its SetDBase, so the stress, precondition and
    ''' result-definition blocks load under this test and setup.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(dbPTR, NewDBase)
            Stress.OwnerTestID = TestID
            Stress.OwnerSetupNumber = Setup
            Stress.SetDBase(NewDBase, Nothing)
            Precond.OwnerTestID = TestID
            Precond.OwnerSetupNumber = Setup
            Precond.SetDBase(NewDBase, Nothing)
            ResultDefs.OwnerSetupNumber = Setup
            ResultDefs.OwnerTestID = TestID
            ResultDefs.SetDBase(NewDBase)
            Iterator.SetDBase(TestID, Setup, NewDBase)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row for this setup, adding an empty one if none exists, copies every parameter
    ''' into it, and writes it back with the stress, precondition, result-definition and iterator
    ''' settings.
    ''' </summary>
    Public Overloads Overrides Sub StoreParameters()
        If Not dbPTR Is Nothing Then

            Dim rs As New DataTable
            Dim da As New OleDbDataAdapter("SELECT * FROM ATransfIBias_MagSNSR WHERE Setup=" & CStr(Setup), dbPTR)
            Dim DBComBuilder As New OleDbCommandBuilder(da)
            DBComBuilder.QuotePrefix = "["
            DBComBuilder.QuoteSuffix = "]"
            Try
                ' The connection stays open through both Try blocks and is closed only in the
                ' second block's Finally.
                dbPTR.Open()
                da.UpdateCommand = DBComBuilder.GetUpdateCommand
                Dim RCount As Integer = da.Fill(rs)
                ' A new row gives Rows(0) something to fill; the command builder supplies the
                ' insert when Update sees an added row.
                If RCount = 0 Then rs.Rows.Add()
                rs.Rows(0)("Setup") = Setup
                rs.Rows(0)("Cycles") = _Cycles
                rs.Rows(0)("Averages") = _Average
                rs.Rows(0)("ChartOption") = ChartOption
                rs.Rows(0)("CoarseSweep") = _CoarseSweep
                rs.Rows(0)("CoarseInc") = _CoarseInc
                rs.Rows(0)("FineSweep") = _FineSweep
                rs.Rows(0)("FineInc") = _FineInc
                rs.Rows(0)("SweepCenter") = _SweepCenter
                rs.Rows(0)("IBias") = _iBias
                rs.Rows(0)("DeviceType") = _DeviceType
                rs.Rows(0)("DeviceName") = _DevicelName
                rs.Rows(0)("MeasureRange") = MeasureRange
                rs.Rows(0)("AmpUnits") = _AmpUnits
                rs.Rows(0)("FieldAmp") = _FieldAmp
                rs.Rows(0)("UsePolar") = UsePolar
                rs.Rows(0)("StressAfterDeviceSelect") = PreconAfterDeviceSelect
                rs.Rows(0)("BridgeCircuit") = BridgeCircuit
                rs.Rows(0)("VBias") = _vBias
                rs.Rows(0)("UseBestRange") = _UseBestRange
                rs.Rows(0)("FieldSettleTime") = _FieldSettle
                rs.Rows(0)("HystComp") = _HystComp
                rs.Rows(0)("SweepPlane") = SweepPlane
                rs.Rows(0)("OffsetField") = OffsetField
                rs.Rows(0)("MRChan") = _MRChan
                rs.Rows(0)("OvrsAngle_deg") = OvrsAngle_deg
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModID)
            End Try
            ' The second block runs even if filling failed, so the update and the child stores are
            ' attempted either way.
            Try
                da.Update(rs)
                Stress.StoreParametersNew(TestID, Setup)
                Precond.StoreParametersNew(TestID, Setup)
                ResultDefs.StoreParameters()
                Iterator.StoreParameters()

            Catch ex As Exception
                ExceptionHandler("StoreParameters2", ex, ErrModID)
            Finally
                ' Closes only if not already closed.
                If Not dbPTR.State = ConnectionState.Closed Then dbPTR.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Every instance reports the same shared ID.
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Maps the stored unit index to its label; InitResult uses it in column headers.
    ''' </summary>
    Public Function AmpUnitsStr(ByVal v As Object) As String
        Return AmpUnitsAr(CType(v, Integer))
    End Function

    Private Function chartoptstr(ByVal v As Object) As String
        Return ChartOptAr(CInt(v))
    End Function

    ''' <summary>
    ''' The layout is Angle then For/Rev pairs, so odd indices (the For columns) are red and even
    ''' ones (Rev) are lime. Index 1 gives red, index 2 gives lime, in single and dual layouts
    ''' alike.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer) 'Sets the color for each data series.
        If (dataColIDX - 1) Mod 2 = 0 Then
            cl = Color.Red
        Else
            cl = Color.Lime
        End If
        LineType = 0
    End Sub

    Public Property Iterator As clsIterator Implements iMultiChannel.Iterator
        Get
            Return _Iterator
        End Get
        Set(value As clsIterator)
            _Iterator = value
        End Set
    End Property

    ''' <summary>
    ''' Single-channel results get Angle plus a For and Rev column per cycle: 3 cycles give 7
    ''' columns. BOTH gives four per cycle, 13 for 3 cycles.
    ''' </summary>
    Private Sub InitResult(rslt As ResultNet, tempvar As Object, stateChanged As Boolean,
                           rsltIDX As Short, mux As clsMuxState)

        Dim params As clsTempVar
        params = tempvar
        With rslt
            If MRChan <> eMRChan.BOTH Then
                With .Data.Columns
                    .Clear()
                    .Add("Angle (deg)", GetType(Single))
                    For i = 1 To _Cycles

                        .Add("For " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                        .Add("Rev " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                    Next

                    ' Summary columns start at cycle 2, so a single-cycle test adds none.
                    For i = 2 To _Cycles
                        rslt.Results.Columns.Add("C" & i.ToString, GetType(Single))
                    Next
                End With
            Else

                With .Data.Columns
                    .Clear()
                    .Add("Angle (deg)", GetType(Single))
                    For i = 1 To _Cycles

                        .Add("CH0.For " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                        .Add("CH0.Rev " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                        .Add("CH1.For " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))
                        .Add("CH1.Rev " & i.ToString & "(" & AmpUnitsStr(_AmpUnits) & ")", GetType(Single))

                    Next

                    For i = 2 To _Cycles
                        rslt.Results.Columns.Add("C" & i.ToString, GetType(Single))
                    Next
                End With
            End If
            ' Test parameters and both stress blocks' settings are attached to every result.
            .AddParameters(colParameters)
            .AddStressParameters(Precond, Precond.ID)
            .AddStressParameters(Stress, Stress.ID)

        End With
    End Sub
    ''' <summary>
    ''' Measures the device, adjusts offsets with field handling skipped, then reads both channel
    ''' amplitudes and offsets into the result's temp variables.
    ''' </summary>
    Private Sub AdjustOffsetMeasureR(rslt As ResultNet, tempVars As Object,
                                                       stateChanged As Boolean,
                                                       rsltIDX As Short, mux As clsMuxState)

        Dim params As clsTempVar
        params = tempVars
        MeasureV(_DeviceType, params)
        Dim savedSkipField As Boolean = qst.QSTHardware.SkipFieldinAdjustoffset
        Dim ADCWF As Single = 1
        ' With the iterator enabled and its ADC inverted, the base amplitudes are negated.
        If Iterator.Enabled And Iterator.invertADC Then ADCWF = -1
        ' Field skipping is turned on only for this offset adjustment, and the previous setting
        ' goes back immediately after it.
        qst.QSTHardware.SkipFieldinAdjustoffset = True
        qst.QSTHardware.AdjustOffsetSmart(2, False)  'for calibrating all 
        qst.QSTHardware.SkipFieldinAdjustoffset = savedSkipField
        qst.QSTHardware.HReadAmpDual(100, params.AMR(0), params.AMR(1), UsedMeasureRange < 100)
        params.HGOffset(0) = qst.QSTHardware.GetOffset(0)
        params.HGOffset(1) = qst.QSTHardware.GetOffset(1)

        ' An amplitude is negated when its channel's bias is negative, so a positive reading under
        ' negative bias stores as negative.
        If qst.QSTHardware.GetBias(0) < 0 Then params.AMR(0) = params.AMR(0) * -1
        If qst.QSTHardware.GetBias(1) < 0 Then params.AMR(1) = params.AMR(1) * -1

        ' Scaled by 1e6: an amplitude of 0.0012 stores 1200, or -1200 when the ADC is inverted.
        params.BaseAmp(algStep.CurChan) = ADCWF * 1000000.0F * params.AMR(algStep.CurChan)
        params.BaseAmp(algStep.notCurChan) = ADCWF * 1000000.0F * params.AMR(algStep.notCurChan)

    End Sub
    ''' <summary>
    ''' Iterator callback form; it sizes the result's buffer from AngleBuf and the cycle count
    ''' through the three-argument overload.
    ''' </summary>
    Private Sub ReDimPDBuffer(rslt As ResultNet, tempVars As Object,
                                                statechanged As Boolean,
                                                rsltIDX As Short, mux As clsMuxState)
        Dim params As clsTempVar
        params = tempVars
        ReDimPDBuffer(algStep.AngleBuf, _Cycles, params.pdBufferSub)
    End Sub

#End Region


End Class
