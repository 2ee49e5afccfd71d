-- BarG3Tests.mda: the PR2xBarG3 add-in's template, synchronized into the setup file by Application.Initialize2.
-- One table per test of the add-in, its settings per setup (a new setup's row is inserted with only Setup,
-- so the other columns take these defaults); 2xBarG3_Isolation holds one row per isolation pair (RunIndex).
CREATE TABLE [2xBarG3_RSampling] ([ID] COUNTER, [Setup] LONG, [TestType] LONG DEFAULT 0, [MeasureGain] LONG DEFAULT 0,
  [BiasRange] LONG DEFAULT 0, [Bias] SINGLE DEFAULT 0, [Averages] LONG DEFAULT 10, [Field] SINGLE DEFAULT 0,
  [Cycles] LONG DEFAULT 1, [CycleDelay] SINGLE DEFAULT 0, [VoltCurSelect] LONG DEFAULT 0, [Use2PT] YESNO DEFAULT No,
  [TestTypeName] TEXT(255) DEFAULT 'Read Head (14-Bit)');
CREATE TABLE [2xBarG3_atBias] ([ID] COUNTER, [Setup] LONG, [TestType] LONG DEFAULT 2, [BiasRange] LONG DEFAULT 1,
  [BiasUnit] LONG DEFAULT 0, [Bias] SINGLE DEFAULT 1, [SeedBias] SINGLE DEFAULT 0.1, [BiasSteps] TEXT(255) DEFAULT '',
  [Averages] LONG DEFAULT 10, [MeasureGain] LONG DEFAULT 2, [Use2PT] YESNO DEFAULT No, [KeepBiasAfterTest] YESNO DEFAULT No,
  [StepDelay] SINGLE DEFAULT 0, [SoakTime] SINGLE DEFAULT 0);
CREATE TABLE [2xBarG3_Isolation] ([ID] COUNTER, [Setup] LONG, [RunIndex] LONG DEFAULT 0, [Source] LONG DEFAULT 0,
  [Ground] LONG DEFAULT 0, [Enable] YESNO DEFAULT Yes, [Voltage] SINGLE DEFAULT 100, [MeasureGain] LONG DEFAULT 1,
  [TrimResistance] SINGLE DEFAULT 500000, [ExcludeRD] YESNO DEFAULT No, [ExcludeWR] YESNO DEFAULT No,
  [ExcludeRDRes] SINGLE DEFAULT 0, [ExcludeWRRes] SINGLE DEFAULT 0, [Averages] LONG DEFAULT 10,
  [SubtractCrossChI] YESNO DEFAULT No, [Cycles] LONG DEFAULT 1);
CREATE TABLE [2xBarG3_Contact] ([ID] COUNTER, [Setup] LONG, [Averages] LONG DEFAULT 10, [Cycles] LONG DEFAULT 1,
  [MeasureGain0] LONG DEFAULT 0, [MeasureGain1] LONG DEFAULT 0, [MeasureGain2] LONG DEFAULT 0, [MeasureGain3] LONG DEFAULT 0,
  [Include0] YESNO DEFAULT Yes, [Include1] YESNO DEFAULT No, [Include2] YESNO DEFAULT No, [Include3] YESNO DEFAULT No);
