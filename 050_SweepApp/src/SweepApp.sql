-- SweepApp.mda: the module's template, synchronized into the setup file by Application.Initialize2. One table per
-- test type, a row per setup (RestoreParameters inserts the row of a new setup, which takes these defaults, the
-- tests' own starting values).
CREATE TABLE [Asymmetry] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1, [Averages] LONG DEFAULT 10,
  [FromBias] SINGLE DEFAULT 2, [ToBias] SINGLE DEFAULT 10, [IncBias] SINGLE DEFAULT 1, [Field] SINGLE DEFAULT 100);
CREATE TABLE [BiasAngle] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1, [Averages] LONG DEFAULT 10,
  [FromBias] SINGLE DEFAULT 2, [ToBias] SINGLE DEFAULT 10, [IncBias] SINGLE DEFAULT 1, [Field] SINGLE DEFAULT 100);
-- Temperature: the Resistance Delta test.
CREATE TABLE [Temperature] ([ID] COUNTER, [Setup] LONG, [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '',
  [BiasRange] LONG DEFAULT 0, [MeasureGain] LONG DEFAULT 0, [Cycles] LONG DEFAULT 1, [Averages] LONG DEFAULT 10,
  [FromBias] SINGLE DEFAULT 2, [ToBias] SINGLE DEFAULT 10, [IncBias] SINGLE DEFAULT 0.5, [Field] SINGLE DEFAULT 0,
  [CurveFitSelection] LONG DEFAULT 0, [SkipBias] SINGLE DEFAULT 0, [BiasDelay] SINGLE DEFAULT 0);
CREATE TABLE [Stability] ([ID] COUNTER, [Setup] LONG, [TestDuration] LONG DEFAULT 10, [Averages] LONG DEFAULT 10,
  [BiasCurrent] SINGLE DEFAULT 5, [Field] SINGLE DEFAULT 50);
-- BreakDownVoltage: one row per group of five fail-on rows (FailOnGroup), each row repeating the settings.
CREATE TABLE [BreakDownVoltage] ([ID] COUNTER, [Setup] LONG, [FailOnGroup] LONG DEFAULT 0, [SweepFrom] SINGLE DEFAULT 1,
  [SweepTo] SINGLE DEFAULT 150, [LowInc] SINGLE DEFAULT 5, [Test Bias] SINGLE DEFAULT 0.05, [Stress Time] SINGLE DEFAULT 10,
  [Stress Cycles] LONG DEFAULT 1, [Stress Bias] SINGLE DEFAULT 0.05, [Test Option] LONG DEFAULT 0, [MFRAmp] SINGLE DEFAULT 0,
  [MFRRes] SINGLE DEFAULT 0, [StressMode] LONG DEFAULT 0, [DeviceType] TEXT(255) DEFAULT 'Channel', [SweepCycles] LONG DEFAULT 1,
  [FailOn0Name] TEXT(255) DEFAULT '', [FailOn0TestName] TEXT(255) DEFAULT '', [FailOn0TestSetup] LONG DEFAULT 0,
  [FailOn0PlotEnab] YESNO DEFAULT No, [FailOn0Enab] YESNO DEFAULT No, [FailOn0Delta] LONG DEFAULT 0, [FailOn0Max] SINGLE DEFAULT 0,
  [FailOn0Min] SINGLE DEFAULT 0, [FailOn0Statistic] LONG DEFAULT 0, [FailOn0DeltaDir] LONG DEFAULT 0,
  [FailOn1Name] TEXT(255) DEFAULT '', [FailOn1TestName] TEXT(255) DEFAULT '', [FailOn1TestSetup] LONG DEFAULT 0,
  [FailOn1PlotEnab] YESNO DEFAULT No, [FailOn1Enab] YESNO DEFAULT No, [FailOn1Delta] LONG DEFAULT 0, [FailOn1Max] SINGLE DEFAULT 0,
  [FailOn1Min] SINGLE DEFAULT 0, [FailOn1Statistic] LONG DEFAULT 0, [FailOn1DeltaDir] LONG DEFAULT 0,
  [FailOn2Name] TEXT(255) DEFAULT '', [FailOn2TestName] TEXT(255) DEFAULT '', [FailOn2TestSetup] LONG DEFAULT 0,
  [FailOn2PlotEnab] YESNO DEFAULT No, [FailOn2Enab] YESNO DEFAULT No, [FailOn2Delta] LONG DEFAULT 0, [FailOn2Max] SINGLE DEFAULT 0,
  [FailOn2Min] SINGLE DEFAULT 0, [FailOn2Statistic] LONG DEFAULT 0, [FailOn2DeltaDir] LONG DEFAULT 0,
  [FailOn3Name] TEXT(255) DEFAULT '', [FailOn3TestName] TEXT(255) DEFAULT '', [FailOn3TestSetup] LONG DEFAULT 0,
  [FailOn3PlotEnab] YESNO DEFAULT No, [FailOn3Enab] YESNO DEFAULT No, [FailOn3Delta] LONG DEFAULT 0, [FailOn3Max] SINGLE DEFAULT 0,
  [FailOn3Min] SINGLE DEFAULT 0, [FailOn3Statistic] LONG DEFAULT 0, [FailOn3DeltaDir] LONG DEFAULT 0,
  [FailOn4Name] TEXT(255) DEFAULT '', [FailOn4TestName] TEXT(255) DEFAULT '', [FailOn4TestSetup] LONG DEFAULT 0,
  [FailOn4PlotEnab] YESNO DEFAULT No, [FailOn4Enab] YESNO DEFAULT No, [FailOn4Delta] LONG DEFAULT 0, [FailOn4Max] SINGLE DEFAULT 0,
  [FailOn4Min] SINGLE DEFAULT 0, [FailOn4Statistic] LONG DEFAULT 0, [FailOn4DeltaDir] LONG DEFAULT 0);
-- SR Sweep: its settings, its test list (SortOrder) and the stats taken from each listed test's results.
CREATE TABLE [SR_SweepGeneral] ([ID] COUNTER, [Setup] LONG, [SweepParameter] TEXT(255) DEFAULT 'Read Bias',
  [FromBias] SINGLE DEFAULT 2, [ToBias] SINGLE DEFAULT 10, [IncBias] SINGLE DEFAULT 1, [IndividualRes] YESNO DEFAULT No,
  [DiscreteBias] MEMO DEFAULT '', [SweepOption] YESNO DEFAULT No);
CREATE TABLE [SR_SweepTests] ([ID] COUNTER, [Setup] LONG, [TestID] TEXT(255), [TestSetup] LONG, [Prefix] TEXT(50) DEFAULT '',
  [Enable] YESNO DEFAULT Yes, [SortOrder] LONG);
CREATE TABLE [SR_SweepResults] ([ID] COUNTER, [Setup] LONG, [TestSortOrder] LONG, [ResultName] TEXT(255),
  [Stat0] YESNO DEFAULT No, [Stat1] YESNO DEFAULT No, [Stat2] YESNO DEFAULT No, [Stat3] YESNO DEFAULT No,
  [Stat4] YESNO DEFAULT No, [Stat5] YESNO DEFAULT No, [Stat6] YESNO DEFAULT No);
