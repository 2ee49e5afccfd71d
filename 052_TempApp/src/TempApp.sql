-- Template TempApp.mda: Initialize2 synchronizes it into the setup file. TempCont holds one row per setup
-- (DBType 2: fail-on rows in TempCont_FailOns). A new row holds only Setup and DBType, so the defaults are
-- the test's starting values.
CREATE TABLE [TempCont] ([ID] COUNTER, [Setup] LONG, [DBType] LONG DEFAULT 2, [Mode] LONG DEFAULT 0,
  [KeepBiasOn] YESNO DEFAULT Yes, [Averages] LONG DEFAULT 10, [RunAllHeads] YESNO DEFAULT No,
  [BiasDelay] SINGLE DEFAULT 0, [SoakTime] SINGLE DEFAULT 0, [BiasOnDuringSoak] YESNO DEFAULT No,
  [BiasOffAtEnd] YESNO DEFAULT No,
  [SweepSweepFrom] SINGLE DEFAULT 25, [SweepSweepTo] SINGLE DEFAULT 85, [SweepSweepInc] SINGLE DEFAULT 20,
  [PulsedSweepFrom] SINGLE DEFAULT 25, [PulsedSweepTo] SINGLE DEFAULT 85, [PulsedSweepInc] SINGLE DEFAULT 20,
  [PulsedSamplingTime] SINGLE DEFAULT 0.01, [PulsedMeasureAtPeak] LONG DEFAULT 0, [PulsedBaseDuration] SINGLE DEFAULT 0.01,
  [ConstantSweepFrom] SINGLE DEFAULT 25, [ConstantSweepTo] SINGLE DEFAULT 85, [ConstantTotalTestTime] SINGLE DEFAULT 1,
  [ConstantSamplingTime] SINGLE DEFAULT 0.25, [ConstantTotalTestTimeB] SINGLE DEFAULT 0, [ConstantSamplingTimeB] SINGLE DEFAULT 0,
  [RampingSweepFrom] SINGLE DEFAULT 25, [RampingSweepTo] SINGLE DEFAULT 85, [RampingSweepInc] SINGLE DEFAULT 20,
  [RampingBiasFrom] SINGLE DEFAULT 1, [RampingBiasInc] SINGLE DEFAULT 0.5, [RampingBiasTo] SINGLE DEFAULT 3);
CREATE TABLE [TempCont_FailOns] ([ID] COUNTER, [Setup] LONG, [SortOrder] LONG, [TestName] TEXT(255), [TestSetup] LONG,
  [ResultName] TEXT(255), [Enab] YESNO DEFAULT No, [Delta] DOUBLE DEFAULT 0, [Max] DOUBLE DEFAULT 0, [Min] DOUBLE DEFAULT 0,
  [PlotEnab] YESNO DEFAULT Yes, [Statistic] BYTE DEFAULT 1, [Retry] LONG DEFAULT 1, [DeltaDir] BYTE DEFAULT 0);
