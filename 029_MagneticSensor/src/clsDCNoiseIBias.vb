' Runs a DC noise capture on a magnetic-sensor device and turns it into a result table with
' statistics. RunTest first snapshots stress and field state. It then selects the measure range
' and device, applies the bias, measures the DC voltage and a baseline amplitude, and writes a
' quantized field pattern to the hardware FIFO. While that pattern plays, it captures a waveform,
' then calls ExtractX and RescaleY to make the rows and restores the saved settings. Helpers share
' state through class fields: MRV, BaseAmp, BaseRes, FieldBuf, pdBuffer and the saved mux, ELG and
' bias snapshots. Parameters live in one table row per Setup; SetDBase must supply the connection
' before RestoreParameters or StoreParameters do anything.
Imports Quasi97
Imports System.Data.OleDb
Public Class clsDCNoiseIBias
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Connection assigned by SetDBase and cleared by RemoveRecord; RestoreParameters and
    ''' StoreParameters are no-ops while it is Nothing, and each call opens and closes it itself.
    ''' </summary>
    Private Dbptr As OleDbConnection
    Private Const ErrModID As String = "clsDCNoiseIBias: "
    ''' <summary>
    ''' Table holding one parameter row per Setup value, read by RestoreParameters, written by
    ''' StoreParameters and used by CheckRecords and RemoveRecord.
    ''' </summary>
    Private Const MyTableName As String = "DCNoiseIBias_MagSNSR"
    ''' <summary>
    ''' Selected keeps whatever MR channel the hardware already has; CH0 and CH1 make RunTest switch
    ''' to MR1 or MR2 after checking that channel is enabled.
    ''' </summary>
    Public Enum eMRChan As Short
        Selected = 0
        CH0 = 1
        CH1 = 2
    End Enum
    ''' <summary>
    ''' Chooses which label fills the first column of the result table; RunTest puts the field label
    ''' second unless the field is already first, in which case the sample label goes second.
    ''' </summary>
    Private Enum eXaxis As Byte
        eSample = 0
        emS = 1
        eField = 2
    End Enum
    ''' <summary>
    ''' Index into YAxisUnitsStr for result names and column headers; the mV and Ohm cases make
    ''' RescaleY rebuild an absolute voltage, and Ohm then divides it by the bias.
    ''' </summary>
    Private Enum eYAxis As Byte
        uA = 0
        mV = 1
        Ohm = 2
    End Enum
    ''' <summary>
    ''' Returned by TestID and passed to normalization, stress and result definitions as this test's
    ''' key.
    ''' </summary>
    Public Shared SharedTestID As String = "DC Noise IBias"

    ''' <summary>
    ''' Stress settings snapshotted and run around the measurement by RunTest, and persisted
    ''' together with this test's parameters.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    Public WithEvents ResultDefs As Quasi97.clsResultsDefinition

    ''' <summary>
    ''' Result names used as keys for result definitions; UpdateResultUnits rewrites amp and ampRMS
    ''' with the current Y units, so every lookup must go through myNV rather than literal strings.
    ''' </summary>
    Private Class NV
        Public amp As String = "Amp"
        Public ampRMS As String = "Amp rms"
        Public Current As String = "Current (uA)"
        Public Voltage As String = "Voltage (mV)"
        Public Res As String = "Resistance (Ohm)"
        Public Skew As String = "Skewness"
        Public Kurt As String = "Kurtosis"
        Public Ksl As String = "KSL"

        Public [OF] As String = "Overflow"
    End Class

    ''' <summary>
    ''' Capture buffer indexed as (channel 0..1, sample, cycle), sized by ReDimPDBuffer from
    ''' FieldBuf and filled by TCSplitCaptureWaveform.
    ''' </summary>
    Private pdBuffer(,,) As Single
    Private BaseAmpNotChan As Single
    Private BaseResNotChan As Single
    Private xVals() As Single
    Private yVals() As Single
    ''' <summary>
    ''' DC device voltage per channel in mV, filled by MeasureV; RunTest derives BaseRes, the
    ''' Voltage result and the overflow flag from it.
    ''' </summary>
    Private MRV(1) As Single
    ''' <summary>
    ''' Snapshot of pins, biases, bias mode and read bias taken by SelectDeviceUnderTest before it
    ''' switches the device, and written back by its restore path.
    ''' </summary>
    Private savedELG As UTILS.ELGSaveT
    ''' <summary>
    ''' Mux addresses saved and restored together with savedELG.
    ''' </summary>
    Private SavedMuxAddr As Short
    Private SavedIsoMux As Short
    ''' <summary>
    ''' Bias values read from the hardware by SetIBias on a non-restore call, before the new bias is
    ''' written.
    ''' </summary>
    Private SavedBias(1) As Single
    ''' <summary>
    ''' Baseline amplitude per channel (1e6 times the HReadAmpDual reading, sign following the
    ''' bias); RescaleY subtracts it from each captured sample.
    ''' </summary>
    Private BaseAmp(1) As Single
    ''' <summary>
    ''' Device resistance per channel in Ohm; the non-selected channel is set to 1 in RunTest.
    ''' </summary>
    Private BaseRes(1) As Single
    ''' <summary>
    ''' Quantized field sequence built by GenerateFieldPattern; its length sizes pdBuffer and drives
    ''' how ExtractX splits the capture into field points.
    ''' </summary>
    Private FieldBuf() As Double

    Private myNV As New NV
    ''' <summary>
    ''' Timer for the settle wait after biasing, which lasts FirstPtDelay ms or until AbortTest is
    ''' set.
    ''' </summary>
    Private fPtDelay As New CStopWatchMM
    ''' <summary>
    ''' MeasureRange values below this use the low-range capture input and scale the value by 100
    ''' when picking the gain in SelectMeasRange.
    ''' </summary>
    Private Const LowRangeThreshold As Single = 100 'mV

    ''' <summary>
    ''' Number of samples per field point; the setter keeps it as given below 256 and rounds it up
    ''' to a multiple of 256 above that.
    ''' </summary>
    Private _Samples As Integer = 1024
    ''' <summary>
    ''' Field pattern text: entries separated by ';', each a field in Oe with an optional '/step',
    ''' normalized by the Field setter.
    ''' </summary>
    Private _Field As String = "100"
    Private _Device As Application.eDevices
    Private _DevicelName As String = ""
    Private _FirstPtDelay As Single
    Private _XAxis As eXaxis
    Private _YAxis As eYAxis

    Private _DiscardSamples As Short
    Private _SampleTime As Single
    Private _IBias As Single
    Public YAxisUnitsStr() As String = {"uV", "mV", "Ohm"}
    Public XAxisString() As String = {"Sample #", "Time (ms)", "Field (Oe)"}
    Public StressAfterDeviceSelect As Boolean = False


    Private _MRChan As eMRChan = eMRChan.Selected
    Private MuxChnlTypes As New List(Of String)

    Private mvarChnlTypes() As String
    Private _BridgeCircuit As Boolean = False
    Private _vBias As Single
    ''' <summary>
    ''' Full-scale range in mV: it selects the ADC gain in SelectMeasRange, switches the low-range
    ''' path below 100 and sets the 95% overflow limit in CheckOverflow.
    ''' </summary>
    Private _MeasureRange As Single = 1000 'mVolt; might have to change in case we exceed the limit
    ''' <summary>
    ''' Assigned in RunTest before RescaleY and the Res result call it; both dereference it, so it
    ''' must be set first.
    ''' </summary>
    Private RemoveBleedOff As UTILS.dRemoveBleedOff = Nothing

    Public Property MRChan() As eMRChan
        Get
            Return _MRChan
        End Get
        Set(ByVal value As eMRChan)
            _MRChan = value
        End Set
    End Property

    Public Property BridgeCircuit() As Boolean
        Get
            Return _BridgeCircuit
        End Get
        Set(ByVal value As Boolean)
            _BridgeCircuit = value
        End Set
    End Property

    Public Property VBias() As Single
        Get
            Return _vBias
        End Get
        Set(ByVal value As Single)
            ' Values beyond the aux2 voltage-mode limit are dropped silently and the previous
            ' VBias stays.
            If Math.Abs(value) <= qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.aux2, cls2xBarG3.EAuxMode.Voltage) Then
                _vBias = value
            End If
        End Set
    End Property

    Public Property FirstPtDelay() As Single
        Get
            Return _FirstPtDelay
        End Get
        Set(ByVal value As Single)
            ' Delay in ms; values outside 0..10000 are ignored.
            If value >= 0 And value <= 10000 Then
                _FirstPtDelay = value
            End If
        End Set
    End Property

    Public Property MeasureRange() As Single
        Get
            Return _MeasureRange
        End Get
        Set(ByVal value As Single)
            ' No validation here; SelectMeasRange changes the gain only for the few ranges it
            ' recognizes.
            _MeasureRange = value
        End Set
    End Property

    Public Property YAxis() As Byte
        Get
            Return CByte(_YAxis)
        End Get
        Set(ByVal value As Byte)
            ' Values above 2 are ignored; the result names are not renamed here, because
            ' UpdateResultUnits runs only in the constructor.
            If value >= 0 And value <= 2 Then
                _YAxis = CType(value, eYAxis)
            End If
        End Set
    End Property

    Public Property XAxis() As Byte
        Get
            Return CByte(_XAxis)
        End Get
        Set(ByVal value As Byte)
            ' Values above 2 are ignored.
            If value >= 0 And value <= 2 Then
                _XAxis = CType(value, eXaxis)
            End If
        End Set
    End Property

    Public Property iBias() As Single
        Get
            Return _IBias
        End Get
        Set(ByVal value As Single)
            ' Bias is kept in uA but checked in mA against the aux2 20 mA-mode limit, so 5000 uA
            ' is compared as 5.
            If Math.Abs(value / 1000.0) <= qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.aux2, cls2xBarG3.EAuxMode.Current20mA) Then
                _IBias = value
            End If
        End Set
    End Property

    Public Property SampleTime() As Single
        Get
            Return _SampleTime
        End Get
        Set(ByVal value As Single)
            ' Microseconds; SetSampleRate writes ten times this value to the delay counter, so
            ' 25.5 maps to 255.
            If value >= 0 And value <= 25.5 Then
                _SampleTime = value
            End If
        End Set
    End Property

    Public Property DiscardSamples() As Short
        Get
            Return _DiscardSamples
        End Get
        Set(ByVal value As Short)
            ' No range check here; ExtractX skips this many samples at the start of each field
            ' point.
            _DiscardSamples = value
        End Set
    End Property

    Public Property DeviceType() As Application.eDevices
        Get
            Return _Device
        End Get
        Set(ByVal value As Application.eDevices)
            ' Only indices that exist in ChannelTypes are accepted, and DeviceName is taken from
            ' that table, so RebuildChannels must have run first.
            If CShort(value) >= 0 And CShort(value) <= ChannelTypes.Length - 1 Then
                _Device = value
                DeviceName = ChannelTypes(CShort(value))
            End If
        End Set
    End Property

    Public Property DeviceName() As String
        Get
            Return _DevicelName
        End Get
        Set(ByVal value As String)
            _DevicelName = value
        End Set
    End Property

    Public ReadOnly Property ChannelTypes() As String()
        Get
            Return mvarChnlTypes
        End Get
    End Property

    Public Function DeviceTypeStr(ByVal dt As Object) As String
        ' Display converter for the Device parameter, mapping the stored index to its channel-type
        ' name.
        Return mvarChnlTypes(CInt(dt))
    End Function

    Public Property Field() As String
        Get
            Return _Field
        End Get
        Set(ByVal value As String)
            ' Normalizes the text and stops at the first bad entry, keeping the earlier ones.
            ' "100/5;200;" becomes "100/5;200". "100/80;200" becomes "100", because the step 80 is
            ' outside 0.01..50 and the loop ends after writing only the field value.
            Dim fieldParts() As String = value.Split(";"c)
            ' A trailing ';' produces an empty last part, which is dropped so it is not validated
            ' as a field.
            If fieldParts.GetUpperBound(0) > 0 And fieldParts(fieldParts.GetUpperBound(0)) = "" Then
                ReDim Preserve fieldParts(fieldParts.GetUpperBound(0) - 1)
            End If
            ' With field patterns disabled, only the first entry is kept.
            If Not GEnableFieldPattern Then
                ReDim Preserve fieldParts(0)
            End If
            Dim pointParts() As String
            Dim result As String = ""
            For n As Integer = 0 To fieldParts.GetUpperBound(0)
                pointParts = fieldParts(n).Split("/"c)
                ' Field and step are rewritten through myVal, so the stored text holds the parsed
                ' numbers rather than the typed text.
                If Not ValidateField(UTILS.myVal(pointParts(0))) Then Exit For
                result &= CStr(UTILS.myVal(pointParts(0)))
                If pointParts.GetUpperBound(0) > 0 Then
                    Dim fieldStep As Double = UTILS.myVal(pointParts(1))
                    If Not UTILS.ValidateItem(Of Double)(fieldStep, 0.01, 50, "field step") Then
                        result &= ";"
                        Exit For
                    End If
                    result = result & "/" & CStr(UTILS.myVal(pointParts(1)))
                End If
                result &= ";"
            Next
            ' Drops the final ';' that each loop pass appends.
            _Field = result.Substring(0, result.Length - 1)
        End Set
    End Property

    Public Property Samples() As Integer
        Get
            Return _Samples
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range counts are ignored. Above 255, the value is rounded up to whole
            ' 256-sample blocks: 300 becomes 256*(1+299\256)=512, 1000 becomes 1024 and 256 stays
            ' 256.
            If UTILS.ValidateItem(Of Integer)(value, 1, 16000, "Samples") Then
                If value < 256 Then
                    _Samples = value
                Else
                    _Samples = 256 * (1 + (value - 1) \ 256)
                End If
            End If
        End Set
    End Property

    'constructor. Builds the tests parameters collection
    Public Sub New()
        ' Channel names are rebuilt before the parameters are registered, so the Device
        ' parameter's converter can resolve names. Each parameter is bound to this object by
        ' property name.
        MyBase.new()

        savedELG.Initialize()

        Try
            RebuildChannels()
            colParameters.Add(New clsTestParam("Field (Oe)", "Field", Me, Me.Field.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Samples", "Samples", Me, Me.Samples.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("X Axis", "XAxis", Me, Me.XAxis.GetType, False, False, Nothing, New clsTestParam.iValConverter(AddressOf xAxisUnits)))
            colParameters.Add(New clsTestParam("Y Axis", "YAxis", Me, Me.YAxis.GetType, False, False, Nothing, New clsTestParam.iValConverter(AddressOf yAxisUnits)))
            colParameters.Add(New clsTestParam("Discard Samples", "DiscardSamples", Me, Me.DiscardSamples.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sample Time (us)", "SampleTime", Me, Me.SampleTime.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("IBias (uA)", "IBias", Me, Me.iBias.GetType, True, True, Nothing, New clsTestParam.iValConverter(AddressOf ibiasCond)))
            colParameters.Add(New clsTestParam("Measure Range (mV)", "MeasureRange", Me, Me.MeasureRange.GetType, True, True, Nothing, Nothing))
            'We don't want the user changing the device type and value using this control
            colParameters.Add(New clsTestParam("Device", "DeviceType", Me, Me.DeviceType.GetType, False, False, Nothing, New clsTestParam.iValConverter(AddressOf DeviceTypeStr)))
            colParameters.Add(New clsTestParam("StressAfterDeviceSelect", "StressAfterDeviceSelect", Me, Me.StressAfterDeviceSelect.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Bridge Circuit", "BridgeCircuit", Me, Me.BridgeCircuit.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("VBias (mV)", "VBias", Me, Me.VBias.GetType, True, True, Nothing, New clsTestParam.iValConverter(AddressOf vbiasCond)))

            'results write-up
            ResultDefs = New Quasi97.clsResultsDefinition
            With ResultDefs
                ' Registration order matters: UpdateResultUnits renames NativeResults(0) and (1),
                ' which must be amp and ampRMS.
                .RegisterNativeResult(myNV.amp, "Noise statistics", False)
                .RegisterNativeResult(myNV.ampRMS, "Noise RMS", True)
                .RegisterNativeResult(myNV.Current, "I at the first sample", True)
                .RegisterNativeResult(myNV.Voltage, "voltage at the device after setting vbias", True)
                .RegisterNativeResult(myNV.Res, "Resistance of the device", False)
                .RegisterNativeResult(myNV.Skew, "higher order statistica information", True)
                .RegisterNativeResult(myNV.Kurt, "higher order statistica information", True)
                .RegisterNativeResult(myNV.Ksl, "higher order statistics information", True)

                .RegisterNativeResult(myNV.OF, "overflow occured", True)
            End With
            UpdateResultUnits()
            ' Requests that the log header be rebuilt with the new result names.
            RefreshLogHeader = True

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    'update result names
    Private Sub UpdateResultUnits()
        ' Unit text is indexed by _YAxis, so a Y axis of 1 gives "Amp (mV)" and "Amp rms (mV)".
        myNV.amp = "Amp (" & YAxisUnitsStr(_YAxis) & ")"
        myNV.ampRMS = "Amp rms (" & YAxisUnitsStr(_YAxis) & ")"

        ResultDefs.NativeResults(0).rsName = myNV.amp
        ResultDefs.NativeResults(1).rsName = myNV.ampRMS
        ' Pushes the renamed results into colResultNames so the lists shown match the definitions.
        ResultDefs.FillColResultNames(Me.colResultNames)
    End Sub
    Private Function xAxisUnits(ByVal xu As Object) As String
        ' Display converter for the X Axis parameter.
        xAxisUnits = XAxisString(CInt(xu))

    End Function

    Private Function yAxisUnits(ByVal yu As Object) As String
        ' Display converter for the Y Axis parameter.
        yAxisUnits = YAxisUnitsStr(CInt(yu))

    End Function

    ''' <summary>
    ''' Builds the field sequence the FIFO steps through, one entry per 256-sample burst. With
    ''' Samples=1024 each point takes 4 entries. "0;10/5" gives 0 x4, 5 x4, 10 x4 and then the prior
    ''' field, 13 entries, quantized and written with the sweep polarity.
    ''' </summary>
    Private Sub GenerateFieldPattern(ByRef lfieldBuf() As Double, ByRef SweepFieldPolarity As Short)
        'fills lfieldBuf wit quantized fields

        Try
            Dim fStrArr As String(), ParArr As String(), F1() As Single, F2() As Single
            ReDim lfieldBuf(16000)
            Dim i As Integer, j As Short, cnt As Integer, k As Short
            Dim MyField As Single, CentroidField As Single, f1dac As Double, Fic As Single, StepField As Double
            Dim with1 = qst.QSTHardware
            fStrArr = _Field.Split(";")
            ReDim F1(fStrArr.GetUpperBound(0))
            ReDim F2(F1.GetUpperBound(0))
            ' Current field read before the sweep, so it can be appended as the final FIFO entry.
            Fic = with1.GetField(with1.FieldChannel)

            ' Empty entries leave F1 and F2 at 0.
            For j = 0 To fStrArr.GetUpperBound(0)
                If fStrArr(j) <> "" Then
                    ParArr = fStrArr(j).Split("/")
                    'reading in the field values
                    F1(j) = CSng(ParArr(0))
                    'reading in the field step values if given
                    If ParArr.GetUpperBound(0) > 0 Then
                        F2(j) = CSng(ParArr(1))
                    Else
                        F2(j) = 0
                    End If
                End If
            Next
            cnt = 0

            'the first points are measured but not used
            For j = 0 To (Samples - 1) \ 256
                ' The first field is written once per 256-sample block, giving point 0 the same
                ' length as every later point.
                lfieldBuf(cnt) = F1(0)
                cnt += 1
                ' lfieldBuf holds 16001 entries; counting stops there so long patterns are cut
                ' short rather than overflowing.
                If cnt > lfieldBuf.GetUpperBound(0) Then Exit For
            Next


            For j = 1 To F1.GetUpperBound(0)
                ' With no step given, the step is the whole gap, so the sweep jumps straight to
                ' the next field in one point.
                If F2(j) = 0 Then F2(j) = F1(j) - F1(j - 1)
                ' The step's sign follows the direction of travel, so "100/5;0" walks down by 5
                ' whatever sign was typed.
                If F1(j) > F1(j - 1) Then F2(j) = Math.Abs(F2(j)) Else F2(j) = -Math.Abs(F2(j))

                'setting the next field point
                i = 1
                ' The body runs at least once, so each segment writes at least one point even when
                ' the step overshoots the target.
                Do
                    'repeat the same field point for each block of 256 samples
                    For k = 0 To (Samples - 1) \ 256
                        lfieldBuf(cnt) = F1(j - 1) + i * F2(j)
                        cnt += 1
                        If cnt > lfieldBuf.GetUpperBound(0) Then Exit For
                    Next
                    i += 1

                Loop While (F2(j) > 0 And (F1(j - 1) + i * F2(j)) <= F1(j)) Or (F2(j) < 0 And (F1(j - 1) + i * F2(j)) >= F1(j))
                If cnt > lfieldBuf.GetUpperBound(0) Then Exit For
            Next
            'leave the field the way it was before
            lfieldBuf(cnt) = Fic
            ' Trims the buffer to the points written plus the trailing restore entry.
            ReDim Preserve lfieldBuf(cnt)

            'adjusting quantization
            'to do this we need to use the quantization step 
            'magic numbers are at lower levels and not likely to change because of this app; hence we assume they are static
            With qst.QSTHardware
                CentroidField = .FieldOffset
                StepField = .FieldGain
                f1dac = .FieldDacRes
            End With

            ' Snaps each field to the DAC grid. With offset 0, gain 1 and resolution 0.5, 10.3
            ' becomes 0.5*CInt(20.6)=10.5. CInt rounds halves to even.
            For j = 0 To lfieldBuf.GetUpperBound(0)
                'revert to integer set of field values from current values
                MyField = (lfieldBuf(j) - CentroidField) / StepField
                'quantizing field in fractional values
                MyField = CInt(MyField / f1dac) * f1dac
                'setting field back to Double
                lfieldBuf(j) = MyField * StepField + CentroidField
            Next



            ' Polarity is set before WriteFIFO, which relies on the FIFO reset done by the
            ' polarity setter.
            qst.QSTHardware.FieldPolarity = SweepFieldPolarity

            ' Qst Hardware already reset FIFO if necessary in SetFieldPolarity
            qst.QSTHardware.WriteFIFO(lfieldBuf)


        Catch ex As Exception
            ExceptionHandler("GenerateFieldPattern", ex, ErrModID)
        End Try

    End Sub



    'extracts X and VoltBuf columns, skipping the discarded samples
    'of each field point
    Private Sub ExtractX(ByRef lfieldBuf() As Double, ByVal Col As Short, ByRef pdBuff(,,) As Single, ByRef fields() As Single, ByRef VoltBuf() As Double)

        Try
            Dim iDiscardSamp As Short
            Dim sSampsinBuff As Integer
            Dim sSampsScanned As Integer
            Dim ResCol As Integer
            Dim TotalBufferSize As Integer
            Dim i As Integer
            Dim k As Integer
            Dim j As Integer

            ' The capture row read is the hardware's current MR channel, so RunTest restores
            ' SavedMRChannel before calling here.
            ResCol = qst.QSTHardware.MRChannel

            'starting at the end of discard samples
            'reading every 256th point for each field
            iDiscardSamp = DiscardSamples

            If Samples <= 256 Then
                sSampsinBuff = Samples 'buffer size for each field point
                sSampsScanned = Samples
                ' One FIFO entry per point here, and the upper bound leaves out the trailing
                ' restore entry: 13 entries, 200 samples and 10 discarded give 12*190=2280 values.
                TotalBufferSize = (lfieldBuf.GetUpperBound(0) + 0) * (Samples - iDiscardSamp) 'total buffer size without the discarded samples
            Else
                sSampsinBuff = 1 + (Samples - 1) \ 256
                sSampsScanned = 256
                ' Entries are grouped per point, and integer division drops the trailing restore
                ' entry: 13 entries at 1024 samples (4 per point) give 3*(1024-discard) values.
                ' sSampsinBuff then becomes the sample count per point.
                TotalBufferSize = ((lfieldBuf.GetUpperBound(0) + 1) \ sSampsinBuff) * (Samples - iDiscardSamp)
                sSampsinBuff *= 256
            End If


            ReDim VoltBuf(TotalBufferSize - 1)
            ReDim fields(TotalBufferSize - 1)


            'filling the fields with the corresponding field values
            j = 0 'pbuffer same field counter
            k = 0 ' field buff counter
            Dim lJ As Integer

            Do
                lJ = j + iDiscardSamp
                For i = lJ To (j + sSampsinBuff) - 1
                    ' j is the first sample of a point, so j\sSampsScanned is that point's first
                    ' FIFO entry; with 1024 samples, j=2048 reads entry 8.
                    fields(k) = Math.Round(lfieldBuf(j \ sSampsScanned), 2)
                    ' Zero fields are stored as 0.0001, so no field value in the output is exactly
                    ' zero.
                    If fields(k) = 0 Then fields(k) = 0.0001
                    VoltBuf(k) = pdBuff(ResCol, i, Col)
                    k = k + 1
                Next
                j = j + sSampsinBuff
            Loop Until (k >= TotalBufferSize)
        Catch ex As Exception
            ExceptionHandler("ExtractX", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a time axis in ms. The per-sample time is the ADC convert time plus SampleTime in us,
    ''' rounded to a whole us by CShort: 4 + 2.5 = 6.5 rounds to 6, giving 0.006, 0.012 and so on.
    ''' </summary>
    Private Sub RescaleX(ByRef pdBuffer(,,) As Single, ByRef xVals() As Single)
        Try

            'these are ms
            'samples range only from 4-25.5 us
            Dim v As Single, i As Integer

            ' Length follows the capture's sample dimension, which still includes discarded
            ' samples and the restore entry.
            ReDim xVals(pdBuffer.GetUpperBound(1))
            v = 0.001 * CShort(qst.QSTHardware.MeasADCConvertTime + _SampleTime)
            With xVals
                For i = 0 To .GetUpperBound(0)
                    xVals(i) = (1 + i) * v
                Next
            End With

        Catch ex As Exception
            ExceptionHandler("RescaleX", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Converts raw samples relative to BaseAmp. The first axis choice only subtracts the baseline.
    ''' mV adds the scaled deviation to the DC voltage rebuilt from bias and resistance, and Ohm
    ''' then divides that voltage by the bias in mA.
    ''' </summary>
    Private Sub RescaleY(ByRef yVals() As Double, ByVal BaseAmp As Single, ByVal BaseRes As Single)

        Try

            Dim V As Single, i As Integer
            Select Case _YAxis
                'shift everything above baseamp, then convert to resistance

                Case eYAxis.mV, eYAxis.Ohm

                    Dim BiasMag As Single

                    ' Rebuilds the DC voltage in mV: 100 uA gives 0.1 mA, and 0.1 mA times 500 Ohm
                    ' is 50 mV.
                    V = (_IBias / 1000) * BaseRes

                    If MeasureRange < LowRangeThreshold Then
                        With yVals
                            For i = 0 To .GetUpperBound(0)
                                ' A sample 2000 above BaseAmp adds 2 to V, so 50 mV becomes 52 mV.
                                yVals(i) = V + (yVals(i) - BaseAmp) / 1000
                            Next
                        End With
                    Else
                        With yVals
                            For i = 0 To .GetUpperBound(0)
                                yVals(i) = V + (yVals(i) - BaseAmp) / 1000
                            Next
                        End With
                    End If

                    If _YAxis = eYAxis.Ohm Then
                        BiasMag = (_IBias / 1000)
                        With yVals
                            For i = 0 To .GetUpperBound(0)
                                ' Ohm = mV / mA, so 52 mV at 0.1 mA is 520 Ohm before
                                ' RemoveBleedOff.
                                yVals(i) = RemoveBleedOff(yVals(i) / BiasMag)
                            Next
                        End With
                    End If
                Case Else
                    With yVals
                        For i = 0 To .GetUpperBound(0)
                            yVals(i) = yVals(i) - BaseAmp
                        Next
                    End With
            End Select

        Catch ex As Exception
            ExceptionHandler("RescaleY", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Call with RestoreVal at -1 to save the current resistance gain into it and select a new one;
    ''' call again with that saved value to restore it. The two calls must be paired around the
    ''' measurement.
    ''' </summary>
    Private Sub SelectMeasRange(Optional ByRef RestoreVal As Short = -1)
        'sets the MR measr\ad gain to the right value
        'depending on MeasRange
        'once set resistance gain set amplitude gain to the same
        Dim V As Single
        If RestoreVal >= 0 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = RestoreVal
        Else
            If MeasureRange < LowRangeThreshold Then
                ' Low ranges are scaled by 100 before matching, so 1, 3 and 10 map to the 100, 300
                ' and 1000 entries.
                V = MeasureRange * LowRangeThreshold
            Else

                V = MeasureRange
            End If
            'saving into the RestoreVal variable
            RestoreVal = qst.Barx2G3Parameters.ResistanceGainSelect


            ' Exact matches only; any other range leaves the resistance gain as it was.
            Select Case V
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

        With qst.Barx2G3Parameters
            ' Amplitude gain always follows resistance gain, and the DC gain is reset after either
            ' path.
            .AmplitudeGainSelect = .ResistanceGainSelect
            .ResetDCGain(False)
        End With

    End Sub

    ''' <summary>
    ''' Returns "1" when the magnitude passes 95% of the range: 960 mV on a 1000 mV range overflows,
    ''' 940 does not.
    ''' </summary>
    Private Function CheckOverflow(ByRef maxV As Single) As String
        If Math.Abs(maxV) > Math.Abs(0.95 * MeasureRange) Then
            CheckOverflow = "1"
        Else
            CheckOverflow = "0"
        End If
    End Function

    ''' <summary>
    ''' chan+1 is a channel mask: 0 biases the first output, 1 the second, and 2 both. The value is
    ''' VBias in bridge mode, otherwise IBias converted from uA to mA. Prior biases are saved first
    ''' unless restoring.
    ''' </summary>
    Private Sub SetIBias(ByRef chan As Short, Optional ByRef doRestore As Boolean = False)
        Dim biasVals(1) As Single
        If doRestore Then
            biasVals(0) = SavedBias(0)
            biasVals(1) = SavedBias(1)
        Else
            If BridgeCircuit Then
                biasVals(0) = _vBias
            Else
                biasVals(0) = _IBias * 0.001F
            End If
            biasVals(1) = biasVals(0)
        End If

        ' Aux devices use aux0/aux1, device type 0 uses the head read bias, and all others use
        ' aux2/aux3; the save and restore paths read and write the same pair.
        If DeviceType = Application.eDevices.aux Then
            If Not doRestore Then
                SavedBias(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux0)
                SavedBias(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux1)
            End If
            If ((chan + 1) And 1) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux0) = biasVals(0)
            If ((chan + 1) And 2) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux1) = biasVals(1)
        ElseIf DeviceType = 0 Then
            If Not doRestore Then
                SavedBias(0) = qst.QSTHardware.GetReadBias(0)
                SavedBias(1) = qst.QSTHardware.GetReadBias(1)
            End If
            If ((chan + 1) And 1) <> 0 Then qst.QSTHardware.SetBias(0, biasVals(0))
            If ((chan + 1) And 2) <> 0 Then qst.QSTHardware.SetBias(1, biasVals(1))
        Else
            If Not doRestore Then
                SavedBias(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux2)
                SavedBias(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux3)
            End If
            If ((chan + 1) And 1) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux2) = biasVals(0)
            If ((chan + 1) And 2) <> 0 Then qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.aux3) = biasVals(1)
        End If
    End Sub

    ''' <summary>
    ''' Saves mux, ELG and bias state, then switches pins and mux to the chosen device at zero bias
    ''' with aux bias enabled. SetIBias applies the real bias afterwards. Restore must use the same
    ''' device type so the same DAC channel is written back. Nothing happens in hardware
    ''' dual-channel mode.
    ''' </summary>
    Private Sub SelectDeviceUnderTest(ByVal devtype As Application.eDevices, Optional ByVal Restoreparams As Boolean = False, Optional ByVal Bridge As Boolean = False)
        If Not qst.QSTHardware.DualChanMode Then
            Dim barx As cls2xBarG3 = qst.Barx2G3Parameters
            Dim curChan As Short = qst.QSTHardware.MRChannel
            Dim dacChan As cls2xBarG3.eDACCHAN
            If devtype = Application.eDevices.aux Then
                dacChan = cls2xBarG3.eDACCHAN.aux0
            Else
                dacChan = cls2xBarG3.eDACCHAN.aux2
            End If

            If Restoreparams Then
                barx.MuxAddr = SavedMuxAddr
                barx.ISOMuxAddr = SavedIsoMux
                barx.SafeSwitch(dacChan, savedELG.SavedELGPins, savedELG.SavedBiasMode, savedELG.SavedELGBias(0), savedELG.SavedELGBias(1), savedELG.SavedAuxBiasON)
                If devtype = 0 Then
                    qst.QSTHardware.SetBias(curChan, savedELG.SavedRBias)
                End If
            Else
                'storing the current settings to be restored later
                SavedMuxAddr = barx.MuxAddr
                SavedIsoMux = barx.ISOMuxAddr
                savedELG.SavedELGPins = barx.ELGPins(dacChan)
                savedELG.SavedELGBias(0) = barx.AuxBias(dacChan)
                ' The bias of the DAC channel after dacChan is saved as the second ELG bias.
                savedELG.SavedELGBias(1) = barx.AuxBias(CType(dacChan + 1, cls2xBarG3.eDACCHAN))
                savedELG.SavedAuxBiasON = barx.AuxBiasEnable(dacChan)
                savedELG.SavedBiasMode = barx.AuxBiasMode(dacChan)
                savedELG.SavedRBias = qst.QSTHardware.GetBias(curChan)

                Dim auxMode As cls2xBarG3.EAuxMode = cls2xBarG3.EAuxMode.Current
                If Bridge Then
                    auxMode = cls2xBarG3.EAuxMode.Voltage
                Else
                    ' Bridge devices are driven in voltage mode; otherwise the current range is
                    ' picked from the bias size.
                    auxMode = BestBiasRange(_IBias)
                End If

                Select Case devtype
                    Case Application.eDevices.Reader
                        ' The reader mux address depends on the slider type.
                        barx.SafeSwitch(dacChan, cls2xBarG3.eELGPins.Reader, auxMode, 0, 0, 1)
                        If barx.SliderType = 0 Then
                            barx.MuxAddr = 84
                        Else
                            barx.MuxAddr = 50
                        End If
                    Case Application.eDevices.aux
                        barx.SafeSwitch(dacChan, cls2xBarG3.eELGPins.AUX, auxMode, 0, 0, 1)
                        barx.MuxAddr = 153
                    Case Application.eDevices.elga
                        barx.SafeSwitch(dacChan, cls2xBarG3.eELGPins.AUX, auxMode, 0, 0, 1)
                        barx.MuxAddr = 186
                    Case Application.eDevices.elgb
                        barx.SafeSwitch(dacChan, cls2xBarG3.eELGPins.ELGB, auxMode, 0, 0, 1)
                        barx.MuxAddr = 219
                    Case Application.eDevices.elgc
                        barx.SafeSwitch(dacChan, cls2xBarG3.eELGPins.ELGC, auxMode, 0, 0, 1)
                        barx.MuxAddr = 102
                    Case Application.eDevices.elgd
                        barx.SafeSwitch(dacChan, cls2xBarG3.eELGPins.ELGD, auxMode, 0, 0, 1)
                        barx.MuxAddr = 152
                        barx.ISOMuxAddr = 48
                End Select
                ' Keeps aux bias on in read mode for the capture.
                barx.AuxBiasOnInReadMode(dacChan) = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the smallest current range that holds the bias, with each boundary falling to the
    ''' lower range. For example, 3000 uA becomes Current5mA, 20000 uA becomes Current, 25000 uA
    ''' becomes Current20mA and 500 uA becomes Current1mA.
    ''' </summary>
    Private Function BestBiasRange(ByVal biasuA As Single) As cls2xBarG3.EAuxMode
        Dim biasmA As Single = Math.Abs(biasuA / 1000)
        If biasmA > 20 Then
            BestBiasRange = cls2xBarG3.EAuxMode.Current20mA
        ElseIf biasmA > 5 Then
            BestBiasRange = cls2xBarG3.EAuxMode.Current
        ElseIf biasmA > 2 Then
            BestBiasRange = cls2xBarG3.EAuxMode.Current5mA
        Else
            BestBiasRange = cls2xBarG3.EAuxMode.Current1mA
        End If
    End Function

    Private Sub MeasureV(ByVal devtype As Application.eDevices)
        Dim chan As Short
        Dim barx As cls2xBarG3 = qst.Barx2G3Parameters
        If Not qst.QSTHardware.DualChanMode Then
            chan = qst.QSTHardware.MRChannel
            With qst.QSTHardware
                ' With both channels captured, both are read in one call and converted to mV with
                ' per-channel gain and offset. Otherwise only the channels in the chan+1 mask are
                ' read in low gain, and any other MRV entry keeps its previous value.
                If qst.QuasiParameters.CaptureBothChannels Then
                    qst.QSTHardware.TCSplitSelectInput(False)
                    qst.QSTHardware.HReadADCRet(10, 0, MRV(0), MRV(1))
                    MRV(0) = 1000.0 * (MRV(0) / .DCVGain(0) - barx.DCVOffset(0) / 1000.0)
                    MRV(1) = 1000.0 * (MRV(1) / .DCVGain(1) - barx.DCVOffset(1) / 1000.0)
                Else
                    If ((chan + 1) And 1) <> 0 Then MRV(0) = 1000 * .HReadLoGain(0, 10, 0)
                    If ((chan + 1) And 2) <> 0 Then MRV(1) = 1000 * .HReadLoGain(1, 10, 0)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sizes the capture as 2 channels by (FieldBuf length x samples per FIFO step) by cycles: 13
    ''' entries at 256 gives 3328 samples per channel.
    ''' </summary>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByVal Avg As Short, ByRef TotCycle As Short, ByRef pdBuffer(,,) As Single)
        If Not qst.QSTHardware.DualChanMode Then
            Dim fieldCount As Integer = aFieldBuf.GetUpperBound(0) + 1
            ReDim pdBuffer(1, fieldCount * Avg - 1, TotCycle - 1)
        End If
    End Sub

    Private Function SetSampleRate() As Short
        ' SampleTime 2.5 us gives a delay count of 25.
        qst.PatGenBoardParameters.DelayCounterNew = CShort(10 * _SampleTime)
        Dim sampleCount As Short
        If _Samples < 256 Then
            sampleCount = CShort(_Samples)
        Else
            sampleCount = 256
        End If
        ' The sample counter holds count-1, so 256 samples are written as 255. The returned count
        ' is the burst size per FIFO entry that ReDimPDBuffer multiplies by.
        qst.PatGenBoardParameters.SampleCounter = CByte(sampleCount - 1)
        SetSampleRate = sampleCount
    End Function

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return MyBase.GenericCheckRecords(NewDBase, MyTableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        MyBase.RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return 1 + 4 + 16 + 32 + 64
        End Get
    End Property
    Public Overrides Sub RemoveRecord()
        Try

            ' Deletes this Setup's row, then the stress and result-definition records. Clearing
            ' Dbptr makes later store and restore calls no-ops until SetDBase runs again.
            MyBase.GenericRemoveRecord(Dbptr, MyTableName)
            'remove all string parameters
            If Not Stress Is Nothing Then Stress.DeleteStressFromDB()

            ResultDefs.DeleteTestFromDB()
            Dbptr = Nothing
        Catch ex As Exception
            ExceptionHandler("RemoveRecord", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Sub RestoreParameters()
        Dim reader As OleDbDataReader, CrtRec As Boolean = False


        If Not (Dbptr Is Nothing) Then
            Try
                ' Reads this Setup's row. When none exists, a row holding only Setup is inserted
                ' and read back, so the remaining columns come from the table's defaults.
                Dbptr.Open()
                ' Define the SELECT command.
                Dim cmd As New OleDbCommand("SELECT * FROM " & MyTableName & " WHERE Setup=?", Dbptr)
                cmd.Parameters.AddWithValue("Setup", Setup)
                cmd.ExecuteScalar()
                'Execute the SELECT command.
                reader = cmd.ExecuteReader
                If Not reader.Read Then
                    reader.Close()
                    Dim insertCmd As New OleDbCommand("INSERT INTO " & MyTableName & " (Setup) VALUES (?)", Dbptr)
                    insertCmd.Parameters.AddWithValue("Setup", Setup)
                    insertCmd.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                    reader = cmd.ExecuteReader
                    reader.Read()
                End If

                If Not reader Is Nothing Then
                    ' Retrieve and display the results.
                    _Field = CStr(reader("Field"))
                    _Samples = CInt(reader("Samples"))
                    XAxis = CByte(reader("XAxis"))
                    YAxis = CByte(reader("YAxis"))
                    _DiscardSamples = CShort(reader("DiscardSamples"))
                    _SampleTime = CSng(reader("SampleTime"))
                    _Device = CShort(reader("DeviceType"))
                    _DevicelName = CStr(reader("DeviceName"))
                    _IBias = CSng(reader("iBias"))
                    MeasureRange = CSng(reader("MeasRange"))
                    FirstPtDelay = CSng(reader("FirstPtDelay"))
                    StressAfterDeviceSelect = CBool(reader("StressAfterDeviceSelect"))
                    BridgeCircuit = CBool(reader("BridgeCircuit"))
                    _vBias = CSng(reader("VBias"))
                    _MRChan = CType(CShort(reader("MRChan")), eMRChan)


                    ' When the stored device cannot be matched to the current channel list, CrtRec
                    ' is set so the row is rewritten after the connection closes.
                    If ReMatchChnlType(_Device, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID) = False Then
                        CrtRec = True
                    End If
                End If

                ' make connections to stress
                Stress.RestoreParameters(TestID, Setup)
                ResultDefs.RestoreParameters()

                ResultDefs.FillColResultNames(Me.colResultNames)
                MyBase.RaiseRestoreParams()

            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
                ' StoreParameters opens the connection itself, so it runs only after the Close
                ' above.
                If CrtRec Then StoreParameters()
            End Try

        End If
    End Sub

    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        ' Ridx is 1-based; series cycle through VividColors, so Ridx 1 takes the first color.
        cl = VividColors((Ridx - 1) Mod (VividColors.Length))
        LineType = 0
    End Sub

    Public Overrides Sub RunTest()

        Dim i As Integer, rn As New ResultNet, stwatch As New CStopWatchMM, VoltBuf() As Double = Nothing
        Dim FieldBuffer() As Single = Nothing, timeVals() As Single = Nothing, Fic As Single, SavedMRChannel As Short
        Dim SweepFieldPolarity As Short, MeasrangeRestore As Short, NonSlctChan As Short, SlctChan As Short
        Dim DualChanMode As Boolean, IBiasVals(1) As Double, nchan As Short, sensorChan As Short
        Dim RestoreMR As Boolean
        Dim SavedDevice As Application.eDevices
        Dim SavedDeviceName As String

        'storing to temporary variables to switch back at end of RunTest()
        If CheckMuxMode(_Device, 6, _DevicelName, ErrModID, RestoreMR) Then

            SavedDevice = _Device
            SavedDeviceName = qst.ChannelManager.CurrentCustomChannel
            Try
                If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub
                stwatch.Reset()
                ' Normalization is initialized and its adaptive parameters are fetched before any
                ' measurement.
                qst.Normalization.InitTest2(TestID)
                'will get the adaptive param for all possible sweep field polarities
                qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

                ' Both channels are measured together only when capture of both is requested and
                ' the hardware is not already in dual-channel mode; HSA testers never do so.
                DualChanMode = (qst.QuasiParameters.CaptureBothChannels And Not qst.Hardware.DualChanMode)
                If qst.SystemParameters.TesterConfig = CONFIGHSA Then DualChanMode = False

                'adding columns
                With rn.Data.Columns
                    ' Columns: chosen X label, then field (or sample number when X is field), then
                    ' amplitude in the current Y units.
                    .Clear()
                    .Add(XAxisString(_XAxis))
                    If _XAxis = eXaxis.eField Then .Add(XAxisString(eXaxis.eSample)) Else .Add(XAxisString(eXaxis.eField))


                    .Add("Amp" & " (" & YAxisUnitsStr(_YAxis) & ")")
                End With
                Try
                    'storing it to be restored at the end
                    nchan = MRChan
                    sensorChan = qst.QSTHardware.MRChannel
                    ' A disabled forced channel raises an error that is logged and sets AbortTest
                    ' rather than leaving RunTest.
                    Select Case MRChan
                        Case eMRChan.CH0
                            If Not qst.Barx2G3Parameters.ChannelEnabled(0) Then Throw New Exception("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                            qst.QSTHardware.MRChannel = MR1
                        Case eMRChan.CH1
                            If qst.Barx2G3Parameters.ChannelEnabled(1) = False Then Throw New Exception("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                            qst.QSTHardware.MRChannel = MR2
                        Case eMRChan.Selected
                    End Select
                Catch ex2 As Exception
                    ExceptionHandler("RunTest", ex2, ErrModID)
                    AbortTest = True
                End Try

                'setting non-selected and selected channel numbers
                Select Case qst.SystemParameters.MRChannel
                    Case 0 : SlctChan = 0 : NonSlctChan = 1
                    Case 1 : SlctChan = 1 : NonSlctChan = 0
                End Select

                RemoveBleedOff = UTILS.BleedOffRemovalFunction

                'For Barx2 series and all dual channel operation there won't be
                'a non-selected channel BaseAmp and BaseRes
                If Not qst.Hardware.DualChanMode Then
                    BaseAmp(NonSlctChan) = 0
                    BaseRes(NonSlctChan) = 1
                End If
                If qst.OptionsParameters.AutoClearResults Then ClearResults()

                ' Stress state is stored here and restored in Finally.
                Stress.RunStress2(clsStress.StressMode.strStoreParams) 'perform a continuous stress 
                ' Field before the test, written back in Finally.
                Fic = qst.Hardware.GetField(0)

                SavedMRChannel = qst.Hardware.MRChannel

                'wait for the preheat to finish
                While qst.GetMainModNew.tmrPreHeatEnabled
                    System.Windows.Forms.Application.DoEvents()
                End While

                If RestoreMR Then
                    _Device = eDevices.aux
                    qst.ChannelManager.CurrentCustomChannel = _DevicelName

                End If

                UTILS.SetStatusMessage("Running " & TestID)

                ' StressAfterDeviceSelect decides whether the stress runs before device selection
                ' or after the bias is applied.
                If StressAfterDeviceSelect = False Then
                    'wait here for stress to complete
                    Stress.RunStress2(clsStress.StressMode.strRunStress)
                End If

                Dim firstField As Single

                MeasrangeRestore = -1

                ' Field value of the first pattern entry, set on the hardware before the sweep
                ' starts.
                firstField = Single.Parse(UTILS.ParseNext(_Field.Split(";"c)(0), "/"))

                If qst.QSTHardware.DualChanMode = False Then
                    ' MeasrangeRestore starts at -1, so this call saves the current gain into it
                    ' for the restore near the end.
                    SelectMeasRange(MeasrangeRestore)

                    SelectDeviceUnderTest(_Device, False, BridgeCircuit)
                    'setting the bias current
                    If DualChanMode Then
                        ' Mask value 2 biases both channels.
                        SetIBias(CShort(2))
                    Else
                        SetIBias(SlctChan)

                    End If

                    If StressAfterDeviceSelect = True Then
                        'wait here for stress to complete
                        Stress.RunStress2(clsStress.StressMode.strRunStress)
                    End If


                    ' delay for the settle time of the device
                    'don't wait if delay is zero
                    If FirstPtDelay > 0 Then
                        fPtDelay.Reset()

                        ' Settle wait; the abort flag ends it early.
                        While Not AbortTest And fPtDelay.ElapsedTimems < _FirstPtDelay
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    End If

                    'Measure the MR voltage
                    MeasureV(_Device)

                    If Not qst.Hardware.DualChanMode Then
                        ' Offsets are adjusted without touching the field, and the previous skip
                        ' flag is put back afterwards.
                        Dim preAdjVal As Boolean = qst.QSTHardware.SkipFieldinAdjustoffset
                        qst.QSTHardware.SkipFieldinAdjustoffset = True
                        qst.QSTHardware.AdjustOffsetSmart(2, False)
                        qst.QSTHardware.SkipFieldinAdjustoffset = preAdjVal
                        ' Baseline amplitude for both channels, read on the low-range input when
                        ' the range is below 100 mV.
                        qst.QSTHardware.HReadAmpDual(100, IBiasVals(0), IBiasVals(1), MeasureRange < LowRangeThreshold)

                        ' The baseline sign follows each channel's bias sign.
                        If qst.QSTHardware.GetBias(0) < 0 Then IBiasVals(0) = -IBiasVals(0)
                        If qst.QSTHardware.GetBias(1) < 0 Then IBiasVals(1) = -IBiasVals(1)
                        BaseAmp(SlctChan) = 1000000 * IBiasVals(SlctChan)
                        BaseAmp(NonSlctChan) = 1000000 * IBiasVals(NonSlctChan)
                    End If

                    'setting the first field point
                    qst.QSTHardware.SetField(qst.QSTHardware.FieldChannel, firstField)

                End If

                'restoring the default type of device
                If RestoreMR Then _Device = SavedDevice

                'update the results and hookup the stresses too
                rn.AddParameters(colParameters)
                rn.AddStressParameters(Stress, Stress.ID)
                colResults.Insert(0, rn)

                If RestoreMR Then _Device = eDevices.aux

                If Not qst.QSTHardware.DualChanMode Then
                    ' Both MR channels are captured at once when there is no pin mux or the pin
                    ' mux is in 4-channel mode.
                    If (qst.QSTHardware.TesterConfig <> CONFIGHSA) AndAlso (Not qst.Barx2G3Parameters.PinMuxPresent) Then
                        qst.QSTHardware.MRChannel = MR1MR2
                    End If


                    If qst.Barx2G3Parameters.PinMuxPresent Then
                        If qst.Barx2G3Parameters.PinMux.State = iPinMuxControl.MuxState.Mux_4Chan _
                        Then
                            qst.QSTHardware.MRChannel = MR1MR2
                        End If
                    End If
                    SweepFieldPolarity = qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead)
                    ' Order matters: the pattern sets FieldBuf, the sample rate sets the burst
                    ' size, and both size pdBuffer before capture and scaling.
                    GenerateFieldPattern(FieldBuf, SweepFieldPolarity)
                    Dim SampleCounterRestore As Short = SetSampleRate()

                    Call ReDimPDBuffer(FieldBuf, SampleCounterRestore, 1, pdBuffer)

                    qst.QSTHardware.TCSplitSelectInput((MeasureRange < LowRangeThreshold))
                    qst.QSTHardware.TCSplitCaptureWaveform(pdBuffer, 1, 1)
                    qst.QSTHardware.TCSplitScaleWaveform2(pdBuffer, 0, MeasureRange < LowRangeThreshold)
                    'restoring the channel selection flags
                    qst.Hardware.MRChannel = SavedMRChannel
                End If

                ExtractX(FieldBuf, 0, pdBuffer, FieldBuffer, VoltBuf)

                ' Resistance from DC voltage and bias: 50 mV at 100 uA gives 1000*50/100 = 500
                ' Ohm. A zero bias divides by zero.
                BaseRes(SlctChan) = 1000.0 * MRV(SlctChan) / _IBias
                RescaleY(VoltBuf, BaseAmp(SlctChan), BaseRes(SlctChan))

                'restoring the original settings
                If Not qst.QSTHardware.DualChanMode Then
                    ' Restores the saved gain and the pins, mux and bias snapshot taken before the
                    ' measurement.
                    Call SelectMeasRange(MeasrangeRestore)
                    Call SelectDeviceUnderTest(_Device, True, False)
                End If

                rn.Data.Rows.Clear()
                If _XAxis = eXaxis.eSample Then
                    With rn.Data
                        For i = 0 To FieldBuffer.GetUpperBound(0)
                            ' Sample numbers count only the samples kept after discards, starting
                            ' at 1.
                            .Rows.Add(1 + i, FieldBuffer(i), VoltBuf(i))
                        Next
                    End With
                ElseIf _XAxis = eXaxis.emS Then 'scale x-axis
                    Call RescaleX(pdBuffer, timeVals)
                    With rn.Data
                        For i = 0 To FieldBuffer.GetUpperBound(0)
                            .Rows.Add(timeVals(i), FieldBuffer(i), VoltBuf(i))
                        Next
                    End With
                Else
                    With rn.Data
                        For i = 0 To FieldBuffer.GetUpperBound(0)
                            .Rows.Add(FieldBuffer(i), 1 + i, VoltBuf(i))
                        Next
                    End With
                End If

                With ResultDefs
                    .AddNativeResult(rn, myNV.amp, 0, 1)
                End With

                ' Fills the statistics row; the skewness, kurtosis and KSL calls below read values
                ' from it, so they must follow this call.
                rn.CalcStats2(True, 2)
                RaiseNewDataAvailable(colResults.Count, 2, -1)

                Dim rmsVal As Double

                If ResultDefs.NativeResultsEnabled(myNV.ampRMS) = True Then
                    ' RMS about zero of the rescaled samples, not about the mean: 3 and 4 give
                    ' sqrt((9+16)/2), about 3.54.
                    For i = 0 To VoltBuf.GetUpperBound(0)
                        rmsVal += VoltBuf(i) ^ 2
                    Next
                    rmsVal = Math.Sqrt(rmsVal / (VoltBuf.GetUpperBound(0) + 1))
                    rn.AddResult2(myNV.ampRMS, Math.Round(rmsVal, 3), 1, False)
                End If

                With ResultDefs
                    .AddNativeResult(rn, myNV.Voltage, Math.Round(MRV(SlctChan), 3), 1)
                    .AddNativeResult(rn, myNV.Current, Math.Round(_IBias, 3), 1)
                    ' Resistance is passed through the bleed-off function and formatted with two
                    ' decimals.
                    .AddNativeResult(rn, myNV.Res, RemoveBleedOff(BaseRes(SlctChan)).ToString("F2"), 1)


                    If ResultDefs.NativeResultsEnabled(myNV.Skew) = True Then
                        rn.AddResult2(myNV.Skew, Math.Round(modMain.CalculateSkewness(VoltBuf, CDbl(rn.Results.Rows(0)(1)), CDbl(rn.Results.Rows(0)(5))), 3), 1, False)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNV.Kurt) = True Then
                        rn.AddResult2(myNV.Kurt, Math.Round(modMain.CalculateKurtosis(VoltBuf, CDbl(rn.Results.Rows(0)(1)), CDbl(rn.Results.Rows(0)(5))), 3), 1, False)
                    End If

                    If ResultDefs.NativeResultsEnabled(myNV.Ksl) = True Then
                        rn.AddResult2(myNV.Ksl, Math.Round(modMain.CalculateKSL(VoltBuf, CDbl(rn.Results.Rows(0)(1)), CDbl(rn.Results.Rows(0)(5))), 3), 1, False)
                    End If

                    ' The overflow flag is judged on the DC voltage MRV, not on the captured
                    ' samples.
                    .AddNativeResult(rn, myNV.OF, CheckOverflow(MRV(SlctChan)), 1)

                    ' Results are trimmed before being added to the normalization record.
                    ResultDefs.TrimResults(rn)
                    qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rn)

                End With

                RaiseNewResultsAvailable(New Integer() {0})
                qst.GradingParameters.GradeTestNet2(Me, 0)
                rn.AddInfo2(Me, stwatch.ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)
                RaiseNewInfoAvailable()

                ' Results are logged only when the test was not aborted and production mode is
                ' off.
                If Not qst.QuasiParameters.AbortTest AndAlso Not qst.QuasiParameters.ProductionMode Then qst.QuasiParameters.LogResults2(Me, 0)

            Catch ex As Exception
                ExceptionHandler("RunTest", ex, ErrModID)
            Finally

                ' Cleanup runs on every exit from the Try: stress, field, MR channel, progress,
                ' status text, MRChan and the custom channel are restored.
                Stress.RunStress2(clsStress.StressMode.strrestoreparams)
                'in the case of fast field the field may not be left as the reference field
                'changing that to the fic in case of exit by  user or an error code
                qst.Hardware.SetField(0, Fic)
                qst.Hardware.MRChannel = SavedMRChannel

                qst.QstStatus.Progress = 0
                UTILS.SetStatusMessage("")
                ' restore the channel value to the one storered
                MRChan = CType(nchan, eMRChan)
                qst.QSTHardware.MRChannel = sensorChan

                If RestoreMR Then
                    _Device = SavedDevice
                    qst.ChannelManager.CurrentCustomChannel = SavedDeviceName
                End If

            End Try

        End If

    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            ' Setup and test ID are handed to stress and result definitions before their own
            ' SetDBase, so they bind to this test's records.
            MyBase.GenericSetDBase(Dbptr, NewDBase)

            'Adapt stress objects
            Stress.OwnerSetupNumber = Setup
            Stress.OwnerTestID = TestID
            Stress.SetDBase(NewDBase)

            ResultDefs.OwnerSetupNumber = Setup
            ResultDefs.OwnerTestID = TestID

            ResultDefs.SetDBase(NewDBase)

        Catch ex As Exception
            ExceptionHandler("SetDBase", ex, ErrModID)
        End Try

    End Sub

    Public Overrides Sub StoreParameters()
        If Not Dbptr Is Nothing Then
            Dim MyTable As New DataTable
            ' Selects this Setup's row; the bracket quoting lets the command builder quote column
            ' names in the commands it generates.
            Dim da As New OleDbDataAdapter("SELECT * FROM " & MyTableName & " WHERE Setup=?", Dbptr)
            da.SelectCommand.Parameters.AddWithValue("Setup", Setup)
            Dim MyCB As New OleDbCommandBuilder(da)
            MyCB.QuotePrefix = "["
            MyCB.QuoteSuffix = "]"

            Try

                Dbptr.Open()
                'build the necessary commands
                ' MyCB.GetUpdateCommand returns an SQLUpdateCommand that contains
                ' the SQL code for updating a record.
                da.UpdateCommand = MyCB.GetUpdateCommand
                ' Get the corresponding datarow in the table
                If da.Fill(MyTable) = 0 Then
                    'The record has not been already added
                    ' add a new record
                    MyTable.Rows.Add()
                End If

                'fill-in with the values from variables
                MyTable.Rows(0)("Samples") = Samples
                MyTable.Rows(0)("Field") = _Field
                MyTable.Rows(0)("Setup") = Setup
                MyTable.Rows(0)("XAxis") = XAxis
                MyTable.Rows(0)("YAxis") = YAxis

                MyTable.Rows(0)("DiscardSamples") = _DiscardSamples
                MyTable.Rows(0)("SampleTime") = _SampleTime

                MyTable.Rows(0)("DeviceType") = _Device
                MyTable.Rows(0)("DeviceName") = _DevicelName
                MyTable.Rows(0)("iBias") = _IBias

                MyTable.Rows(0)("MeasRange") = MeasureRange
                MyTable.Rows(0)("FirstPtDelay") = _FirstPtDelay
                MyTable.Rows(0)("StressAfterDeviceSelect") = StressAfterDeviceSelect
                MyTable.Rows(0)("BridgeCircuit") = BridgeCircuit
                MyTable.Rows(0)("VBias") = _vBias
                MyTable.Rows(0)("MRChan") = _MRChan

            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModID)
            End Try

            ' Runs even if filling the row failed, so Update may write a partly filled row. The
            ' connection is closed in this block's Finally.
            Try
                da.Update(MyTable)

                ' make connections to stress
                Stress.StoreParametersNew(TestID, Setup)
                ResultDefs.StoreParameters()

            Catch ex As Exception
                ExceptionHandler("StoreParameters2", ex, ErrModID)
            Finally
                If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    Private Function ibiasCond(ByVal v As Object) As String
        ' Shows IBias only outside bridge mode and NaN otherwise; vbiasCond does the reverse, so
        ' exactly one bias shows a number.
        If Not BridgeCircuit Then ibiasCond = iBias.ToString("F1") Else ibiasCond = Single.NaN.ToString
    End Function


    Private Function vbiasCond(ByVal v As Object) As String
        If Not BridgeCircuit Then vbiasCond = Single.NaN.ToString Else vbiasCond = VBias.ToString("F1")
    End Function

    Public Sub RebuildChannels()
        ' Refills mvarChnlTypes and MuxChnlTypes, which the DeviceType setter, DeviceTypeStr and
        ' RestoreParameters use.
        modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
    End Sub
End Class
