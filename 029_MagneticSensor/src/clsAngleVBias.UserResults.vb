' Converts raw angle-sweep readings taken under an auxiliary bias into the selected amplitude
' units, and derives fine-sweep, Hoffs-slope and user-defined results from them into ResultNet
' tables. ExtractX copies one cycle of the three-index raw buffer (channel, point, cycle) into
' VoltBuf. When MRChan is BOTH it also copies the opposite channel into dualChanData.
' VBiasRescaleY converts the two y columns, and dualChanVoltBuf in dual mode, using the
' per-channel values held in clsTempVar. CalculateUserResults reads the current cycle from algStep
' and fills RSOut. It raises the shared SkipUnitSet flag only around the built-in calculations.
' SetVBias must be called once without restore before a restore call, because the restore writes
' back whatever SavedVB holds.
Imports System.Data
Imports Quasi97

Partial Public Class clsAngleVBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    'handles saving and restoring bias during measurement

    'Custom properties are backed by these variables

    'arrays for dual channel readings

    'stop double unit conversions 

    Private Sub ResultDefs_ValidateParameter( _
    ByRef rsltType As String, _
    ByRef ParamValue As String, _
    ByRef rtnValidFlag As Boolean) _
    Handles ResultDefs.ValidateParameter

        ' Empty parameters for slope and atTest are replaced with "10". A MaxSlope parameter with
        ' fewer than three comma fields is replaced with "100,10,5". Either replacement clears
        ' rtnValidFlag; the flag is never set here, so a valid value leaves it as the caller
        ' passed it.
        Select Case rsltType
            Case myRsType.slp, myRsType.atTest
                If ParamValue = "" Then
                    ParamValue = "10"
                    rtnValidFlag = False
                End If
            Case myRsType.MaxSlope
                'validate hi,low,step count: e.g. "500,5,3"
                If ParamValue.Split(",").GetUpperBound(0) < 2 Then
                    ' "500,5" splits into two fields, so its upper bound is 1 and it gets the
                    ' default. Only the field count is checked, not whether the fields are
                    ' numbers.
                    ParamValue = "100,10,5"
                    rtnValidFlag = False
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Sizes the raw buffer as 2 channels by one point per field value by TotCycle cycles. For
    ''' example, 200 field points and 3 cycles give pdBuffer(0..1, 0..199, 0..2).
    ''' </summary>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByRef TotCycle As Short, ByRef pdBuffer(,,) As Single)
        ' In dual-channel hardware mode the buffer is left exactly as passed in.
        If Not qst.QSTHardware.DualChanMode Then
            Dim cols As Integer = aFieldBuf.GetUpperBound(0) + 1
            ReDim pdBuffer(1, cols - 1, TotCycle - 1)
        End If

    End Sub
    'convert column of raw data to x=mT. y=ampUnits  used for single, or left channel only readings
    Private Sub ExtractX(ByVal Col As Short, ByRef pdBuff(,,) As Single, ByRef VoltBuf() As Double)
        Try
            Dim rawChan As Short = qst.QSTHardware.MRChannel            'MR for motor, diff for valve
            ' Maps channel 0 to 1 and 1 to 0, so dualChanData always holds the channel the
            ' hardware is not set to.
            Dim otherChan As Short = (rawChan + 1) Mod 2
            ' The point count comes from the angle buffer, not from pdBuff, so pdBuff's second
            ' dimension must be at least that long or the copy throws and is reported by the
            ' handler.
            Dim rowCount As Integer = algStep.AngleBuf.GetUpperBound(0) + 1
            Dim i As Integer

            ReDim VoltBuf(rowCount - 1)
            If MRChan = eMRChan.BOTH Then
                ReDim dualChanData(rowCount - 1)
            End If

            ' The two loops split at rowCount \ 2 and together visit every point once. With 7
            ' points the first loop copies 0..2 and the second copies 3..6. Col indexes pdBuff's
            ' last dimension.
            For i = 0 To (rowCount \ 2) - 1
                VoltBuf(i) = pdBuff(rawChan, i, Col)
                If MRChan = eMRChan.BOTH Then dualChanData(i) = pdBuff(otherChan, i, Col)
            Next
            For i = rowCount \ 2 To rowCount - 1
                VoltBuf(i) = pdBuff(rawChan, i, Col)
                If MRChan = eMRChan.BOTH Then dualChanData(i) = pdBuff(otherChan, i, Col)
            Next

        Catch ex As Exception
            UTILS.ExceptionHandler("ExtractX", ex, ErrModID)
        End Try
    End Sub
    'convert y to proper units from raw data
    Private Sub VBiasRescaleY(ByRef yVals(,) As Double, ByVal tv As clsTempVar)
        
        Try
            Dim i As Integer                        'for loops
            Dim Amp As Single                       'uV per ampUnit
            Dim Amp2 As Single                      'second channel uV per ampUnit
            Dim rawChan As Short = qst.QSTHardware.MRChannel            'MR for motor, diff for valve
            Dim otherChan As Short = (rawChan + 1) Mod 2
            Dim MRVal As Double
            Dim MRVal2 As Double

            Dim BaseAmp As Single       'uV
            Dim BaseAmp2 As Single      'uV, second channel
            Dim Hkx As Single           'uV sensitivity for Haux term
            Dim Hkx2 As Single          'uV Hsense second channel
            Dim FS As Single            'total uV sensitivity 
            Dim FS2 As Single           'total uV sensitivity second channel
            Dim uvVbias As Single       'uV VBias
            Dim dacVal As Single        'uV /unit at set current 
            Dim dacVal2 As Single       'uV /unit at set current second channel
            Dim isoAmp As Single        'second channel unit amp first channel
            Dim isoAmp2 As Single       'second channel unit amp second channel
            'do the conversion for the appropriate channel
            BaseAmp = tv.BaseAmp(algStep.CurChan)
            If MRChan = eMRChan.BOTH Then BaseAmp2 = tv.BaseAmp(otherChan)
            ' Hkx is the bias-to-current ratio minus the channel's resistance offset and
            ' correction, which are the same terms as FS below. So when CurChan equals MRChannel,
            ' Hkx + FS is simply _VBias / MRI.
            Hkx = _VBias / tv.MRI(algStep.CurChan) - (UTILS.ISOResOffset(algStep.CurChan, _DeviceType) + tv.isoCorrection(algStep.CurChan))
            If MRChan = eMRChan.BOTH Then Hkx2 = _VBias / tv.MRI(otherChan) - (UTILS.ISOResOffset(otherChan, _DeviceType) + tv.isoCorrection(otherChan))

            isoAmp = qst.Barx2G3Parameters.ISOMeasureGain(rawChan)
            If MRChan = eMRChan.BOTH Then isoAmp2 = qst.Barx2G3Parameters.ISOMeasureGain(otherChan)
            'use resistence for fullscale
            FS = UTILS.ISOResOffset(rawChan, _DeviceType) + tv.isoCorrection(rawChan)
            If MRChan = eMRChan.BOTH Then FS2 = UTILS.ISOResOffset(otherChan, _DeviceType) + tv.isoCorrection(otherChan)

            uvVbias = _VBias * 1000
            ' Only the units handled below are converted. Any other setting leaves yVals and
            ' dualChanVoltBuf untouched. In dual mode dualChanVoltBuf is indexed by yVals' row
            ' count, so it must have at least as many rows.
            Select Case _AmpUnits
                Case UnitsEnum.mV, UnitsEnum.Ohm
                    'convert back to uV
                    dacVal = 1000 * _VBias / (Hkx + FS)
                    If MRChan = eMRChan.BOTH Then dacVal2 = 1000 * _VBias / (Hkx2 + FS2)
                    ' Each reading has its baseline removed and is divided by the gain, then added
                    ' to the set-level dacVal. The bias is divided by that sum and FS is taken
                    ' off. Example: _VBias=100, MRI=2, FS=10 gives Hkx=40, dacVal=2000 and
                    ' uvVbias=100000. A reading equal to BaseAmp then gives 100000/2000-10 = 40,
                    ' i.e. Hkx, before RemoveBleedOff.
                    For i = 0 To yVals.GetUpperBound(0)
                        yVals(i, 0) = RemoveBleedOff(uvVbias / ((yVals(i, 0) - BaseAmp) / isoAmp + dacVal) - FS)
                        yVals(i, 1) = RemoveBleedOff(uvVbias / ((yVals(i, 1) - BaseAmp) / isoAmp + dacVal) - FS)
                        If MRChan = eMRChan.BOTH Then
                            dualChanVoltBuf(i, 0) = RemoveBleedOff(uvVbias / ((dualChanVoltBuf(i, 0) - BaseAmp2) / isoAmp2 + dacVal2) - FS2)
                            dualChanVoltBuf(i, 1) = RemoveBleedOff(uvVbias / ((dualChanVoltBuf(i, 1) - BaseAmp2) / isoAmp2 + dacVal2) - FS2)

                        End If
                    Next
                    ' For mV the value is scaled by _VBias/Hkx. Continuing the example, 40 ×
                    ' 100/40 = 100, so a reading at baseline maps back to _VBias.
                    If _AmpUnits = UnitsEnum.mV Then        'restore to last dac val
                        dacVal = _VBias / Hkx
                        If MRChan = eMRChan.BOTH Then dacVal2 = _VBias / Hkx2
                        For i = 0 To yVals.GetUpperBound(0)
                            yVals(i, 0) = yVals(i, 0) * dacVal
                            yVals(i, 1) = yVals(i, 1) * dacVal
                            If MRChan = eMRChan.BOTH Then
                                dualChanVoltBuf(i, 0) = dualChanVoltBuf(i, 0) * dacVal2
                                dualChanVoltBuf(i, 1) = dualChanVoltBuf(i, 1) * dacVal2
                            End If
                        Next
                    End If
                Case UnitsEnum.mV4Pt
                    'voltage sense 
                    MRVal = tv.MRV(qst.QSTHardware.MRChannel)
                    If MRChan = eMRChan.BOTH Then MRVal2 = tv.MRV(otherChan)
                    ' Four-point sense adds the baseline-removed reading, divided by 1000, to the
                    ' stored MR voltage. A reading 500 above BaseAmp adds 0.5 to MRVal.
                    For i = 0 To yVals.GetUpperBound(0)
                        yVals(i, 0) = MRVal + (yVals(i, 0) - BaseAmp) / 1000
                        yVals(i, 1) = MRVal + (yVals(i, 1) - BaseAmp) / 1000
                        If MRChan = eMRChan.BOTH Then
                            dualChanVoltBuf(i, 0) = MRVal2 + (dualChanVoltBuf(i, 0) - BaseAmp2) / 1000
                            dualChanVoltBuf(i, 1) = MRVal2 + (dualChanVoltBuf(i, 1) - BaseAmp2) / 1000
                        End If
                    Next
                Case UnitsEnum.uV, UnitsEnum.uA
                    ' Both units first take the baseline-removed reading divided by gain. uA stops
                    ' there, while uV is further transformed below.
                    For i = 0 To yVals.GetUpperBound(0)
                        yVals(i, 0) = (yVals(i, 0) - BaseAmp) / isoAmp
                        yVals(i, 1) = (yVals(i, 1) - BaseAmp) / isoAmp
                        If MRChan = eMRChan.BOTH Then
                            dualChanVoltBuf(i, 0) = (dualChanVoltBuf(i, 0) - BaseAmp2) / isoAmp2
                            dualChanVoltBuf(i, 1) = (dualChanVoltBuf(i, 1) - BaseAmp2) / isoAmp2
                        End If
                    Next
                    If _AmpUnits = UnitsEnum.uV Then         '[V/A]
                        ' Amp is the bias over the total resistance, so a zero reading maps to
                        ' zero. With Amp=2000 and uvVbias=100000, a reading of 500 gives
                        ' 100000/2500×2000-100000 = -20000.
                        Amp = uvVbias / (Hkx + FS)
                        If MRChan = eMRChan.BOTH Then Amp2 = uvVbias / (Hkx2 + FS2)
                        For i = 0 To yVals.GetUpperBound(0)
                            yVals(i, 0) = uvVbias / (Amp + yVals(i, 0)) * Amp - uvVbias
                            yVals(i, 1) = uvVbias / (Amp + yVals(i, 1)) * Amp - uvVbias
                            If MRChan = eMRChan.BOTH Then
                                dualChanVoltBuf(i, 0) = uvVbias / (Amp2 + dualChanVoltBuf(i, 0)) * Amp2 - uvVbias
                                dualChanVoltBuf(i, 1) = uvVbias / (Amp2 + dualChanVoltBuf(i, 1)) * Amp2 - uvVbias
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception
            UTILS.ExceptionHandler("RescaleY", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' With doRestore False, both ISO DAC biases are saved into SavedVB before _VBias is written.
    ''' With True, the saved values are written back. Both channels are always saved, so a restore
    ''' with the same chan returns them to their prior levels.
    ''' </summary>
    Private Sub SetVBias(ByRef chan As Short, Optional ByRef doRestore As Boolean = False)
        Dim vbAmp(1) As Single
        If doRestore = False Then
            SavedVB(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.ISO0)
            SavedVB(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.ISO1)
            vbAmp(0) = _VBias
            vbAmp(1) = vbAmp(0)
        Else
            vbAmp(0) = SavedVB(0)
            vbAmp(1) = SavedVB(1)
        End If
        ' (chan + 1) is used as a bit mask: chan 0 gives 1 and writes ISO0 only, chan 1 gives 2
        ' and writes ISO1 only, and chan 2 gives 3 and writes both.
        If (chan + 1 And 1) Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.ISO0) = vbAmp(0)
        If (chan + 1 And 2) Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.ISO1) = vbAmp(1)

    End Sub
    'looks up hoffs from rsout if found, and if slope is defined calulates slope
    Private Sub addHoffsSlopeResult(ByVal rsOut As ResultNet, ByVal fbuf() As Double, ByVal vbuf(,) As Double, ByVal cycleNum As Short)
        ' Computes a slope centred on the cycle's Hoffs value into a scratch table, then copies
        ' the enabled rows into rsOut for cycleNum. Nothing happens if rsOut has no Hoffs row or
        ' no "Hoffs " slope name is enabled.
        Dim sr As clsResultsDefinition = ResultDefs         'shortcut
        Dim s As Integer
        Dim rs0 As New ResultNet                            'temp result of slope calc
        ' Rows.Find uses the table's primary key, so rsOut.Results must have one defined.
        Dim r As DataRow = rsOut.Results.Rows.Find(myNV.HOffs)
        ' Per-cycle values start at column 7, so cycle 2 reads column 9.
        If IsNothing(r) = False Then
            'make sure temp result has enough columns
            Dim Hoffs As Single = r(7 + cycleNum)
            ' how many columns are need for slope calc
            Do While rs0.Results.Columns.Count < rsOut.Results.Columns.Count
                rs0.Results.Columns.Add()
            Loop

            'See if Slope is defined
            Dim slpVal As clsResultsDefinition.RsltType = sr.ResultTypes(myRsType.slp)
            Dim resultsList As Generic.List(Of String) = slpVal.RsList
            ' The loop stops at the first enabled name. If none is enabled, s ends equal to Count
            ' and the calculation below is skipped.
            For s = 0 To resultsList.Count - 1
                If sr.NativeResultsEnabled(New String() {"Hoffs " & resultsList(s)}) = True Then Exit For
            Next
            If s < resultsList.Count Then
                SkipUnitSet = True
                ' The Hoffs value is passed both as the sweep centre and as the offset. The cycle
                ' index 1 is used because rs0 is a scratch table whose rows are later re-added at
                ' cycleNum.
                CalcSlope(slpVal.TypeName, CStr(_FineSweep), HOffsPrefix, fbuf, vbuf, 1, ResultDefs, Hoffs, Hoffs, rs0)
                SkipUnitSet = False
                For s = 0 To rs0.Results.Rows.Count - 1
                    ' Each scratch row holds the result name in column 0 and the value in column
                    ' 1.
                    If sr.NativeResultsEnabled(New String() {rs0.Results.Rows(s)(0)}) Then sr.AddNativeResult(rsOut, rs0.Results.Rows(s)(0), rs0.Results.Rows(s)(1), cycleNum)
                Next
            End If
            sr = Nothing
        End If

    End Sub
    'if using dual chan rsout, need to use extended results names for hoffs based on chan
    Private Sub addHoffsSlopeResultDual(ByVal rsOut As ResultNet, ByVal fbuf() As Double, ByVal vbuf(,) As Double, ByVal cycleNum As Short, ByVal chan As Short)
        ' Same steps as addHoffsSlopeResult, but with channel-prefixed names. Only chan 0 and 1
        ' find a row; any other value leaves r as Nothing, so nothing is added.
        Dim sr As clsResultsDefinition = ResultDefs         'shortcut
        Dim s As Integer
        Dim rs0 As New ResultNet                            'temp result of slope calc
        Dim r As DataRow = Nothing
        Select Case chan
            Case 0 : r = rsOut.Results.Rows.Find(myNVdual.HOffs_0)
            Case 1 : r = rsOut.Results.Rows.Find(myNVdual.HOffs_1)
        End Select
        If IsNothing(r) = False Then
            'make sure temp result has enough columns
            Dim Hoffs As Single = r(7 + cycleNum)
            ' how many columns are need for slope calc
            Do While rs0.Results.Columns.Count < rsOut.Results.Columns.Count
                rs0.Results.Columns.Add()
            Loop

            'See if Slope is defined
            Dim slpVal As clsResultsDefinition.RsltType = sr.ResultTypes(myRsType.slp)
            Dim resultsList As Generic.List(Of String) = slpVal.RsList
            For s = 0 To resultsList.Count - 1
                ' For chan 1 and slope name X, the enabled name checked is "CH1.Hoffs X". Copied
                ' rows are stored as "CH1." plus the scratch name.
                If sr.NativeResultsEnabled(New String() {"CH" & chan.ToString & ".Hoffs " & resultsList(s)}) = True Then Exit For
            Next
            If s < resultsList.Count Then
                SkipUnitSet = True
                CalcSlope(slpVal.TypeName, CStr(_FineSweep), HOffsPrefix, fbuf, vbuf, 1, ResultDefs, Hoffs, Hoffs, rs0)
                SkipUnitSet = False
                For s = 0 To rs0.Results.Rows.Count - 1
                    If sr.NativeResultsEnabled(New String() {"CH" & chan.ToString & "." & rs0.Results.Rows(s)(0)}) Then sr.AddNativeResult(rsOut, "CH" & chan.ToString & "." & rs0.Results.Rows(s)(0), rs0.Results.Rows(s)(1), cycleNum)
                Next
            End If
            sr = Nothing
        End If

    End Sub

    ''' <summary>
    ''' First runs the built-in result types against the current cycle's data, using names prefixed
    ''' "Fine " and the fine-sweep parameter. It then adds the Hoffs slope, and finally every
    ''' enabled user result with its own parameters and prefix, written straight into RSOut.
    ''' </summary>
    Private Sub CalculateUserResults(ByVal RSOut As ResultNet, _
    ByRef fBuf() As Double, ByVal tv As clsTempVar)

        Try
            Dim s As Integer                        'user result index
            Dim o As Integer                        'result name index
            Dim intJ As Short                       'cycle index
            Dim rs0 As New ResultNet                            'temp result of slope calc
            Dim lst As Generic.List(Of String)
            'get Hoffs for cur cycle
            Dim fndRow As DataRow = RSOut.Results.Rows.Find(myNV.HOffs)
            Dim currhOffs As Single = 0
            ' If no Hoffs row exists, slope calculations use an offset of 0.
            If IsNothing(fndRow) = False Then currhOffs = fndRow(7 + algStep.Cycle)
            ' rs0 is one scratch table reused for all four built-in types; its column count is
            ' raised to match RSOut before each calculation.
            Dim sr As clsResultsDefinition = ResultDefs         'shortcut

            'handle regular list first
            For Each rsName As String In New String(3) {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                'make sure slope result has enough columns
                ' how many columns are need for slope calc
                Do While rs0.Results.Columns.Count < RSOut.Results.Columns.Count
                    rs0.Results.Columns.Add()
                Loop

                'See if result is defined
                Dim slpVal As clsResultsDefinition.RsltType = sr.ResultTypes(rsName)
                lst = slpVal.RsList
                For o = 0 To lst.Count - 1
                    ' A type is calculated only if at least one of its names, prefixed "Fine ", is
                    ' enabled. If none is, o equals Count and the type is skipped.
                    If sr.NativeResultsEnabled(New String() {"Fine " & lst(o)}) = True Then Exit For
                Next

                If o < lst.Count Then
                    ' The flag is raised before the calculation and also marks that rs0 still
                    ' needs copying into RSOut below.
                    SkipUnitSet = True
                    Select Case slpVal.TypeName
                        Case myRsType.slp
                            CalcSlope(slpVal.TypeName, CStr(_FineSweep), FinePrefix, _
                            fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, currhOffs, rs0)
                        Case myRsType.atTest
                            CalcSubset(rs0, slpVal.TypeName, CStr(_FineSweep), FinePrefix, _
                             fBuf, tv, 1)
                        Case myRsType.MaxSlope
                            CalcMaxSlope(slpVal.TypeName, CStr(_FineSweep), FinePrefix, _
                            fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, rs0)

                        Case myRsType.HcMax
                            CalcHCMax(slpVal.TypeName, CStr(_FineSweep), FinePrefix, _
                             fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, rs0)

                        Case myRsType.HSAt
                            CalcHSat(slpVal.TypeName, CStr(_FineSweep), FinePrefix, _
                           fBuf, tv.VoltBuf, 1, ResultDefs, _SweepCenter, rs0, tv.HCs)
                        Case myRsType.CycleRep
                            ' Cycle repeatability needs every cycle's data, so it runs only on the
                            ' last cycle. Its rows are written to every cycle 1.._Cycles.
                            If algStep.Cycle = _Cycles Then
                                rs0.Results.Rows.Clear()
                                CalcCycleRep(slpVal.TypeName, CStr(_FineSweep), FinePrefix, RSOut.Data, ResultDefs, _SweepCenter, rs0)
                                ' Lowering the flag here makes the copy block below skip, so
                                ' cycle-repeatability rows are not written again at the current
                                ' cycle.
                                SkipUnitSet = False
                                For o = 0 To rs0.Results.Rows.Count - 1
                                    If sr.NativeResultsEnabled(New String() {rs0.Results.Rows(o)(0)}) Then
                                        'add each cycle
                                        For intJ = 1 To _Cycles
                                            sr.AddNativeResult(RSOut, rs0.Results.Rows(o)(0), rs0.Results.Rows(o)(1), intJ)
                                        Next

                                    End If
                                Next
                            End If

                    End Select
                    ' Copies each enabled scratch row into RSOut at the current cycle.
                    If SkipUnitSet = True Then
                        SkipUnitSet = False
                        For o = 0 To rs0.Results.Rows.Count - 1
                            If sr.NativeResultsEnabled(New String() {rs0.Results.Rows(o)(0)}) Then sr.AddNativeResult(RSOut, rs0.Results.Rows(o)(0), rs0.Results.Rows(o)(1), algStep.Cycle)
                        Next
                    End If

                End If
            Next
            ' The Hoffs slope is added after the built-ins, using the same field and voltage
            ' buffers.
            addHoffsSlopeResult(RSOut, fBuf, tv.VoltBuf, algStep.Cycle)
            sr = Nothing
            'now do user list
            With ResultDefs
                Dim usr As Generic.List(Of clsResultsDefinition.UsrResultItem) = .UserResults
                Dim rt As String
                For s = 0 To usr.Count - 1
                    With usr(s)
                        ' Disabled items are skipped. Result types not listed below are ignored.
                        If .Enable = True Then
                            rt = .ResultType
                            Select Case rt
                                Case myRsType.slp
                                    CalcSlope(rt, _
                                    .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, currhOffs, RSOut)
                                Case myRsType.AmpAtDeg
                                    calcAmpAt(.ResultType, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, currhOffs, RSOut)

                                Case myRsType.atTest
                                    CalcSubset(RSOut, rt, .ResultParameters, .Prefix, fBuf, tv, algStep.Cycle)

                                Case myRsType.MaxSlope
                                    CalcMaxSlope(rt, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, RSOut)


                                Case myRsType.HcMax
                                    CalcHCMax(rt, .ResultParameters, _
                                    .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, ResultDefs, _SweepCenter, RSOut)
                                Case myRsType.HSAt
                                    CalcHSat(rt, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle, _
                                    ResultDefs, _SweepCenter, RSOut, tv.HCs)

                                Case myRsType.Extremas
                                    CalcExtremas(RSOut, rt, .ResultParameters, .Prefix, fBuf, tv.VoltBuf, algStep.Cycle)
                                Case myRsType.CycleRep
                                    ' As with the built-in list, the user cycle repeatability is
                                    ' only calculated on the last cycle.
                                    If algStep.Cycle = _Cycles Then CalcCycleRep(rt, .ResultParameters, .Prefix, RSOut.Data, ResultDefs, _SweepCenter, RSOut)


                            End Select

                        End If
                    End With


                Next
            End With

        Catch ex As Exception
            UTILS.ExceptionHandler("CalculateUserResults", ex, ErrModID)
        End Try
        ' The flag is lowered outside the Try, so it is cleared even if a calculation throws
        ' midway.
        SkipUnitSet = False
    End Sub

End Class
