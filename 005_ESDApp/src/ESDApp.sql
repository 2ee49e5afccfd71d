-- Template ESDApp.mda: Initialize2 synchronizes it into the setup file. ESD holds one row per setup (DBType 1:
-- fail-on rows in ESDFailOns). A new row holds only Setup and DBType, so the defaults are the test's
-- starting values.
CREATE TABLE [ESD] ([ID] COUNTER, [Setup] LONG, [FailOnGroup] LONG DEFAULT 0, [DBType] LONG DEFAULT 1,
  [SweepFrom] SINGLE DEFAULT 1, [Sweep Intermed] SINGLE DEFAULT 40, [SweepTo] SINGLE DEFAULT 100,
  [LowInc] SINGLE DEFAULT 5, [HighInc] SINGLE DEFAULT 0.5, [Pol] LONG DEFAULT 2, [Pulse Delay] LONG DEFAULT 0,
  [AfterPulseDelay] LONG DEFAULT 0, [Pulse Cnt] LONG DEFAULT 1, [MFRAmp] SINGLE DEFAULT 0, [MFRRes] SINGLE DEFAULT 0,
  [TestEveryPulse] LONG DEFAULT 0);
CREATE TABLE [ESDFailOns] ([ID] COUNTER, [Setup] LONG, [SortOrder] LONG, [TestName] TEXT(255), [TestSetup] LONG,
  [ResultName] TEXT(255), [Statistic] LONG DEFAULT 1, [PlotEnab] YESNO DEFAULT Yes, [Grade] YESNO DEFAULT No,
  [DeltaDir] LONG DEFAULT 0, [FailOnMax] DOUBLE DEFAULT 0, [FailOnMin] DOUBLE DEFAULT 0, [FailOnDelta] DOUBLE DEFAULT 0);
