' Runs a DC noise test on a biased device. It applies a VBias voltage and measures the device's DC
' voltage and current, choosing a current range from that reading. It then steps the field through
' the pattern in Field while capturing a block of samples at each step. RunTest drives the whole
' sequence: SetVBias, MeasureV and MeasureI fill the shared MRI/MRV arrays, and
' GenerateFieldPattern, SetSampleRate and ReDimPDBuffer prepare FieldBuf and pdBuffer for capture.
' ExtractX, RescaleX and VBiasRescaleY then turn the capture into rows and statistics. Settings
' live in one database row per Setup, read by RestoreParameters and written by StoreParameters,
' and all hardware state changed by RunTest is put back in its Finally block.
Imports System.Data.OleDb
Imports System.Drawing
Imports Quasi97

Public Class clsDCNoiseVBias
    Inherits Quasi97.clsQSTTestNET

#Region "DB specifics"
    ''' <summary>
    ''' Set by GenericSetDBase in SetDBase. RestoreParameters and StoreParameters open and close it
    ''' themselves, and both do nothing while it is Nothing.
    ''' </summary>
    Dim Dbptr As OleDbConnection
    Const ErrModID = "clsDCNoiseVBias: "

    ''' <summary>
    ''' Every query filters this table on Setup, so each setup number maps to at most one parameter
    ''' row.
    ''' </summary>
    Dim myTableName As String = "DCNoiseVBias_MagSNSR"
#End Region

#Region "Member Variables"
    ''' <summary>
    ''' Stays Nothing until RunTest assigns it. VBiasRescaleY (Ohm axis) and the Res result both
    ''' invoke it, so they can only run after that assignment.
    ''' </summary>
    Dim RemoveBleedOff As UTILS.dRemoveBleedOff = Nothing
    ''' <summary>
    ''' RunTest drives this in a fixed order: store parameters, run the stress, then restore
    ''' parameters in its Finally block.
    ''' </summary>
    Public Stress As Quasi97.clsStress = New Quasi97.clsStress With {.ID = "Stress"}

    ''' <summary>
    ''' The values index XAxisString, so the order here must match that array.
    ''' </summary>
    Private Enum eXaxis As Byte
        eSample = 0
        ems = 1
        eField = 2
    End Enum

    ''' <summary>
    ''' The values index YAxisUnitsStr ("uA", "uA*", "Ohm", "mV*"), so the order must match.
    ''' </summary>
    Private Enum eYAxis As Byte
        uA = 0
        absuA = 1
        Ohm = 2
        mV4Pt = 3
    End Enum

    ''' <summary>
    ''' S_NC through S_WRITERdn count 0 to 7, while the three Sense members are 16, 32 and 48, so
    ''' they sit above the low three bits and never collide with the first group.
    ''' </summary>
    Enum ISOCOMBO As Short
        S_NC = 0
        S_DFH
        S_WRITERup
        S_ELGA
        S_ELGB
        S_ELGC
        S_ELGD
        S_WRITERdn
        DFHSense = 16
        ELGSense = 32
        NCSense = 48
    End Enum

    ''' <summary>
    ''' In RunTest, CH0 switches the hardware to MR1 and CH1 to MR2, while Selected leaves the
    ''' current hardware channel in place.
    ''' </summary>
    Enum eMRChan As Short
        Selected = 0 'Measure on the selected channel
        CH0
        CH1
    End Enum

    ''' <summary>
    ''' The constructor registers the native results here. UpdateResultUnits later renames entries 0
    ''' and 1, so amp and ampRMS must stay the first two registered.
    ''' </summary>
    Public WithEvents ResDef As Quasi97.clsResultsDefinition
    ''' <summary>
    ''' Compared with MeasureRange (uA) to put the splitter and HReadAmpDual into low mode. It is
    ''' separate from ISOLowRangeThreshold, which decides the two-pass range selection.
    ''' </summary>
    Const LowRangeThreshold As Single = 5

    Dim xVals() As Single, yVals() As Single
    ''' <summary>
    ''' Indexed as (channel, sample, cycle). ReDimPDBuffer sizes it and TCSplitCaptureWaveform fills
    ''' it.
    ''' </summary>
    Dim pdBuffer(,,) As Single
    Dim BaseAmpNotChan As Single
    Dim BaseResNotChan As Single
    ''' <summary>
    ''' Per-channel readings: MRI comes from MeasureI and MRV from MeasureV, in mV. RunTest reports
    ''' 1000 × MRI as the uA current, so MRI is in mA, and MRV/MRI gives ohms.
    ''' </summary>
    Dim MRI(1) As Single, MRV(1) As Single
    ''' <summary>
    ''' Passed to VBiasSelectDeviceUnderTest with False before the measurement and with True
    ''' afterwards to undo the selection.
    ''' </summary>
    Dim SavedVals As UTILS.ELGSaveT
    ''' <summary>
    ''' Holds the VB3_DAC2 and VB4_DAC3 bias values that SetVBias saves before overwriting them.
    ''' </summary>
    Dim SavedVB(1) As Single
    ''' <summary>
    ''' BaseAmp holds the baseline amplitude per channel (1e6 × the HReadAmpDual reading), indexed
    ''' by SelSen0/SelSen1. BaseRes is derived from VBias and MRI after capture.
    ''' </summary>
    Dim BaseAmp(1) As Double, BaseRes(1) As Double
    ''' <summary>
    ''' Field values written to the FIFO: one entry per 256-sample burst of each field step, plus a
    ''' final entry that returns to the starting field.
    ''' </summary>
    Dim FieldBuf() As Double

    ''' <summary>
    ''' Holds the result names. amp and ampRMS get a unit suffix from UpdateResultUnits; the rest
    ''' stay fixed and are used as keys when results are added.
    ''' </summary>
    Private Class NV
        Public amp As String = "Amp"
        Public ampRMS As String = "Amp rms"
        Public Current As String = "Current (uA)"
        Public Voltage As String = "Voltage (mV)"
        Public Res As String = "Resistance (Ohm)"
        Public TwoPtRes As String = "2Pt Resistance (Ohm)"
        Public Skew As String = "Skewness"
        Public Kurt As String = "Kurtosis"
        Public Ksl As String = "KSL"
        Public [OF] As String = "Overflow"
    End Class

    Dim myNV As New NV

    ''' <summary>
    ''' The Samples setter keeps any value of 256 or more as a multiple of 256, which is also what
    ''' SetSampleRate and ExtractX assume.
    ''' </summary>
    Dim _Samples As Integer = 1024
    ''' <summary>
    ''' The format is "value[/step];value[/step]..." in Oe. The Field setter normalises it and
    ''' GenerateFieldPattern parses it.
    ''' </summary>
    Dim _Field As String = "100"

    ''' <summary>
    ''' Used in uA. It picks the measurement range and low/high splitter mode, and is the limit
    ''' CheckOverflow tests against.
    ''' </summary>
    Public Property MeasureRange As Single = 1000

    Public Property MRChan As eMRChan
        Get
            Return _MRChan
        End Get
        Set(value As eMRChan)
            _MRChan = value
        End Set
    End Property

    Public Property YAxis As Byte
        Get
            Return _YAxis
        End Get
        Set(value As Byte)
            ' Values above 3 are ignored, but the unit refresh below still runs. The refresh needs
            ' ResDef, which the constructor creates.
            If value >= 0 And value <= 3 Then _YAxis = value
            UpdateResultUnits()
            ResDef.FillColResultNames(colResultNames)
        End Set
    End Property

    Public Property XAxis As Byte
        Get
            Return _XAxis
        End Get
        Set(value As Byte)
            ' Values above 2 are ignored and the previous axis is kept.
            If value >= 0 And value <= 2 Then _XAxis = value
        End Set
    End Property
    Property VBias As Single
        Get
            Return _VBias
        End Get
        Set(value As Single)
            ' A value whose magnitude exceeds the VB3_DAC2 limit in isolation-amplifier mode is
            ' dropped, and the old bias stays. SetVBias later applies the same value to both DACs.
            If Math.Abs(value) <= qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.VB3_DAC2, cls2xBarG3.EAuxMode.ebytIsoAmplifier) Then _VBias = value
        End Set
    End Property
    Property SampleTime As Single
        Get
            Return _SampleTime
        End Get
        Set(value As Single)
            ' SetSampleRate writes 10 × SampleTime to DelayCounterNew, so this range keeps the
            ' counter between 0 and 255 (25.5 → 255).
            If value >= 0 And value <= 25.5 Then
                _SampleTime = value
            End If
        End Set
    End Property

    Dim _DiscardSamples As Short

    ''' <summary>
    ''' Not validated. ExtractX skips this many samples at the start of every field step, leaving
    ''' Samples − DiscardSamples points per step.
    ''' </summary>
    Property DiscardSamples As Short
        Get
            Return _DiscardSamples
        End Get
        Set(value As Short)
            _DiscardSamples = value
        End Set
    End Property

    Property DeviceType As Application.eDevices
        Get
            Return _Device
        End Get
        Set(value As Application.eDevices)
            ' Only an index inside ChannelTypes is accepted, and DeviceName then follows the list
            ' entry for it.
            If value >= 0 And value <= ChannelTypes.Length - 1 Then
                _Device = value
                DeviceName = ChannelTypes(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' RestoreParameters passes this stored name to ReMatchChnlType to re-find the device index
    ''' when the channel list changes.
    ''' </summary>
    Property DeviceName As String
        Set(value As String)
            _DevicelName = value
        End Set
        Get
            Return _DevicelName
        End Get
    End Property

    ''' <summary>
    ''' Filled by RebuildChannels. The constructor calls that first, so the DeviceType setter has a
    ''' list to check against.
    ''' </summary>
    Private mvarChnlTypes() As String
    Public ReadOnly Property ChannelTypes() As String()
        Get
            Return mvarChnlTypes
        End Get
    End Property

    ''' <summary>
    ''' Registered as the display formatter for the Device parameter, turning the stored index into
    ''' its channel name.
    ''' </summary>
    Function DeviceTypeStr(dt) As String
        Return mvarChnlTypes(dt)
    End Function

    Property Samples As Integer
        Get
            Return _Samples
        End Get
        Set(value As Integer)
            ' Accepts 1 to 16000. Below 256 the value is kept exactly; otherwise it is rounded up
            ' to the next multiple of 256, e.g. 300 → 256 × (1 + 299 \ 256) = 512, while 256 and
            ' 1024 stay unchanged.
            If ValidateItem(value, 1, 16000, "Samples") Then
                If value < 256 Then
                    _Samples = value
                Else
                    _Samples = 256 * (1 + (value - 1) \ 256)
                End If
            End If
        End Set
    End Property

    Property Field As String
        Get
            Return _Field
        End Get
        Set(value As String)
            ' Each ";" entry is a field value with an optional "/step".
            Dim f As String() = value.Split(";")
            ' A trailing ";" leaves an empty last element, which is dropped when there is more
            ' than one, e.g. "100;200;" → {"100","200"}.
            If f.GetUpperBound(0) > 0 And f(f.GetUpperBound(0)) = "" Then
                ReDim Preserve f(f.GetUpperBound(0) - 1)
            End If
            ' With field patterns disabled, only the first entry survives.
            If Not GEnableFieldPattern Then ReDim Preserve f(0)

            Dim v As String = ""
            Dim vals() As String
            ' Rebuilds a normalised string and stops at the first invalid value, keeping the
            ' entries before it: "100/5;X", with X rejected, becomes "100/5".
            For i As Short = 0 To f.GetUpperBound(0)
                vals = f(i).Split("/")
                If Not ValidateField(myVal(vals(0))) Then Exit For
                v &= myVal(vals(0))
                If vals.GetUpperBound(0) > 0 Then
                    ' A step outside 0.01–50 Oe keeps the value without its step and ends parsing,
                    ' e.g. "100/80" → "100".
                    If Not ValidateItem(myVal(vals(1)), 0.01, 50, "Field step") Then
                        v += ";"
                        Exit For
                    End If
                    v += "/" & myVal(vals(1))
                End If
                v += ";"
            Next
            ' Trims the trailing ";". If even the first value failed, v is empty and the previous
            ' Field is kept.
            If v <> "" Then _Field = v.Substring(0, v.Length - 1)
        End Set
    End Property

    ''' <summary>
    ''' Returns "1" when the current in uA (1000 × maxI) is above 95% of MeasureRange. For example,
    ''' with MeasureRange 1000, maxI 0.96 gives 960 &gt; 950 → "1", and 0.9 gives "0".
    ''' </summary>
    Private Function CheckOverflow(ByRef maxI As Single) As String
        Dim vers As String = "0"
        If Math.Abs(1000 * maxI) > Math.Abs(0.95 * MeasureRange) Then
            vers = "1"
        End If
        Return vers
    End Function

    ''' <summary>
    ''' chan selects 0, 1 or both (2). The tests on chan + 1 map these to bit masks 1, 2 and 3, so
    ''' chan 2 sets both bits.
    ''' </summary>
    Private Sub MeasureI(ByRef chan As Short, ByRef MRIRet() As Single)
        'MRIRet = Array of results
        'chan = value of channel to be measured
        Dim barxg3 As cls2xBarG3 = qst.Barx2G3Parameters
        Dim MRIV(1) As Single 'Array of readings
        Dim q As QST2001Plus = qst.QSTHardware
        Dim mc As Short
        ' The dual read routes both channels through the ADC together with MR1MR2, then puts the
        ' previous MRChannel back.
        If chan = 2 Then
            qst.QSTHardware.TCSplitSelectInput(False)
            mc = qst.QSTHardware.MRChannel
            qst.QSTHardware.MRChannel = MR1MR2

            qst.QSTHardware.HReadADCRet(10, 0, MRIV(0), MRIV(1))
            ' Converts the raw reading to volts with the DC gain, then subtracts the DC offset and
            ' the isolation amplifier offset, both scaled by 1/1000 into the same unit.
            MRIV(0) = MRIV(0) / q.DCVGain(0) - barxg3.DCVOffset(0) / 1000 - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(0)
            MRIV(1) = MRIV(1) / q.DCVGain(1) - barxg3.DCVOffset(1) / 1000 - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(1)
            qst.QSTHardware.MRChannel = mc
        Else
            ' Single-channel path. The channel not requested keeps 0 in MRIV.
            If chan + 1 And 1 Then MRIV(0) = q.HReadLoGain(0, 10, 0) - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(0)
            If chan + 1 And 2 Then MRIV(1) = q.HReadLoGain(1, 10, 0) - 0.001F * qst.Barx2G3Parameters.ISOAmpOffset(1)
        End If
        ' Only the requested elements of MRIRet are written; for RunTest's MRI, the other element
        ' keeps its earlier value.
        If chan + 1 And 1 Then MRIRet(0) = 1000 * MRIV(0) / qst.Barx2G3Parameters.ISOMeasureGain(0)
        If chan + 1 And 2 Then MRIRet(1) = 1000 * MRIV(1) / qst.Barx2G3Parameters.ISOMeasureGain(1)

        ' A zero reading is replaced by 0.00001 so the later VBias/MRI and MRV/MRI divisions never
        ' divide by zero.
        If MRIRet(0) = 0 Then MRIRet(0) = 0.00001
        If MRIRet(1) = 0 Then MRIRet(1) = 0.00001
        q = Nothing
    End Sub


    'Store the original Vbiases for restore
    'set the VBias value that the user entered for the test
    'or restore the value that was saved
    Private Sub SetVBias(ByRef chan As Short, Optional ByRef doRestore As Boolean = False)
        ' Without doRestore, it saves both aux biases and then writes _VBias to the DACs picked by
        ' chan's bits. With doRestore, it writes the saved pair back, which is only meaningful
        ' after a saving call.
        Dim vb(1) As Single
        Dim barxg3 As cls2xBarG3 = qst.Barx2G3Parameters
        If Not doRestore Then
            SavedVB(0) = barxg3.AuxBias(cls2xBarG3.eDACCHAN.VB3_DAC2)
            SavedVB(1) = barxg3.AuxBias(cls2xBarG3.eDACCHAN.VB4_DAC3)
            vb(0) = _VBias
            vb(1) = vb(0)
        Else
            vb(0) = SavedVB(0)
            vb(1) = SavedVB(1)
        End If
        ' Uses the same chan + 1 bit mapping as MeasureI: 0 → VB3_DAC2 only, 1 → VB4_DAC3 only, 2
        ' → both.
        If chan + 1 And 1 Then barxg3.AuxBias(cls2xBarG3.eDACCHAN.VB3_DAC2) = vb(0)
        If chan + 1 And 2 Then barxg3.AuxBias(cls2xBarG3.eDACCHAN.VB4_DAC3) = vb(1)
    End Sub

    'MEASuRE Voltage
    Private Sub MeasureV(ByVal devtype As Application.eDevices)
        If Not qst.QSTHardware.DualChanMode Then 'Measure Voltage works only in single channel mode
            Dim b As cls2xBarG3 = qst.Barx2G3Parameters 'Prepare to select the correct resistance combinations default
            Dim mc As Short = qst.QSTHardware.MRChannel
            Dim mx As Short
            Dim msic As Short
            ' Sets the mux for the voltage reading. mx and msic are written back into MuxAddr and
            ' ISOMuxAddr at the end.
            VBiasSetMuxforVMeasure(devtype, mx, msic) 'Set the Mux Chip select addresses

            'get the resistance used and save it
            Dim ResistanceGainSelect As Short = b.ResistanceGainSelect
            ' Picks the resistance gain from |VBias| in mV: 50 → 3, 150 → 2, 500 → 1, 1500 → 0,
            ' 3000 or more → 4. The previous setting is restored once the reading is taken.
            Dim vb As Single = Math.Abs(_VBias) 'Sets Voltage in mV
            If vb >= 3000 Then 'set max resistance
                b.ResistanceGainSelect = 4 'Select ringpot bit
            ElseIf vb >= 1000 Then
                b.ResistanceGainSelect = 0
            ElseIf vb >= 300 Then
                b.ResistanceGainSelect = 1
            ElseIf vb >= 100 Then
                b.ResistanceGainSelect = 2
            Else
                b.ResistanceGainSelect = 3 'set min resistance
            End If
            Dim q As QST2001Plus = qst.QSTHardware
            ' When both channels are captured, one ADC read fills both MRV entries in mV after
            ' gain and offset correction.
            If qst.QuasiParameters.CaptureBothChannels Then 'dual probe resistance
                qst.QSTHardware.TCSplitSelectInput(False)
                qst.QSTHardware.HReadADCRet(10, 0, MRV(0), MRV(1))
                MRV(0) = 1000 * (MRV(0) / q.DCVGain(0) - b.DCVOffset(0) / 1000)
                MRV(1) = 1000 * (MRV(1) / q.DCVGain(1) - b.DCVOffset(1) / 1000)
            Else 'single probe restore and measure
                ' Otherwise only the channels in the current MRChannel's bit mask are read; the
                ' other entry keeps its old value.
                If mc + 1 And 1 Then MRV(0) = 1000 * q.HReadLoGain(0, 10, 0)
                If mc + 1 And 2 Then MRV(1) = 1000 * q.HReadLoGain(1, 10, 0)
            End If
            q = Nothing
            b.ResistanceGainSelect = ResistanceGainSelect
            b.MuxAddr = mx 'return the value to its state before the function was called
            b.ISOMuxAddr = msic
        End If
    End Sub

    ''' <summary>
    ''' Allocates a 2 × (field entries × Avg) × TotCycle buffer. For example, 5 FieldBuf entries
    ''' with Avg 256 and one cycle gives bounds (1, 1279, 0). In dual-channel mode the buffer is
    ''' left untouched.
    ''' </summary>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByVal Avg As Short, ByRef TotCycle As Short, ByRef pdBuffer As Single(,,))
        If Not qst.QSTHardware.DualChanMode Then
            Dim BufLength As Integer = aFieldBuf.GetUpperBound(0) + 1
            ReDim pdBuffer(1, BufLength * Avg - 1, TotCycle - 1)
        End If

    End Sub

    Dim _Device As Application.eDevices = Application.eDevices.Reader
    Dim _DevicelName As String = ""
    Dim _XAxis As eXaxis = eXaxis.eSample
    Dim _YAxis As eYAxis = eYAxis.uA
    Dim _SampleTime As Single
    Dim _VBias As Single
    Dim _MRChan As eMRChan = eMRChan.Selected
    Private MuxChnlTypes As New List(Of String)

#End Region

    ''' <summary>
    ''' Programs the delay between samples (10 × SampleTime, e.g. 2.5 → 25) and the burst length. It
    ''' returns samples per burst: Samples when below 256, otherwise 256, with the counter set to
    ''' one less.
    ''' </summary>
    Private Function SetSampleRate() As Short
        qst.PatGenBoardParameters.DelayCounterNew = 10 * _SampleTime
        Dim sc As Short
        If _Samples < 256 Then
            sc = _Samples
        Else
            sc = 256
        End If

        qst.PatGenBoardParameters.SampleCounter = sc - 1
        Return sc
    End Function

    ''' <summary>
    ''' RebuildChannels must run before any parameter uses ChannelTypes. UpdateResultUnits must
    ''' follow the result registration, because it renames entries 0 and 1.
    ''' </summary>
    Public Sub New()
        SavedVals.Initialize() 'Required. Initializes SavedVals and its sub structures

        Try
            RebuildChannels()

            ' Each parameter is registered with its label and property name. XAxis, YAxis and
            ' Device pass a formatter that turns the stored index into text.
            colParameters.Add(New Quasi97.clsTestParam("Field (Oe)", "Field", Me, Field.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Samples", "Samples", Me, Samples.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("X Axis", "XAxis", Me, XAxis.GetType, False, False, Nothing, AddressOf xAxisUnits))
            colParameters.Add(New Quasi97.clsTestParam("Y Axis", "YAxis", Me, YAxis.GetType, False, False, Nothing, AddressOf yAxisUnits))

            colParameters.Add(New Quasi97.clsTestParam("Discard Samples", "DiscardSamples", Me, DiscardSamples.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Sample Time (us)", "SampleTime", Me, SampleTime.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("VBias (mV)", "VBias", Me, VBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Measure Range (uA)", "MeasureRange", Me, MeasureRange.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Device", "DeviceType", Me, DeviceType.GetType, False, False, Nothing, AddressOf DeviceTypeStr))

            ResDef = New Quasi97.clsResultsDefinition
            With ResDef
                .RegisterNativeResult(myNV.amp, "Noise statistics", False)
                .RegisterNativeResult(myNV.ampRMS, "Noise RMS", True)
                .RegisterNativeResult(myNV.Current, "I at the first sample", True)
                .RegisterNativeResult(myNV.Voltage, "voltage at the device after setting vbias", True)
                .RegisterNativeResult(myNV.Res, "Resistance of the device", False)
                .RegisterNativeResult(myNV.TwoPtRes, "Calculated resistance used in the test", True)
                .RegisterNativeResult(myNV.Skew, "higher order statistica information", True)
                .RegisterNativeResult(myNV.Kurt, "higher order statistica information", True)
                .RegisterNativeResult(myNV.Ksl, "higher order statistics information", True)
                .RegisterNativeResult(myNV.OF, "overflow occured", True)
            End With
            UpdateResultUnits()
            RefreshLogHeader = True
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    Private Sub GenerateFieldPattern(ByRef lfieldBuf() As Double, ByRef SweepFieldPolarity As Short)

        Try
            ' Caps the pattern at 16001 entries; every fill loop stops once the buffer is full.
            ReDim lfieldBuf(16000)
            Dim qh As QST2001Plus = qst.QSTHardware
            Dim fld() As String = _Field.Split(";")
            Dim fldVal() As Single, fldinc() As Single
            ReDim fldVal(fld.GetUpperBound(0)), fldinc(fldVal.GetUpperBound(0))
            Dim t() As String

            ' The field present now is read so the pattern can end by returning to it.
            Dim curField As Single = qh.GetField(qh.FieldChannel)

            ' Blank entries are skipped and leave value 0 and step 0.
            For i As Short = 0 To fld.GetUpperBound(0)
                If fld(i) <> "" Then
                    t = fld(i).Split("/")
                    fldVal(i) = CSng(t(0))
                    If t.GetUpperBound(0) > 0 Then
                        fldinc(i) = CSng(t(1))
                    Else
                        fldinc(i) = 0
                    End If

                End If
            Next

            Dim bpos As Integer = 0
            ' The first field is written once per 256-sample burst: once for Samples ≤ 256, four
            ' times for 1024.
            For i As Short = 0 To (Samples - 1) \ 256
                lfieldBuf(bpos) = fldVal(0)
                bpos += 1
                If bpos > lfieldBuf.GetUpperBound(0) Then Exit For
            Next
            For i As Short = 1 To fldVal.GetUpperBound(0)
                ' A zero step jumps straight to the next value. The step's sign is then forced to
                ' point toward the target, so "100;50/10" walks down by 10.
                If fldinc(i) = 0 Then fldinc(i) = fldVal(i) - fldVal(i - 1)
                If fldVal(i) > fldVal(i - 1) Then
                    fldinc(i) = Math.Abs(fldinc(i))
                Else
                    fldinc(i) = -Math.Abs(fldinc(i))
                End If
                Dim bcnt As Integer = 1
                ' Always writes at least one step, then continues while the next value does not
                ' pass the target. For "0;20/10" with Samples 100 the buffer becomes {0, 10, 20},
                ' then the current field.
                Do
                    For j As Short = 0 To (Samples - 1) \ 256
                        lfieldBuf(bpos) = fldVal(i - 1) + bcnt * fldinc(i)
                        bpos += 1
                        If bpos > lfieldBuf.GetUpperBound(0) Then Exit For
                    Next
                    bcnt += 1
                Loop While fldinc(i) > 0 And fldVal(i - 1) + bcnt * fldinc(i) <= fldVal(i) _
                    Or fldinc(i) < 0 And fldVal(i - 1) + bcnt * fldinc(i) >= fldVal(i)

                If bpos > lfieldBuf.GetUpperBound(0) Then Exit For
            Next
            ' The final entry restores the starting field. ExtractX leaves this entry out of the
            ' data.
            lfieldBuf(bpos) = curField

            ReDim Preserve lfieldBuf(bpos)

            qh = qst.QSTHardware

            Dim ilfieldBuf As Single
            Dim fieldOffset As Single = qh.FieldOffset
            Dim fieldGain As Double = qh.FieldGain
            Dim fieldDacRes As Double = qh.FieldDacRes
            ' Snaps each field to the DAC grid: (field − offset) / gain is rounded to a multiple
            ' of the DAC resolution, then converted back. With offset 0, gain 1 and resolution
            ' 0.5, 10.3 becomes 10.5.
            For i As Short = 0 To lfieldBuf.GetUpperBound(0)
                ilfieldBuf = (lfieldBuf(i) - fieldOffset) / fieldGain
                ilfieldBuf = CInt(ilfieldBuf / fieldDacRes) * fieldDacRes
                lfieldBuf(i) = ilfieldBuf * fieldGain + fieldOffset
            Next
            qh.FieldPolarity = SweepFieldPolarity
            qh.WriteFIFO(lfieldBuf)
        Catch ex As Exception
            ExceptionHandler("GenerateFieldPattern", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Builds matching field and value arrays from column Col of pdBuff on the current MRChannel.
    ''' Each sample is paired with the field of the FIFO entry that starts its group.
    ''' </summary>
    Private Sub ExtractX(ByRef lfieldBuf() As Double, ByVal Col As Short, ByRef pdBuff(,,) As Single, _
                         ByRef fields() As Single, ByRef VoltBuf() As Double)
        'this function extracts field
        Try

            Dim icount As Integer, i As Integer
            Dim k As Integer

            Dim channel As Short = qst.QSTHardware.MRChannel
            Dim DiscardSamples As Short = Me.DiscardSamples

            Dim elements As Integer                     'number of elements in the array being returned samples
            Dim step0 As Integer                        'Number of samples (or I wave values) per Field Step
            Dim stepn As Integer                        'number of samples (or I wave values) per sample group
            If Samples <= 256 Then                      'Handles waveforms with less than 256 samples
                step0 = Samples                         'Samples = user entered number of samples
                stepn = Samples
                ' Below 256 samples there is one FIFO entry per step. The upper bound excludes the
                ' final restore entry, so {0,10,20,cur} with Samples 100 and 2 discarded gives 3 ×
                ' 98 = 294 elements.
                elements = (lfieldBuf.GetUpperBound(0) + 0) * (Samples - DiscardSamples)
            Else                                        'handles waveforms with more than 256 
                step0 = 1 + (Samples - 1) \ 256
                stepn = 256
                ' Above 256, each step has step0 entries (4 for 1024). Integer division drops the
                ' final restore entry: (4N + 1) \ 4 = N steps, each giving Samples −
                ' DiscardSamples points.
                elements = ((lfieldBuf.GetUpperBound(0) + 1) \ step0) * (Samples - DiscardSamples)
                step0 *= stepn
            End If
            ReDim VoltBuf(elements - 1)             'Redim data buffers
            ReDim fields(elements - 1)
            i = 0
            icount = 0
            Do
                ' Every group starts DiscardSamples in, so the first samples after each field
                ' change are skipped.
                For k = icount + DiscardSamples To icount + step0 - 1   'Either start at start of sample group or at start+dscsamp if first sample is ringing
                    fields(i) = Math.Round(lfieldBuf(icount \ stepn), 2)
                    If fields(i) = 0 Then fields(i) = 1 / 10000
                    'added to prevent exception when calc'ing % diff
                    VoltBuf(i) = pdBuff(channel, k, Col)
                    i = i + 1
                Next k
                icount = icount + step0
            Loop While i < elements
        Catch ex As Exception
            ExceptionHandler("ExtractX", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes xVals to the sample dimension of pdBuffer. Sample and field axes get the 1-based
    ''' index; the time axis gets (i + 1) × st ms, where st is ADC convert time plus SampleTime,
    ''' rounded to a whole number by CShort and divided by 1000.
    ''' </summary>
    Private Sub RescaleX(ByRef pdBuffer(,,) As Single, ByRef xVals() As Single)
        Try
            ReDim xVals(pdBuffer.GetUpperBound(1))
            Dim i As Integer, st As Single
            st = 0.001 * CShort(qst.QSTHardware.MeasADCConvertTime + _SampleTime)
            Select Case _XAxis
                Case eXaxis.eSample, eXaxis.eField
                    For i = 0 To xVals.GetUpperBound(0) : xVals(i) = i + 1 : Next
                Case Else
                    For i = 0 To xVals.GetUpperBound(0) : xVals(i) = (1 + i) * st : Next
            End Select
        Catch ex As Exception
            ExceptionHandler("RescaleX", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Converts baseline-relative readings in place. uA divides the deviation by the isolation
    ''' gain. absuA adds that to the DC current It/(BaseRes + offset): with VBias 100, MRI 0.5 and
    ''' offset 10, BaseRes is 190 and the level is 500 uA. Ohm turns this into It/I − offset, giving
    ''' 190 at baseline.
    ''' </summary>
    Private Sub VBiasRescaleY(ByRef yVals() As Double, ByVal lBaseAmp As Double, ByVal lBaseRes As Double)
        Try
            Dim i As Integer, V As Single, It As Single, ISOGain As Single, ISOOff As Single, critLine As Single
            Dim mc As Short = qst.QSTHardware.MRChannel

            ISOGain = qst.Barx2G3Parameters.ISOMeasureGain(mc)
            ISOOff = ISOResOffset(mc, _Device)

            It = _VBias * 1000
            Try
                Select Case YAxis
                    Case eYAxis.absuA, eYAxis.Ohm
                        critLine = It / (lBaseRes + ISOOff)

                        For i = 0 To yVals.GetUpperBound(0)
                            yVals(i) = ((yVals(i) - lBaseAmp) / ISOGain) + critLine
                        Next
                        If _YAxis = eYAxis.Ohm Then
                            For i = 0 To yVals.GetUpperBound(0)
                                yVals(i) = RemoveBleedOff.Invoke(It / yVals(i) - ISOOff)
                            Next
                        End If


                    Case eYAxis.mV4Pt
                        ' mV4Pt adds the deviation, divided by 1000, to the DC voltage measured by
                        ' MeasureV on the current channel.
                        V = MRV(qst.QSTHardware.MRChannel)
                        For i = 0 To yVals.GetUpperBound(0)
                            yVals(i) = V + (yVals(i) - lBaseAmp) / 1000
                        Next
                    Case Else  'lycurr4pt 
                        For i = 0 To yVals.GetUpperBound(0)
                            yVals(i) = (yVals(i) - lBaseAmp) / ISOGain
                        Next

                End Select

            Catch
                Throw
            End Try

        Catch ex As Exception
            ' The error is logged and rethrown, so RunTest's own handler also stops the run at
            ' this point.
            ExceptionHandler("RescaleY", ex, ErrModID)
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Indexed by _YAxis and _XAxis, matching the order of the eYAxis and eXaxis enums.
    ''' </summary>
    Public YAxisUnitsStr() As String = {"uA", "uA*", "Ohm", "mV*"}
    Public XAxisString() As String = {"Sample #", "Time (ms)", "Field (Oe)"}

    ''' <summary>
    ''' For example, the Ohm axis gives "Amp (Ohm)" and "Amp rms (Ohm)". RunTest uses the same myNV
    ''' strings as keys, so the names and the lookups stay in step.
    ''' </summary>
    Private Sub UpdateResultUnits()
        myNV.amp = "Amp (" & YAxisUnitsStr(_YAxis) & ")"
        myNV.ampRMS = "Amp rms (" & YAxisUnitsStr(_YAxis) & ")"
        ResDef.NativeResults(0).rsName = myNV.amp
        ResDef.NativeResults(1).rsName = myNV.ampRMS
        ResDef.FillColResultNames(colResultNames)
    End Sub
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, myTableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInt32
        Get
            Return 117
        End Get
    End Property

    ''' <summary>
    ''' Removes this setup's table row, its stress record and its result definitions.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, myTableName)
        If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
        ResDef.DeleteTestFromDB()
    End Sub
    ''' <summary>
    ''' Reads the row for Setup, inserting a default row first if none exists. Most fields bypass
    ''' the setters' checks, but XAxis, YAxis and DiscardSamples go through their setters, so YAxis
    ''' also refreshes the result units.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim readr As OleDbDataReader
        Dim isChannReset As Boolean = False
        If Dbptr IsNot Nothing Then
            Try
                Dbptr.Open()
                Dim acmd As New OleDbCommand("SELECT * FROM " & myTableName & " WHERE Setup=" & Setup, Dbptr)
                acmd.ExecuteScalar()
                readr = acmd.ExecuteReader()
                If Not readr.Read Then
                    readr.Close()
                    Dim Insrtcmd As New OleDbCommand("INSERT INTO " & myTableName & " (Setup) VALUES (" & Setup & ")", Dbptr)
                    Insrtcmd.ExecuteNonQuery()
                    acmd.ExecuteNonQuery()
                    readr = acmd.ExecuteReader()
                    readr.Read()
                End If
                If readr IsNot Nothing Then
                    _Field = CStr(readr("Field"))
                    _Samples = CInt(readr("Samples"))
                    XAxis = CByte(readr("XAxis"))
                    YAxis = CByte(readr("YAxis"))
                    DiscardSamples = CShort(readr("DiscardSamples"))
                    _SampleTime = CSng(readr("SampleTime"))
                    _Device = CShort(readr("DeviceType"))
                    _DevicelName = CStr(readr("DeviceName"))
                    _VBias = CSng(readr("VBias"))
                    MeasureRange = CSng(readr("MeasRange"))
                    _MRChan = CShort(readr("MRChan"))
                    Dim v As Short = _Device
                    ' ReMatchChnlType may move the device index to match the stored name. A False
                    ' return flags that the row must be rewritten.
                    isChannReset = Not ReMatchChnlType(v, _DevicelName, 1, 6, True, MuxChnlTypes, ErrModID)
                    _Device = v
                End If
                Stress.RestoreParameters(TestID, Setup) 'using Restore stress
                ResDef.RestoreParameters()
                ResDef.FillColResultNames(colResultNames)
                Stress.RestoreParameters(TestID, Setup)
                RaiseRestoreParams()

            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                ' The connection is closed before StoreParameters runs, because StoreParameters
                ' opens it again itself.
                If Dbptr.State = ConnectionState.Open Then Dbptr.Close()
                If isChannReset Then StoreParameters()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ridx starts at 1 and the colours cycle: Ridx 1 takes VividColors(0), and Ridx = Length + 1
    ''' wraps back to it.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        cl = VividColors(CInt(Ridx - 1) Mod VividColors.Length)
        LineType = 0
    End Sub

    Public Overrides Sub RunTest()

        Dim lres As New Quasi97.ResultNet, i As Integer
        Dim sw As New Quasi97.CStopWatchMM()
        Dim VoltBuf() As Double = Nothing, fields() As Single = Nothing, xVals() As Single = Nothing
        Dim lCurrField As Single, lMRChan As Short
        Dim VariationGainCorr As Boolean
        Dim SelSen0 As Short, SelSen1 As Short
        Dim lSampleCount As Short
        Dim Amps(1) As Double
        Dim savedSkipField As Boolean
        Dim ISOPAmuxAddr As Short, ISOPAmsipin As Short, ISOGround As Short
        Dim currMRChan As Short, PreviousMRChan As Short
        Dim isWriter As Boolean
        Dim lChanDevice As Application.eDevices
        Dim lChanName As String
        Dim SavedSuppressMRMsg As Boolean
        ' CheckMuxMode can stop the test before any hardware change, and it reports whether the
        ' device is a writer.
        If Not CheckMuxMode(_Device, 6, _DevicelName, ErrModID, isWriter) Then Exit Sub
        ' The device and channel name are saved so the writer switch below can be undone in
        ' Finally.
        lChanDevice = _Device
        lChanName = qst.ChannelManager.CurrentCustomChannel
        If qst.QuasiParameters.CurrentHead = -1 Then Exit Sub
        Try
            With lres
                ' Three columns: the chosen x axis, then the other of sample and field (field for
                ' the time axis), then the amplitude. Rows are added below in this same order.
                With .Data.Columns
                    .Clear()
                    .Add(XAxisString(_XAxis))
                    If _XAxis = eXaxis.eField Then
                        .Add(XAxisString(eXaxis.eSample))
                    Else
                        .Add(XAxisString(eXaxis.eField))
                    End If
                    .Add("Amp (" & YAxisUnitsStr(_YAxis) & ")")
                End With
            End With

            sw.Reset()
            ' Must be assigned before VBiasRescaleY and the Res result invoke it.
            RemoveBleedOff = BleedOffRemovalFunction()

            ' Initialize the data needed in the Normalization method.
            qst.Normalization.InitTest2(TestID, -1)
            qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

            ' Both channels are measured together only when capturing both channels in
            ' single-channel mode and not on the HSA configuration.
            VariationGainCorr = (qst.QuasiParameters.CaptureBothChannels And qst.Hardware.DualChanMode = False)
            If qst.SystemParameters.TesterConfig = CONFIGHSA Then VariationGainCorr = False

            If qst.Hardware.DualChanMode = False Then
                BaseAmpNotChan = 0
                BaseResNotChan = 1
            End If

            ' A disabled channel is logged and MRChan falls back to Selected, so the test
            ' continues on the current channel. Finally restores both MRChan and the hardware
            ' channel.
            Try
                currMRChan = MRChan
                PreviousMRChan = qst.QSTHardware.MRChannel

                Select Case MRChan
                    Case eMRChan.CH0
                        If Not qst.Barx2G3Parameters.ChannelEnabled(0) Then Throw New Exception _
                            ("Cannot run on CH0 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                        qst.QSTHardware.MRChannel = MR1
                    Case eMRChan.CH1
                        If Not qst.Barx2G3Parameters.ChannelEnabled(1) Then
                            Throw New Exception _
                            ("Cannot run on CH1 because the channel is not enabled. Please check the channel selections in your Wafer Driver." & vbCrLf)
                        End If
                        qst.QSTHardware.MRChannel = MR2
                    Case eMRChan.Selected
                End Select

            Catch ex As Exception
                ExceptionHandler("RunTest", ex, ErrModID)
                MRChan = eMRChan.Selected
            End Try


            ' SelSen0 indexes the system's MR channel and SelSen1 the other one. Any other value
            ' leaves both at 0.
            Select Case qst.SystemParameters.MRChannel
                Case 0 : SelSen0 = 0 : SelSen1 = 1
                Case 1 : SelSen0 = 1 : SelSen1 = 0
            End Select

            If qst.OptionsParameters.AutoClearResults Then ClearResults(False)
            Stress.RunStress2(clsStress.StressMode.strStoreParams)

            ' The field and MR channel are saved for restoring in Finally.
            lCurrField = qst.Hardware.GetField(0)
            lMRChan = qst.Hardware.MRChannel

            'Check for pre heat finished
            Do Until qst.GetMainModNew.tmrPreHeatEnabled = False
                System.Windows.Forms.Application.DoEvents()
            Loop

            If isWriter Then
                'Set device to WRITER
                _Device = Application.eDevices.aux
                qst.ChannelManager.CurrentCustomChannel = _DevicelName
            End If

            SetStatusMessage("Running " & TestID)

            Dim lFld() As String, lFldVal As Single
            Stress.RunStress2(clsStress.StressMode.strRunStress)
            Dim VBsetup As Short = -1
            lFld = _Field.Split(";")
            ' The first pattern value is applied after the baseline read, so the field already
            ' sits at the first step when capture starts.
            lFldVal = ParseNext(lFld(0), "/")
            ISOGround = qst.Barx2G3Parameters.ISOGroundReturns
            If Not qst.QSTHardware.DualChanMode Then
                ' SavedVals records the device selection here; it is restored after the capture.
                VBiasSelectDeviceUnderTest(_Device, SavedVals, False)
                If VariationGainCorr Then 'Both channels are being measured
                    SetVBias(2, False)
                Else
                    SetVBias(SelSen0, False)
                End If
                MeasureV(_Device)

                'currents must be captured to deal with variation gain
                'check the new range
                If (MeasureRange < ISOLowRangeThreshold) Then
                    VBiasSelectMeasRange(1000, VBsetup, -1)
                    If VariationGainCorr Then
                        MeasureI(2, MRI)
                        VBiasSelectMeasRange(1.25F * Math.Max(MRI(0), MRI(1)) * 1000, -1, 1)
                        MeasureI(2, MRI)
                    Else
                        MeasureI(SelSen0, MRI)
                        VBiasSelectMeasRange(1.25F * MRI(SelSen0) * 1000, -1, 1)
                        MeasureI(SelSen0, MRI)
                    End If
                    'reset to the original range
                    VBiasSelectMeasRange(MeasureRange, -1, -1)
                Else
                    VBiasSelectMeasRange(MeasureRange, VBsetup, -1)
                    If VariationGainCorr Then
                        MeasureI(2, MRI)
                    Else
                        MeasureI(SelSen0, MRI)
                    End If
                End If

                ' The previous mux addresses are kept in ISOPAmuxAddr and ISOPAmsipin and written
                ' back in Finally.
                If _YAxis = eYAxis.mV4Pt Then VBiasSetMuxforVMeasure(DeviceType, ISOPAmuxAddr, ISOPAmsipin)
                If qst.Barx2G3Parameters.PinMuxPresent Then
                    SavedSuppressMRMsg = qst.Barx2G3Parameters.PinMux.SuppressMRChnlMsg
                    qst.Barx2G3Parameters.PinMux.SuppressMRChnlMsg = True
                End If

                ' The field is left out of the offset adjustment, and the previous setting is put
                ' back straight afterwards.
                savedSkipField = qst.QSTHardware.SkipFieldinAdjustoffset
                qst.QSTHardware.SkipFieldinAdjustoffset = True
                qst.QSTHardware.AdjustOffsetSmart(2, False)
                qst.QSTHardware.SkipFieldinAdjustoffset = savedSkipField
                ' Baseline amplitudes: the sign is flipped for a negative bias and the value
                ' scaled by 1e6 into BaseAmp, which VBiasRescaleY subtracts.
                qst.QSTHardware.HReadAmpDual(100, Amps(0), Amps(1), (MeasureRange < LowRangeThreshold))
                If qst.QSTHardware.GetBias(0) < 0 Then Amps(0) *= -1
                If qst.QSTHardware.GetBias(1) < 0 Then Amps(1) *= -1
                BaseAmp(SelSen0) = 1000000 * Amps(SelSen0)
                BaseAmp(SelSen1) = 1000000 * Amps(SelSen1)
                If qst.Barx2G3Parameters.PinMuxPresent Then qst.Barx2G3Parameters.PinMux.SuppressMRChnlMsg = SavedSuppressMRMsg
                qst.QSTHardware.SetField(qst.QSTHardware.FieldChannel, lFldVal)
            End If

            ' The configured device is restored while the parameters are copied, so the result
            ' records it rather than aux, then aux is set again.
            If isWriter Then _Device = lChanDevice

            lres.AddParameters(colParameters)
            lres.AddStressParameters(Stress, Stress.ID)
            ' The newest result goes first, which is why grading and logging below refer to index
            ' 0.
            colResults.Insert(0, lres)
            If isWriter Then _Device = Application.eDevices.aux

            ' Both channels are routed for capture, except on HSA without a pin mux, or with a pin
            ' mux not in dual state.
            If Not qst.QSTHardware.DualChanMode Then
                If (qst.QSTHardware.TesterConfig <> CONFIGHSA) AndAlso (qst.Barx2G3Parameters.PinMuxPresent = False) Then
                    qst.QSTHardware.MRChannel = MR1MR2
                End If

                If (qst.Barx2G3Parameters.PinMuxPresent = True) Then
                    If (qst.Barx2G3Parameters.PinMux.State = iPinMuxControl.MuxState.omsDual) Then
                        qst.QSTHardware.MRChannel = MR1MR2
                    End If
                End If

                ' Order matters: the pattern fills FieldBuf, SetSampleRate gives the burst length,
                ' the buffer is sized from both, and only then is the waveform captured and
                ' scaled.
                GenerateFieldPattern(FieldBuf, qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead))
                lSampleCount = SetSampleRate()
                ReDimPDBuffer(FieldBuf, lSampleCount, 1, pdBuffer)
                ' if the range is within low range limits we set the splitter to low mode
                qst.QSTHardware.TCSplitSelectInput(MeasureRange < LowRangeThreshold)
                qst.QSTHardware.TCSplitCaptureWaveform(pdBuffer, 1, 1)
                qst.QSTHardware.TCSplitScaleWaveform2(pdBuffer, 0, MeasureRange < LowRangeThreshold)
                qst.Hardware.MRChannel = lMRChan
            End If

            ' Reads pdBuffer on the MR channel just restored to lMRChan.
            ExtractX(FieldBuf, 0, pdBuffer, fields, VoltBuf)
            RescaleX(pdBuffer, xVals)

            ' Uses 0.1 Ω when no current was read; otherwise BaseRes is VBias/MRI minus the
            ' isolation resistance offset.
            If MRI(SelSen0) = 0 Then
                BaseRes(SelSen0) = 100 / 1000
            Else
                BaseRes(SelSen0) = (_VBias / MRI(SelSen0)) - ISOResOffset(SelSen0, _Device)
            End If
            VBiasRescaleY(VoltBuf, BaseAmp(SelSen0), BaseRes(SelSen0))

            ' Puts the measurement range and device selection back after the capture.
            If qst.QSTHardware.DualChanMode = False Then

                VBiasSelectMeasRange(MeasureRange, VBsetup, -1)
                VBiasSelectDeviceUnderTest(_Device, SavedVals, True)
            End If

            lres.Data.Rows.Clear()

            If XAxis = eXaxis.eSample Then
                For i = 0 To fields.GetUpperBound(0)
                    lres.Data.Rows.Add((1 + i), fields(i), VoltBuf(i))
                Next
            ElseIf _XAxis = eXaxis.ems Then
                RescaleX(pdBuffer, xVals)
                For i = 0 To fields.GetUpperBound(0)
                    lres.Data.Rows.Add(xVals(i), fields(i), VoltBuf(i))
                Next
            Else
                For i = 0 To fields.GetUpperBound(0)
                    lres.Data.Rows.Add(fields(i), (1 + i), VoltBuf(i))
                Next
            End If

            ResDef.AddNativeResult(lres, myNV.amp, 0, 1, Nothing)

            ' Skewness, kurtosis and KSL below read columns 1 and 5 of the first row of
            ' lres.Results, so this call must run first.
            lres.CalcStats2(True, 2)

            RaiseNewDataAvailable(colResults.Count, 2, -1, 0)

            If ResDef.NativeResultsEnabled(myNV.ampRMS) Then
                Dim RMS As Double = 0
                ' RMS is taken over the rescaled values without removing their mean: {3, −4} gives
                ' √12.5 ≈ 3.536.
                For i = 0 To VoltBuf.GetUpperBound(0)
                    RMS += Math.Pow(VoltBuf(i), 2)
                Next
                RMS = Math.Sqrt(RMS / (VoltBuf.GetUpperBound(0) + 1))
                lres.AddResult2(myNV.ampRMS, Math.Round(RMS, 3), 1, False)
            End If

            ResDef.AddNativeResult(lres, myNV.Voltage, Math.Round(MRV(SelSen0), 3), 1, Nothing)
            ResDef.AddNativeResult(lres, myNV.Current, Math.Round(1000 * MRI(SelSen0), 3), 1, Nothing)
            ' mV divided by mA gives ohms before bleed-off removal.
            ResDef.AddNativeResult(lres, myNV.Res, Math.Round(RemoveBleedOff(MRV(SelSen0) / MRI(SelSen0)), 0), 1, Nothing)
            ResDef.AddNativeResult(lres, myNV.TwoPtRes, Math.Round(BaseRes(SelSen0), 0), 1, Nothing)


            ' Calculate skewness 
            If ResDef.NativeResultsEnabled(myNV.Skew) Then
                lres.AddResult2(myNV.Skew, Math.Round(CalculateSkewness(VoltBuf, lres.Results.Rows(0)(1), _
                                                     lres.Results.Rows(0)(5)), 3), 1, False)
            End If

            'Calculate Kurtosis 
            If ResDef.NativeResultsEnabled(myNV.Kurt) Then
                lres.AddResult2(myNV.Kurt, Math.Round(CalculateKurtosis(VoltBuf, lres.Results.Rows(0)(1), _
                                                     lres.Results.Rows(0)(5)), 3), 1, False)
            End If
            'Calculate KSL 
            If ResDef.NativeResultsEnabled(myNV.Ksl) Then
                lres.AddResult2(myNV.Ksl, Math.Round(CalculateKSL(VoltBuf, lres.Results.Rows(0)(1), _
                                                      lres.Results.Rows(0)(5)), 3), 1, False)
            End If
            ResDef.AddNativeResult(lres, myNV.OF, CheckOverflow(MRI(SelSen0)), 1, Nothing)

            ' Then, in order: trim disabled results, record for normalisation, notify, grade, add
            ' timing info, and log unless aborted or in production mode.
            ResDef.TrimResults(lres)


            qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", lres)

            RaiseNewResultsAvailable(New Integer() {0})


            qst.GradingParameters.GradeTestNet2(Me, 0)

            lres.AddInfo2(Me, sw.ElapsedTimems() / 1000, qst.QuasiParameters.CurInfo)


            RaiseNewInfoAvailable()

            If qst.QuasiParameters.AbortTest = False AndAlso qst.QuasiParameters.ProductionMode = False Then
                qst.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
            End If



        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' Restores everything RunTest changed: stress, mux, ground returns, field, channels
            ' and the writer device.
            Stress.RunStress2(clsStress.StressMode.strrestoreparams)
            If _YAxis = eYAxis.mV4Pt Then
                qst.Barx2G3Parameters.MuxAddr = ISOPAmuxAddr
                qst.Barx2G3Parameters.ISOMuxAddr = ISOPAmsipin
            End If
            qst.Barx2G3Parameters.ISOGroundReturns = ISOGround
            qst.Hardware.SetField(0, lCurrField)
            qst.Hardware.MRChannel = lMRChan
            qst.QstStatus.Progress = 0
            SetStatusMessage("")
            MRChan = currMRChan
            qst.QSTHardware.MRChannel = PreviousMRChan
            If isWriter Then
                'reset device to original
                _Device = lChanDevice
                qst.ChannelManager.CurrentCustomChannel = lChanName
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stress and ResDef take this test's Setup and TestID before binding to the database, so their
    ''' records belong to this setup.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(Dbptr, NewDBase)
            Stress.OwnerSetupNumber = Setup
            Stress.OwnerTestID = TestID
            Stress.SetDBase(NewDBase, Nothing)
            ResDef.OwnerSetupNumber = Setup
            ResDef.OwnerTestID = TestID
            ResDef.SetDBase(NewDBase)
        Catch ex As Exception
            ExceptionHandler("SetDBase", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Loads this setup's row or adds an empty one. Column names are bracket-quoted, and
    ''' OleDbCommandBuilder provides the insert command when Update meets the new row.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr IsNot Nothing Then
            Dim lTable As New DataTable
            Dim dAdapter As New OleDbDataAdapter("SELECT * FROM " & myTableName & " WHERE " & "Setup=" & CStr(Setup), Dbptr)
            Dim daCmdBuilder As New OleDbCommandBuilder(dAdapter)
            daCmdBuilder.QuotePrefix = "["
            daCmdBuilder.QuoteSuffix = "]"
            Try
                Dbptr.Open()
                dAdapter.UpdateCommand = daCmdBuilder.GetUpdateCommand()
                If dAdapter.Fill(lTable) = 0 Then lTable.Rows.Add()

                lTable.Rows(0)("Samples") = Samples
                lTable.Rows(0)("Field") = _Field
                lTable.Rows(0)("Setup") = Setup

                lTable.Rows(0)("XAxis") = XAxis
                lTable.Rows(0)("YAxis") = YAxis
                lTable.Rows(0)("DiscardSamples") = DiscardSamples
                lTable.Rows(0)("SampleTime") = _SampleTime
                lTable.Rows(0)("DeviceType") = _Device
                lTable.Rows(0)("DeviceName") = _DevicelName
                lTable.Rows(0)("VBias") = _VBias
                lTable.Rows(0)("MeasRange") = MeasureRange
                lTable.Rows(0)("MRChan") = _MRChan
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModID)
            End Try

            Try
                dAdapter.Update(lTable)
                Stress.StoreParametersNew(TestID, Setup)

                ResDef.StoreParameters()
            Catch ex As Exception
                ExceptionHandler("StoreParameters2", ex, ErrModID)
            Finally
                ' The connection is closed on every path through the update step.
                If Not (Dbptr.State = ConnectionState.Closed) Then Dbptr.Close()
            End Try
        End If
    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property
    Public Shared SharedTestID As String = "DC Noise VBias"

    Private Function xAxisUnits(xu) As String
        Return XAxisString(xu)
    End Function

    Private Function yAxisUnits(yu) As String
        Return YAxisUnitsStr(yu)
    End Function

    ''' <summary>
    ''' Refills the channel lists. DeviceType checks its value against ChannelTypes, and
    ''' RestoreParameters matches device names against MuxChnlTypes.
    ''' </summary>
    Public Sub RebuildChannels()
        modMain.RebuildChannels(mvarChnlTypes, MuxChnlTypes)
    End Sub
End Class
