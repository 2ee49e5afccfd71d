-- NoiseApp.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- One table per test type, one row per setup (the tests' StoreParameters / RestoreParameters). The defaults
-- are the tests' own initial values (working values where a test has none), for the row RestoreParameters
-- inserts for a new setup. The legacy NoiseSweep table is not here: only old setups hold it.
CREATE TABLE [DCNoise] ([ID] COUNTER, [Setup] LONG, [Samples] LONG DEFAULT 1000, [SampRate] LONG DEFAULT 1,
  [Field] SINGLE DEFAULT 100, [DistributionAnalysis] YESNO DEFAULT No);
CREATE TABLE [ACNoise] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 100, [Threshold] SINGLE DEFAULT 10,
  [Field] SINGLE DEFAULT 0, [Filter] LONG DEFAULT 1, [MultiEventsPerCycle] YESNO DEFAULT No, [ResultsAsLog10] YESNO DEFAULT No);
CREATE TABLE [Popcorn] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1000, [Filter] LONG DEFAULT 1,
  [TestMode] LONG DEFAULT 0, [WriteCurrent] SINGLE DEFAULT 40, [Threshold] SINGLE DEFAULT 100, [Frequency] SINGLE DEFAULT 25,
  [WriteDuration] SINGLE DEFAULT 50, [DelayDuration] SINGLE DEFAULT 10, [ReadDuration] SINGLE DEFAULT 10,
  [CycleDelayDuration] SINGLE DEFAULT 0, [RateThreshold] SINGLE DEFAULT 50, [RateQualify] YESNO DEFAULT No,
  [AmpQualify] YESNO DEFAULT Yes, [MultiEventsPerCycle] YESNO DEFAULT No, [DigitizePulse] YESNO DEFAULT Yes,
  [Field] SINGLE DEFAULT 0, [NoWrite] YESNO DEFAULT No, [BiasOnDuringWrite] YESNO DEFAULT No,
  [MeasureResistance] YESNO DEFAULT No, [FieldType] LONG DEFAULT 0, [PlotOption] LONG DEFAULT 0,
  [Sweep1Param] LONG DEFAULT 0, [Sweep1ParamText] TEXT(255), [Sweep1Enable] YESNO DEFAULT No,
  [Sweep1From] SINGLE DEFAULT 0, [Sweep1To] SINGLE DEFAULT 0, [Sweep1Inc] SINGLE DEFAULT 0, [Sweep1Discrete] TEXT(255) DEFAULT '',
  [Sweep1DiscreteEnable] YESNO DEFAULT No, [Sweep2Param] LONG DEFAULT 0, [Sweep2ParamText] TEXT(255),
  [Sweep2Enable] YESNO DEFAULT No, [Sweep2From] SINGLE DEFAULT 0, [Sweep2To] SINGLE DEFAULT 0, [Sweep2Inc] SINGLE DEFAULT 0,
  [Sweep2Discrete] TEXT(255) DEFAULT '', [Sweep2DiscreteEnable] YESNO DEFAULT No);
CREATE TABLE [SAMNoise] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 100, [Filter] LONG DEFAULT 1,
  [WriteCurrent] SINGLE DEFAULT 40, [Frequency] SINGLE DEFAULT 100, [WriteDuration] SINGLE DEFAULT 50,
  [DelayDuration] SINGLE DEFAULT 10, [ReadDuration] SINGLE DEFAULT 10, [NoWrite] YESNO DEFAULT No,
  [BiasOnDuringWrite] YESNO DEFAULT No, [Sweep2From] SINGLE DEFAULT -250, [Sweep2To] SINGLE DEFAULT 250,
  [Sweep2Inc] SINGLE DEFAULT 25, [Sweep2Discrete] TEXT(255) DEFAULT '', [Sweep2DiscreteEnable] YESNO DEFAULT No);
CREATE TABLE [SMAN] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 25, [Filter] LONG DEFAULT 1,
  [WriteCurrent] SINGLE DEFAULT 40, [Frequency] SINGLE DEFAULT 100, [WriteDuration] SINGLE DEFAULT 50,
  [DelayDuration] SINGLE DEFAULT 10, [ReadDuration] SINGLE DEFAULT 10, [NoWrite] YESNO DEFAULT No,
  [BiasOnDuringWrite] YESNO DEFAULT Yes, [InitThr] SINGLE DEFAULT 10, [EnaInitThr] YESNO DEFAULT No,
  [FromField] SINGLE DEFAULT -250, [ToField] SINGLE DEFAULT 250, [IncField] SINGLE DEFAULT 25,
  [EnableFixedField] YESNO DEFAULT No, [EarlyAbortVal] SINGLE DEFAULT 0, [EnaEarlyAbort] YESNO DEFAULT No);
CREATE TABLE [SMAN2] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 25, [Filter] LONG DEFAULT 1,
  [WriteCurrent] SINGLE DEFAULT 40, [Frequency] SINGLE DEFAULT 100, [WriteDuration] SINGLE DEFAULT 50,
  [DelayDuration] SINGLE DEFAULT 10, [ReadDuration] SINGLE DEFAULT 10, [NoWrite] YESNO DEFAULT No,
  [BiasOnDuringWrite] YESNO DEFAULT Yes, [Threshold] SINGLE DEFAULT 10, [FromField] SINGLE DEFAULT -250,
  [ToField] SINGLE DEFAULT 250, [IncField] SINGLE DEFAULT 25, [EnableFixedField] YESNO DEFAULT No,
  [EnaInitThr] YESNO DEFAULT No, [EarlyAbortVal] SINGLE DEFAULT 0, [EnaEarlyAbort] YESNO DEFAULT No,
  [UseAllCycles] YESNO DEFAULT No);
CREATE TABLE [SMANDigitize] ([ID] COUNTER, [Setup] LONG, [DigitizeOption] LONG DEFAULT 0, [SMANSetup] LONG DEFAULT 0,
  [AbortIf] SINGLE DEFAULT 0, [UseExistingResult] YESNO DEFAULT Yes);
CREATE TABLE [WRRecovery] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1, [Filter] LONG DEFAULT 1,
  [WriteCurrent] SINGLE DEFAULT 40, [Frequency] SINGLE DEFAULT 100, [WriteDuration] SINGLE DEFAULT 50,
  [ReadDuration] SINGLE DEFAULT 10, [BiasOnDuringWrite] YESNO DEFAULT No, [RecoveryThreshold] SINGLE DEFAULT 40,
  [RecoveryPercent] SINGLE DEFAULT 30, [RecoveryMethod] LONG DEFAULT 0, [RecoveryWindow] SINGLE DEFAULT 2,
  [Gain] LONG DEFAULT 1);
CREATE TABLE [NoiseProfile] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1000, [Filter] LONG DEFAULT 1,
  [MaxErrorCnt] LONG DEFAULT 1000, [Threshold] SINGLE DEFAULT 100, [FromField] SINGLE DEFAULT -250,
  [ToField] SINGLE DEFAULT 250, [IncField] SINGLE DEFAULT 25, [EnableFixedField] YESNO DEFAULT No,
  [EnaEarlyOut] YESNO DEFAULT No, [SlideDelay] SINGLE DEFAULT 100, [NumPlots] LONG DEFAULT 0);
CREATE TABLE [WindowedDCNoise] ([ID] COUNTER, [Setup] LONG, [Samples] LONG DEFAULT 1000, [SampRate] LONG DEFAULT 1,
  [Field] SINGLE DEFAULT 100, [WindowSize] LONG DEFAULT 1000, [PlotOption] LONG DEFAULT 0);
CREATE TABLE [NoiseStability] ([ID] COUNTER, [Setup] LONG, [Filter] LONG DEFAULT 1, [Duration] SINGLE DEFAULT 1,
  [TimeResolution] SINGLE DEFAULT 100, [TimeThreshold] SINGLE DEFAULT 100, [RMSdeltaThreshold] SINGLE DEFAULT 10,
  [FromField] SINGLE DEFAULT -250, [ToField] SINGLE DEFAULT 250, [IncField] SINGLE DEFAULT 25,
  [EnableFixedField] YESNO DEFAULT No);
