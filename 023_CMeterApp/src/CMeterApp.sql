-- CMeter.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- CMeter / CMeterHd: the parameters per setup of the tests "CMeter" (clsCTest) and "CMeter Hd" (clsCTestHd),
-- StoreParameters / RestoreParameters; RMask and CMask hold the enabled channels as bits (bit 0 = CH 1).
-- The defaults are the tests' own, for the row RestoreParameters inserts for a new setup.
CREATE TABLE [CMeter] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1, [PlotMode] SHORT DEFAULT 0,
  [DelayBetweenCycles] SHORT DEFAULT 0, [MaxRes] SINGLE DEFAULT 200, [RMask] LONG DEFAULT 0, [CMask] LONG DEFAULT 0);
CREATE TABLE [CMeterHd] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1, [PlotMode] SHORT DEFAULT 0,
  [DelayBetweenCycles] SHORT DEFAULT 0, [MaxRes] SINGLE DEFAULT 200);
