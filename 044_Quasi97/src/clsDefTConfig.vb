Option Explicit On
Imports System.Runtime.InteropServices
Imports Q97Shared

''' <summary>
''' Base of the tester configurations (tooling boards): HSA buffer board, 2xBar G3, x12 HGA,
''' diagnostic board and unknown tooling. TConfig holds the one that is selected; QST2001Plus
''' hands its tooling-dependent work to it.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public MustInherit Class clsDefTConfig

    ''' <summary>
    ''' What the tooling can do. Each configuration fills it in its constructor.
    ''' </summary>
    Public Class clsTConfigFeatures
        ''' <summary>
        ''' Config returns this value as a Short, so a configuration whose constructor does not set
        ''' it reports ConfigUnknown; being Friend, it can only be set from inside this assembly.
        ''' </summary>
        Friend tconfigIDX As eTConfig = eTConfig.ConfigUnknown
        ''' <summary>
        ''' Every flag starts False, so a capability counts as absent unless the configuration's
        ''' constructor switches it on.
        ''' </summary>
        Public ProgrammableACGain As Boolean
        Public AuxELGSourceCapable As Boolean
        Public DualChannelTooling As Boolean
        Public PreampSelectable As Boolean
        Public DCGainSelectable As Boolean
        Public AmpDCGainSelectable As Boolean
        Public hasReaderClampVoltage As Boolean
        Public BETimingControlAvailable As Boolean
        Public PrPolarityRnW As Boolean
        Public MainBoardBSource As Boolean
        Public ACClampDelay300 As Boolean
        Public HasStaticHead As Boolean
        Public SinglePartID As Boolean
        Public toggleBSwithWRRD As Boolean
    End Class

    ''' <summary>
    ''' Feat is created along with each configuration object, so Config and the flags can be read
    ''' right after construction.
    ''' </summary>
    Public Feat As New clsTConfigFeatures
    ''' <summary>
    ''' Board IDs read from the tooling EEPROM that identify this configuration.
    ''' </summary>
    Public myBoardIDs() As String = New String() {}
    ''' <summary>
    ''' Starts False; Present stays False until something in a configuration sets this field.
    ''' </summary>
    Protected mvarPresent As Boolean
    ''' <summary>
    ''' Head last routed by QuickCurrentHead.
    ''' </summary>
    Protected mvarQuickCurrentHead As Short = -1

    ''' <summary>
    ''' The default ClampVoltage property only stores and returns this value and sends nothing to
    ''' hardware.
    ''' </summary>
    Private mvarClampVoltage As Single
    Private mvarCurrentChannel As String = ""
    ''' <summary>
    ''' Starts at 1 (unity gain); the default property keeps one value for every channel.
    ''' </summary>
    Private mvarPreampRdxRdyGain As Single = 1
    ''' <summary>
    ''' Upper bound 1 gives two elements, so BiasDualUnit accepts only channel 0 or 1.
    ''' </summary>
    Private mvarBiasDual(1) As Single
    ''' <summary>
    ''' Two entries, so ChannelEnabled takes index 0 or 1; both channels start enabled.
    ''' </summary>
    Private mvarChannelEnabled() As Boolean = New Boolean() {True, True}
    ''' <summary>
    ''' Starts at unity gain until a configuration or caller sets it.
    ''' </summary>
    Private mvarBufferBoardACGain As Single = 1
    Private mvarMagnetResponseTime As Single = 1

#Region "Must be provided by each configuration"
    Public MustOverride Property PreampIC() As clsPreampControl
    Public MustOverride Property EnableCheckContact() As Boolean
    Friend MustOverride ReadOnly Property FieldPolByCartridge() As Boolean
    Public MustOverride Sub CalSetDCVOffset(ByVal ch As Integer, ByVal voffs As Double)
    Public MustOverride Sub ProdEvents_RunTestInitiate()
    Public MustOverride Sub RegisterMonitors(Optional ByRef DoRegister As Boolean = True)
    Friend MustOverride Sub QuasiclsStartPartial(ByRef dostart As Boolean)
    Friend MustOverride Sub QuasiReadBiasAfterPreamp(ByVal value As Boolean)
    Friend MustOverride Sub QuasiReadBiasBeforePreamp(ByVal value As Boolean)
    Friend MustOverride Sub SaveCalFactorsToEEPROM()
    Friend MustOverride Sub setCalQSTSN(ByVal qSTSerNumber As String)
    Friend MustOverride Sub SynthDetermineBiasState(ByVal biasInWrite As Short, ByVal biasInRead As Short)
    Friend MustOverride Sub SystemSetTesterConfig(ByVal value As Short, ByVal deselect As Boolean)
    Public MustOverride Function DetectCartridge(ByVal quiet As Boolean) As Boolean
    Public MustOverride Function MaxReadBias() As Double
    Public MustOverride Function MinReadBias() As Double
    Friend MustOverride Function ACBiasControlsCapable() As Boolean
    Friend MustOverride Function PreampGainFormula() As String
    Public MustOverride Sub Initialize()
    Public MustOverride Function UserID() As String
    <ComVisible(False)> Public MustOverride Function initSysControls() As List(Of paramContainer)
#End Region

#Region "Defaults a configuration may replace"
    ''' <summary>
    ''' The configuration number (eTConfig) this object stands for.
    ''' </summary>
    Public ReadOnly Property Config() As Short
        Get
            ' Turns the eTConfig enum value into its Short number.
            Return CShort(Feat.tconfigIDX)
        End Get
    End Property

    ''' <summary>
    ''' Offset of channel ch, as reported with the setup (the ABHV offset on HSA tooling).
    ''' </summary>
    Public ReadOnly Property Item(ByVal ch As Short) As Double
        Get
            ' Item forwards to DCVOffset, so an override of DCVOffset also changes what Item
            ' reports; the base gives 0 for every channel.
            Return DCVOffset(ch)
        End Get
    End Property

    ''' <summary>
    ''' Set by Initialize when the board ID read from the tooling EEPROM is one of myBoardIDs.
    ''' </summary>
    Public Overridable ReadOnly Property Present() As Boolean
        Get
            Return mvarPresent
        End Get
    End Property

    Public Overridable Property BiasOnDuringWrite() As Boolean
        Get
            ' The value is kept on CurHdw rather than in a field of this class, and the setter
            ' below writes it there.
            Return CurHdw.mvarBiasOnDuringWrite
        End Get
        Set(ByVal value As Boolean)
            CurHdw.mvarBiasOnDuringWrite = value
        End Set
    End Property

    Public Overridable Property BiasSwitch() As Boolean
        Get
            ' Stored on CurHdw, not in this object, like BiasOnDuringWrite.
            Return CurHdw.mvarBiasSwitch
        End Get
        Set(ByVal value As Boolean)
            CurHdw.mvarBiasSwitch = value
        End Set
    End Property

    Public Overridable Property PrWrRdMode() As Short
        Get
            ' Read from and written to CurHdw.ImgPrWrRdMode; no hardware call is made here.
            Return CurHdw.ImgPrWrRdMode
        End Get
        Set(ByVal value As Short)
            CurHdw.ImgPrWrRdMode = value
        End Set
    End Property

    Public Overridable Property ClampVoltage() As Single
        Get
            Return mvarClampVoltage
        End Get
        Set(ByVal value As Single)
            mvarClampVoltage = value
        End Set
    End Property

    Public Overridable Property CurrentChannel() As String
        Get
            Return mvarCurrentChannel
        End Get
        Set(ByVal value As String)
            mvarCurrentChannel = value
        End Set
    End Property

    Public Overridable Property ChannelEnabled(ByVal Chan0based As Short) As Boolean
        Get
            ' Any index other than 0 or 1 falls outside the two-element array and raises
            ' IndexOutOfRangeException.
            Return mvarChannelEnabled(Chan0based)
        End Get
        Set(ByVal value As Boolean)
            mvarChannelEnabled(Chan0based) = value
        End Set
    End Property

    Public Overridable Property PreampRdxRdyGain(Optional ByVal chan As Short = -1) As Single
        Get
            ' The base ignores chan, so the default of -1 and any channel number all read and
            ' write the same single gain.
            Return mvarPreampRdxRdyGain
        End Get
        Set(ByVal value As Single)
            mvarPreampRdxRdyGain = value
        End Set
    End Property

    Public Overridable Property BiasDualUnit(ByVal chan As Short) As Single
        Get
            ' chan indexes the two-element mvarBiasDual, so only 0 and 1 are valid.
            Return mvarBiasDual(chan)
        End Get
        Set(ByVal value As Single)
            mvarBiasDual(chan) = value
        End Set
    End Property

    Public Overridable Property BufferBoardACGain() As Single
        Get
            Return mvarBufferBoardACGain
        End Get
        Set(ByVal value As Single)
            mvarBufferBoardACGain = value
        End Set
    End Property

    Public Overridable Property MagnetResponseTime() As Single
        Get
            Return mvarMagnetResponseTime
        End Get
        Set(ByVal value As Single)
            mvarMagnetResponseTime = value
        End Set
    End Property

    Public Overridable WriteOnly Property QuickCurrentHead() As Short
        Set(ByVal value As Short)
            ' The base only records the head number here; it stays -1 until the first assignment.
            mvarQuickCurrentHead = value
        End Set
    End Property

    ''' <summary>
    ''' Gain from the head voltage to the ADC input; 1 where the tooling adds none.
    ''' </summary>
    Default Public Overridable ReadOnly Property DCVGain(ByVal ch As Short) As Double
        Get
            ' Being the Default property, config(ch) reads this value; the base reports unity gain
            ' for every channel.
            Return 1
        End Get
    End Property

    Public Overridable ReadOnly Property DCVOffset(ByVal ch As Short) As Double
        Get
            ' Zero offset for every channel unless a configuration overrides it.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Full scale of the QST ADC in mV at its input.
    ''' </summary>
    Public Overridable ReadOnly Property DCVMax() As Double
        Get
            ' A configuration whose tooling changes the ADC range overrides this value.
            Return 5000
        End Get
    End Property

    Public Overridable ReadOnly Property PrFault() As Short
        Get
            Return 0
        End Get
    End Property

    Public Overridable ReadOnly Property MaxBias() As Single
        Get
            ' Derived from the configuration's MaxReadBias and narrowed from Double to Single.
            Return CSng(MaxReadBias())
        End Get
    End Property

    Public Overridable ReadOnly Property MinBias() As Single
        Get
            ' Derived from the configuration's MinReadBias and narrowed to Single.
            Return CSng(MinReadBias())
        End Get
    End Property

    Public Overridable ReadOnly Property MaxHeads() As Short
        Get
            ' A single head unless a configuration overrides this.
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Reads the low-gain voltage of channel ch (0 or 1) with the QST ADC, averaging avg samples.
    ''' </summary>
    Public Overridable Function MeasureV(ByVal ch As Short, Optional ByVal avg As Short = 1) As Double
        Dim r1, r2 As Single
        ' Both channels are read in one call, so r1 and r2 come from the same acquisition.
        CurHdw.HReadADCRet(avg, 100, r1, r2)
        ' Only ch = 1 selects the second reading; 0 and any other value return r1.
        If ch = 1 Then
            Return r2
        Else
            Return r1
        End If
    End Function

    Public Overridable Function MeasureBias(ByVal chan As Short, ByVal Avg As Short) As Single
        ' The base has no bias measurement and returns 0.
        Return 0
    End Function

    Public Overridable Function GetFieldPolarity(ByVal curhead As Short) As Short
        ' Polarity 1 for every head unless overridden.
        Return 1
    End Function

    ''' <summary>
    ''' Empty in the base; calling it has no effect on tooling without a selectable DC gain.
    ''' </summary>
    Public Overridable Sub ResetDCGain(ByRef forHighGain As Boolean)
    End Sub

    Public Overridable Sub ConnectDevice(ByVal connecting As Short)
    End Sub

    Public Overridable Sub SelectThisTesterConfig(ByVal doSelect As Boolean)
    End Sub

    Public Overridable Sub MiscIO(ByVal hd As Short)
    End Sub

    Public Overridable Function isCalibrationOK() As Boolean
        ' The base always reports calibration as good.
        Return True
    End Function

    Public Overridable Function BiasResolution() As Single
        Return 0
    End Function

    Public Overridable Function ValidForBEControl() As Boolean
        Return False
    End Function

    Public Overridable Function ValidateReadBias(ByRef item As Object, Optional ByRef label As String = "") As Boolean
        ' item is converted with CDbl and checked against the range MinReadBias to MaxReadBias of
        ' the actual configuration, using the global gValidateOption; for a range of 0 to 10, a
        ' value of 12 is checked against those two bounds.
        Return ValidateItem(Of Double)(gValidateOption, CDbl(item), label, New Double() {MinReadBias(), MaxReadBias()})
    End Function

    Public Overridable Function SelectDefaultChannel() As MeasChannel
        ' Nothing means the tooling offers no default measurement channel.
        Return Nothing
    End Function

    ''' <summary>
    ''' Empty in the base, so the caller's LastBiasVal is left as it was.
    ''' </summary>
    Friend Overridable Sub UpdateBiasRetainingVars(ByVal chan As Short, ByRef LastBiasVal As Single)
    End Sub
#End Region

End Class
