-- Setup-file template quasi2k.mda: a new setup file is a copy of it, and each opened setup is synchronized
-- with it (ADOUtils.SynchronizeDatabases). Tables and columns are those that 044's code reads and writes.
-- Every table has a primary key, which the synchronization's command builders need. Single-row tables
-- (System, Options, ...) get their row from the code; their column defaults fill it.

CREATE TABLE [Quasi] ([ID] COUNTER, [CurrentHead] LONG DEFAULT 0, [Version] LONG DEFAULT 0);
CREATE TABLE [Description] ([ID] COUNTER, [Description] MEMO);

CREATE TABLE [System] ([ID] COUNTER, [MRChan] LONG NOT NULL DEFAULT 0, [FieldChan] LONG DEFAULT 0,
  [TesterConfig] LONG DEFAULT 8, [TConfigExt] LONG DEFAULT 0, [PreampChip] TEXT(50) DEFAULT '',
  [VIBiasTMR] SINGLE DEFAULT 0, [MaxBias] SINGLE DEFAULT 0, [BiasMode] LONG DEFAULT 0,
  [FieldPolarityEven] LONG DEFAULT 0, [FieldPolarityOdd] LONG DEFAULT 0, [Field] SINGLE DEFAULT 0,
  [PartID] TEXT(255) DEFAULT '', [OperatorID] TEXT(255) DEFAULT '', [TesterID] TEXT(255) DEFAULT '',
  [SpecID] TEXT(255) DEFAULT '', [LotID] TEXT(255) DEFAULT '', [Comments] MEMO DEFAULT '',
  [MaxField] SINGLE DEFAULT 700, [PreHeatTime] SINGLE DEFAULT 0, [HdType] LONG DEFAULT 0, [KBeta] SINGLE DEFAULT 0,
  [NumberOfHeads] LONG DEFAULT 1, [HGAPreampGainFormula] TEXT(255) DEFAULT '', [WriteFrequency] SINGLE DEFAULT 100,
  [WriteStop] LONG DEFAULT 0, [ClampVoltage] SINGLE DEFAULT 1, [StartupPreheatTime] SINGLE DEFAULT 0,
  [ABHVOffsetRes1] SINGLE DEFAULT 0, [ABHVOffsetRes2] SINGLE DEFAULT 0, [EnabCalcABHVOffset] YESNO DEFAULT No,
  [ABHVOffsetMaxResChange] SINGLE DEFAULT 0, [ABHVOffsetMinBias] SINGLE DEFAULT 0, [ABHVOffsetCalcMode] TEXT(50) DEFAULT '',
  [BEControl] LONG DEFAULT 0, [ACTestBias] DOUBLE DEFAULT 0, [EnabPreampAutoDetect] YESNO DEFAULT No,
  [AdjustGainForMRRes] YESNO DEFAULT No, [AdjustACGainOption] LONG DEFAULT 0, [AdjustACGainCorrFactor] TEXT(255) DEFAULT '1',
  [ACGain] LONG DEFAULT 1, [AuxBiasEnable] YESNO DEFAULT No, [AuxBiasCH0] SINGLE DEFAULT 0, [AuxBiasCH1] SINGLE DEFAULT 0,
  [AuxClamp] SINGLE DEFAULT 0, [ELGClamp] SINGLE DEFAULT 0, [AuxBiasOnInReadMode] YESNO DEFAULT No, [AuxBiasMode] LONG DEFAULT 0,
  [ShieldVoltageEnable] YESNO DEFAULT No, [ShieldBiasMode] LONG DEFAULT 0, [ShieldOnInReadMode] YESNO DEFAULT No,
  [ShieldVoltCH0] SINGLE DEFAULT 0, [ShieldVoltCH1] SINGLE DEFAULT 0, [ShieldOutput] LONG DEFAULT 0,
  [Use2xBarG3ADC] YESNO DEFAULT No, [WriteOffAfterStress] YESNO DEFAULT No, [PopcornSamplingRate] SINGLE DEFAULT 500,
  [DefWADCCutoff] LONG DEFAULT 0, [FloatUnselectedChannels] YESNO DEFAULT No, [ReaderMap] LONG DEFAULT 0,
  [ReadBiasRange] LONG DEFAULT 0, [ELGDBiasCH0] DOUBLE DEFAULT 0, [ELGDBiasMode] LONG DEFAULT 0, [ELGDRWMode] LONG DEFAULT 0,
  [ReadBias] SINGLE DEFAULT 0.1, [ReadBiasCh2] SINGLE DEFAULT 0.1, [WriteCurrent] SINGLE DEFAULT 25,
  [ResGain] LONG DEFAULT 0, [AmpGain] LONG DEFAULT 0, [BiasOnInWriteMode] YESNO DEFAULT No);
CREATE TABLE [SysVolatile] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [OppositeChannel] LONG DEFAULT 0,
  [ReadBias] SINGLE DEFAULT 0.1, [ReadBiasCh2] SINGLE DEFAULT 0.1, [Field] SINGLE DEFAULT 0, [ResGain] LONG DEFAULT 0,
  [AmpGain] LONG DEFAULT 0, [WriteCurrent] SINGLE DEFAULT 25, [BiasOnInWriteMode] YESNO DEFAULT No);
CREATE TABLE [Timing] ([ID] COUNTER, [DefaultTiming] YESNO DEFAULT No, [BEwithWriteON] LONG DEFAULT 0, [BEwithWriteOff] LONG DEFAULT 0);
CREATE TABLE [Calibration] ([ID] COUNTER, [Temperature] SINGLE DEFAULT 0, [VCRes] SINGLE DEFAULT 0,
  [IntRes0] SINGLE DEFAULT 0, [IntRes1] SINGLE DEFAULT 0, [AuxRes0] SINGLE DEFAULT 0, [AuxRes1] SINGLE DEFAULT 0);
CREATE TABLE [TestChannels] ([ID] COUNTER, [ChannelName] TEXT(255), [Enable] YESNO DEFAULT Yes, [SortOrder] LONG DEFAULT 0,
  [ChannelBase] TEXT(255), [ChannelConfiguration] MEMO);

CREATE TABLE [Options] ([ID] COUNTER, [PromptPartID] YESNO DEFAULT No, [LogStatistics] YESNO DEFAULT No,
  [LogRawData] YESNO DEFAULT No, [LogTransferRawData] YESNO DEFAULT No, [LogPlots] YESNO DEFAULT No,
  [AutoCreateLogFile] YESNO DEFAULT No, [LogFileName] TEXT(255) DEFAULT '', [LogData] YESNO DEFAULT No,
  [StatAvg] YESNO DEFAULT No, [StatMin] YESNO DEFAULT No, [StatMax] YESNO DEFAULT No, [StatRange] YESNO DEFAULT No,
  [StatStd] YESNO DEFAULT No, [StatCov] YESNO DEFAULT No, [StatCod] YESNO DEFAULT No, [PromptLogin] YESNO DEFAULT No,
  [AutoClearResults] YESNO DEFAULT No, [LoginPassword] TEXT(255) DEFAULT '', [Grading] YESNO DEFAULT No,
  [LogFileType] LONG DEFAULT 0, [LogFileExtension] TEXT(50) DEFAULT '', [EncloseHeadersInQuotes] LONG DEFAULT 0,
  [KeepPartIDVisible] YESNO DEFAULT No, [PartIDVerify] TEXT(255) DEFAULT '', [Normalization] YESNO DEFAULT No,
  [LogIndividualInProduction] YESNO DEFAULT No, [SelectLogResults] YESNO DEFAULT No, [ClearPartID] YESNO DEFAULT No,
  [NearCart] TEXT(255) DEFAULT '', [FarCart] TEXT(255) DEFAULT '', [ProductionHotKey1] LONG DEFAULT 0,
  [ProductionHotKey2] LONG DEFAULT 0, [ConsecutiveFailureThresh] LONG DEFAULT 0,
  [ConsecutiveFailureMsg] TEXT(255) DEFAULT 'Failure Threshold Reached. Please Verify System Settings.',
  [EnabAutoLoadSetup] YESNO DEFAULT No, [EnabConsecutiveFailure] YESNO DEFAULT No, [PartIDAllCaps] YESNO DEFAULT No,
  [HdSelProductionAvail] YESNO DEFAULT No, [HdSelByPartID] YESNO DEFAULT No, [UseDefaultInfoParamLogging] YESNO DEFAULT No,
  [UseDefaultSummaryLogging] YESNO DEFAULT No, [UseDefaultSystemLogging] YESNO DEFAULT No,
  [NormalizeByTesterSN] YESNO DEFAULT No, [AdaptiveParameters] YESNO DEFAULT No, [AdaptiveEngReuseExisting] YESNO DEFAULT No,
  [MiscOptions] LONG DEFAULT 0, [AlternativeTestSite] YESNO DEFAULT No, [OperatorPassword] TEXT(255) DEFAULT '',
  [LogFileNameItem1] BYTE DEFAULT 0, [LogFileNameItem2] BYTE DEFAULT 0, [LogFileNameItem3] BYTE DEFAULT 0, [LogFileNameItem4] BYTE DEFAULT 0,
  [LoginFieldName1] TEXT(255) DEFAULT 'Operator ID', [LoginFieldRequired1] YESNO DEFAULT No, [LoginFieldEnabled1] YESNO DEFAULT Yes,
  [LoginFieldName2] TEXT(255) DEFAULT 'Tester ID', [LoginFieldRequired2] YESNO DEFAULT No, [LoginFieldEnabled2] YESNO DEFAULT Yes,
  [LoginFieldName3] TEXT(255) DEFAULT 'Spec ID', [LoginFieldRequired3] YESNO DEFAULT No, [LoginFieldEnabled3] YESNO DEFAULT Yes,
  [LoginFieldName4] TEXT(255) DEFAULT 'Lot ID', [LoginFieldRequired4] YESNO DEFAULT No, [LoginFieldEnabled4] YESNO DEFAULT Yes);
CREATE TABLE [Heads] ([ID] COUNTER, [Ch] LONG, [Enable] YESNO DEFAULT Yes, [Name] TEXT(255), [DisplayOrder] LONG);
-- One row per head of the default head count (System.NumberOfHeads), as Options.RestoreParameters reads them.
INSERT INTO [Heads] ([Ch], [Enable], [Name], [DisplayOrder]) VALUES (0, True, 'Hd 0', 0);
CREATE TABLE [LogResults] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [Result] TEXT(255), [Label] TEXT(255),
  [Stat] TEXT(50), [Enable] YESNO DEFAULT No, [Format] TEXT(255), [Quotes] YESNO DEFAULT No, [LogFilePlacement] LONG,
  [SortIndex] LONG);
CREATE TABLE [LogByTest] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [LogPlots] YESNO DEFAULT Yes, [LogRawData] YESNO DEFAULT Yes);
CREATE TABLE [BarCodes] ([ID] COUNTER, [BarCodeVerificationString] TEXT(255), [Heads] TEXT(255));

CREATE TABLE [TestTree] ([ID] COUNTER, [ClassID] TEXT(255), [TestSetup] LONG, [UserTestID] TEXT(255), [Channel] TEXT(255),
  [UserSetupName] TEXT(255));
CREATE TABLE [TestButtons] ([ID] COUNTER, [TestName] TEXT(255), [Setup] LONG, [TrueIDX] LONG);
CREATE TABLE [Modules] ([ID] COUNTER, [Module] TEXT(255), [Enable] YESNO DEFAULT Yes);
CREATE TABLE [ResultsDefinition] ([ID] COUNTER, [TestID] TEXT(255), [Setup] LONG, [UserResultFlag] YESNO DEFAULT No,
  [SortIDX] LONG, [ResultName] TEXT(255), [Enable] YESNO DEFAULT Yes, [ResultType] TEXT(255), [ResultParameter] TEXT(255) DEFAULT '');
CREATE TABLE [Stress] ([ID] COUNTER, [TestID] TEXT(255), [Parameter] LONG, [Val] TEXT(255), [Enable] YESNO DEFAULT No,
  [SetupNumber] LONG DEFAULT 0, [SortIndex] LONG);
CREATE TABLE [PreConditioning] ([ID] COUNTER, [TestID] TEXT(255), [Parameter] LONG, [Val] TEXT(255), [Enable] YESNO DEFAULT No,
  [SetupNumber] LONG DEFAULT 0, [SortIndex] LONG);
CREATE TABLE [CustomStress] ([ID] COUNTER, [Name] TEXT(255), [Enabled] YESNO DEFAULT No);
CREATE TABLE [GenericParameterSets] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [SetID] TEXT(255), [SortIndex] LONG,
  [ParamName] TEXT(255), [TestID] TEXT(255), [TestSetup] LONG, [ResultID] TEXT(255), [ParamType] LONG, [Formula] MEMO,
  [MinValue] DOUBLE, [MaxValue] DOUBLE);

CREATE TABLE [Transverse] ([ID] COUNTER, [Setup] LONG, [TestID] TEXT(255), [Cycles] LONG DEFAULT 1, [Averages] LONG DEFAULT 10,
  [FromField] SINGLE DEFAULT -300, [ToField] SINGLE DEFAULT 300, [IncField] SINGLE DEFAULT 1, [Symmetrical] YESNO DEFAULT No,
  [MeasAt] SINGLE DEFAULT 50, [SlopeFieldRange] SINGLE DEFAULT 0, [CurvePerCycle] YESNO DEFAULT No,
  [StressEveryCycle] YESNO DEFAULT No, [MaxSlopeFieldRange] SINGLE DEFAULT 0, [UseDefaultMaxSlopeStep] YESNO DEFAULT No,
  [MaxSlopeEnable] YESNO DEFAULT No, [MaxSlopeStep] SINGLE DEFAULT 0, [MaxSlopeVariationFieldRange] SINGLE DEFAULT 0,
  [AmpUnits] LONG DEFAULT 0);
CREATE TABLE [Static] ([ID] COUNTER, [Setup] LONG, [Averages] LONG DEFAULT 10, [Cycles] LONG DEFAULT 1, [Frequency] SINGLE,
  [SmallDriveVoiceCoil] YESNO DEFAULT No, [ExtRangeCapMeasurement] YESNO DEFAULT No);
CREATE TABLE [StaticTests] ([ID] COUNTER, [Setup] LONG, [PreampID] TEXT(50), [Test] TEXT(255), [Enable] YESNO DEFAULT No,
  [SortIndex] LONG);
CREATE TABLE [QuasiStatic] ([ID] COUNTER, [Setup] LONG, [Averages] LONG DEFAULT 10,
  [Test 1 Name] TEXT(50) DEFAULT '', [Test 1 Oe] SINGLE DEFAULT 0, [Test 1 Bias] SINGLE DEFAULT 0, [Test 1 Iter] LONG DEFAULT 1, [Test 1 Enabled] YESNO DEFAULT No,
  [Test 2 Name] TEXT(50) DEFAULT '', [Test 2 Oe] SINGLE DEFAULT 0, [Test 2 Bias] SINGLE DEFAULT 0, [Test 2 Iter] LONG DEFAULT 1, [Test 2 Enabled] YESNO DEFAULT No,
  [Test 3 Name] TEXT(50) DEFAULT '', [Test 3 Oe] SINGLE DEFAULT 0, [Test 3 Bias] SINGLE DEFAULT 0, [Test 3 Iter] LONG DEFAULT 1, [Test 3 Enabled] YESNO DEFAULT No,
  [Test 4 Name] TEXT(50) DEFAULT '', [Test 4 Oe] SINGLE DEFAULT 0, [Test 4 Bias] SINGLE DEFAULT 0, [Test 4 Iter] LONG DEFAULT 1, [Test 4 Enabled] YESNO DEFAULT No,
  [Test 5 Name] TEXT(50) DEFAULT '', [Test 5 Oe] SINGLE DEFAULT 0, [Test 5 Bias] SINGLE DEFAULT 0, [Test 5 Iter] LONG DEFAULT 1, [Test 5 Enabled] YESNO DEFAULT No,
  [Test 6 Name] TEXT(50) DEFAULT '', [Test 6 Oe] SINGLE DEFAULT 0, [Test 6 Bias] SINGLE DEFAULT 0, [Test 6 Iter] LONG DEFAULT 1, [Test 6 Enabled] YESNO DEFAULT No,
  [Test 7 Name] TEXT(50) DEFAULT '', [Test 7 Oe] SINGLE DEFAULT 0, [Test 7 Bias] SINGLE DEFAULT 0, [Test 7 Iter] LONG DEFAULT 1, [Test 7 Enabled] YESNO DEFAULT No,
  [Test 8 Name] TEXT(50) DEFAULT '', [Test 8 Oe] SINGLE DEFAULT 0, [Test 8 Bias] SINGLE DEFAULT 0, [Test 8 Iter] LONG DEFAULT 1, [Test 8 Enabled] YESNO DEFAULT No,
  [Test 9 Name] TEXT(50) DEFAULT '', [Test 9 Oe] SINGLE DEFAULT 0, [Test 9 Bias] SINGLE DEFAULT 0, [Test 9 Iter] LONG DEFAULT 1, [Test 9 Enabled] YESNO DEFAULT No,
  [Test 10 Name] TEXT(50) DEFAULT '', [Test 10 Oe] SINGLE DEFAULT 0, [Test 10 Bias] SINGLE DEFAULT 0, [Test 10 Iter] LONG DEFAULT 1, [Test 10 Enabled] YESNO DEFAULT No,
  [Test 11 Name] TEXT(50) DEFAULT '', [Test 11 Oe] SINGLE DEFAULT 0, [Test 11 Bias] SINGLE DEFAULT 0, [Test 11 Iter] LONG DEFAULT 1, [Test 11 Enabled] YESNO DEFAULT No,
  [Test 12 Name] TEXT(50) DEFAULT '', [Test 12 Oe] SINGLE DEFAULT 0, [Test 12 Bias] SINGLE DEFAULT 0, [Test 12 Iter] LONG DEFAULT 1, [Test 12 Enabled] YESNO DEFAULT No,
  [Test 13 Name] TEXT(50) DEFAULT '', [Test 13 Oe] SINGLE DEFAULT 0, [Test 13 Bias] SINGLE DEFAULT 0, [Test 13 Iter] LONG DEFAULT 1, [Test 13 Enabled] YESNO DEFAULT No,
  [Test 14 Name] TEXT(50) DEFAULT '', [Test 14 Oe] SINGLE DEFAULT 0, [Test 14 Bias] SINGLE DEFAULT 0, [Test 14 Iter] LONG DEFAULT 1, [Test 14 Enabled] YESNO DEFAULT No,
  [Test 15 Name] TEXT(50) DEFAULT '', [Test 15 Oe] SINGLE DEFAULT 0, [Test 15 Bias] SINGLE DEFAULT 0, [Test 15 Iter] LONG DEFAULT 1, [Test 15 Enabled] YESNO DEFAULT No,
  [Test 16 Name] TEXT(50) DEFAULT '', [Test 16 Oe] SINGLE DEFAULT 0, [Test 16 Bias] SINGLE DEFAULT 0, [Test 16 Iter] LONG DEFAULT 1, [Test 16 Enabled] YESNO DEFAULT No,
  [Test 17 Name] TEXT(50) DEFAULT '', [Test 17 Oe] SINGLE DEFAULT 0, [Test 17 Bias] SINGLE DEFAULT 0, [Test 17 Iter] LONG DEFAULT 1, [Test 17 Enabled] YESNO DEFAULT No,
  [Test 18 Name] TEXT(50) DEFAULT '', [Test 18 Oe] SINGLE DEFAULT 0, [Test 18 Bias] SINGLE DEFAULT 0, [Test 18 Iter] LONG DEFAULT 1, [Test 18 Enabled] YESNO DEFAULT No,
  [Test 19 Name] TEXT(50) DEFAULT '', [Test 19 Oe] SINGLE DEFAULT 0, [Test 19 Bias] SINGLE DEFAULT 0, [Test 19 Iter] LONG DEFAULT 1, [Test 19 Enabled] YESNO DEFAULT No,
  [Test 20 Name] TEXT(50) DEFAULT '', [Test 20 Oe] SINGLE DEFAULT 0, [Test 20 Bias] SINGLE DEFAULT 0, [Test 20 Iter] LONG DEFAULT 1, [Test 20 Enabled] YESNO DEFAULT No);
CREATE TABLE [SweepTest] ([ID] COUNTER, [Setup] LONG, [TestName] TEXT(255) DEFAULT '', [TestSetup] LONG DEFAULT 0,
  [Sweep1ParamName] TEXT(255), [Sweep1From] SINGLE DEFAULT 1, [Sweep1To] SINGLE DEFAULT 2, [Sweep1Inc] SINGLE DEFAULT 0.1,
  [Sweep1Discrete] MEMO, [Sweep1Enable] YESNO DEFAULT No, [Sweep1DiscreteEnable] YESNO DEFAULT No,
  [Sweep2ParamName] TEXT(255), [Sweep2From] SINGLE DEFAULT 1, [Sweep2To] SINGLE DEFAULT 2, [Sweep2Inc] SINGLE DEFAULT 0.1,
  [Sweep2Discrete] MEMO, [Sweep2Enable] YESNO DEFAULT No, [Sweep2DiscreteEnable] YESNO DEFAULT No,
  [TwoDPlot] YESNO DEFAULT No, [ResultToGraph] LONG DEFAULT 0);
CREATE TABLE [SweepResults] ([ID] COUNTER, [Setup] LONG, [TestID] TEXT(255), [TestSetup] LONG, [ResultName] TEXT(255),
  [ResultStatistic] TEXT(50), [ResultEnab] YESNO DEFAULT No, [ResultLabel] TEXT(255), [SortIndex] LONG);

CREATE TABLE [Grades] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [Result] TEXT(255), [Stat] TEXT(50), [Oper] LONG,
  [Val] TEXT(255), [Enable] YESNO DEFAULT No, [GradeID] TEXT(255), [GradeNum] LONG, [GradeEnable] YESNO DEFAULT No,
  [GradeColor] LONG, [Heads] TEXT(255), [SortIndex] LONG, [FailCode] DOUBLE DEFAULT 0, [FailCodeMSB] TEXT(50) DEFAULT '0');
CREATE TABLE [AltGradeNames] ([ID] COUNTER, [SetName] TEXT(255), [DefaultSet] YESNO DEFAULT No, [GradeID] LONG,
  [GradeName] TEXT(255), [GradePriority] LONG, [Enable] YESNO DEFAULT No, [Color] LONG, [Heads] TEXT(255));
CREATE TABLE [AltGradeItems] ([ID] COUNTER, [GradeID] LONG, [SortIndex] LONG, [Test] TEXT(255), [TestSetup] LONG,
  [Result] TEXT(255), [Stat] TEXT(50), [Oper] LONG, [Val] TEXT(255), [Enable] YESNO DEFAULT No, [FailCode] DOUBLE DEFAULT 0,
  [FailCodeMSB] TEXT(50) DEFAULT '0');
CREATE TABLE [Normalization] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [Result] TEXT(255), [Channel] LONG,
  [MVal] DOUBLE, [BVal] DOUBLE, [Enable] YESNO DEFAULT No, [QSTSN] LONG);
CREATE TABLE [AdaptiveVars] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [Result] TEXT(255), [Stat] LONG, [Name] TEXT(50));
CREATE TABLE [AdaptiveParams] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [Parameter] TEXT(255), [MVal] TEXT(255),
  [BVal] TEXT(255), [Rerun] YESNO DEFAULT No, [Min] TEXT(255), [Max] TEXT(255), [Enable] YESNO DEFAULT No);

CREATE TABLE [TestSequencer] ([ID] COUNTER, [Setup] LONG DEFAULT 1, [BeepOnTestEnd] YESNO DEFAULT No, [Cycles] LONG DEFAULT 1,
  [DisplayPlots] YESNO DEFAULT No, [CalibReqd] YESNO DEFAULT No, [PreTestEna] YESNO DEFAULT No, [PreTestAtBias] SINGLE DEFAULT 0,
  [MinRes] SINGLE DEFAULT 0, [MaxRes] SINGLE DEFAULT 0, [TestPreamp] YESNO DEFAULT No, [EarlyAbortOnFailure] YESNO DEFAULT No,
  [CustomResOmitNoMatch] YESNO DEFAULT No, [IgnoreErrors] YESNO DEFAULT No, [SkipOnClampActive] YESNO DEFAULT No);
CREATE TABLE [TestSequencerTests] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [Enable] YESNO DEFAULT No, [SortIndex] LONG,
  [ReTestEnable] YESNO DEFAULT No, [RunAtAlt] YESNO DEFAULT No);
CREATE TABLE [TestSequencerVariables] ([ID] COUNTER, [Test] TEXT(255), [TestSetup] LONG, [Result] TEXT(255), [Stat] TEXT(50),
  [MinVal] TEXT(50), [MaxVal] TEXT(50), [Name] TEXT(50));
CREATE TABLE [TestSequencerCustomRes] ([ID] COUNTER, [Formula] MEMO, [Name] TEXT(255), [Enable] YESNO DEFAULT No,
  [StaticHead] YESNO DEFAULT No, [SortIndex] LONG);
CREATE TABLE [TestSequencerDisplay] ([ID] COUNTER, [SortIndex] LONG, [DisplayName] TEXT(255), [CallName] TEXT(255));

CREATE TABLE [PreampControl] ([ID] COUNTER, [Name] TEXT(50), [EventName] TEXT(255), [Reg] LONG, [BitNum] LONG DEFAULT 0,
  [BitNumLong] LONG DEFAULT -1, [BitVal] LONG, [SortIndex] LONG);
CREATE TABLE [PreampControlParams] ([ID] COUNTER, [Name] TEXT(50), [PreampRdxRdyGain] SINGLE DEFAULT 0, [ACTestBiasMode] LONG DEFAULT 0);
CREATE TABLE [PreampAutoDetect] ([ID] COUNTER, [PreampDLL] TEXT(50), [PreampID] TEXT(50), [Reg] TEXT(50), [BitFrom] LONG,
  [BitTo] LONG, [BitVal] LONG, [Logic] LONG, [TrueIDX] LONG);
