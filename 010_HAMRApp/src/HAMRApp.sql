-- HAMRApp.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- IVTest: the IV test's parameters per setup (clsIVTest.StoreParameters / RestoreParameters); the defaults are
-- the test's own, for the row RestoreParameters inserts for a new setup.
CREATE TABLE [IVTest] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1, [Averages] LONG DEFAULT 10,
  [FromBias] SINGLE DEFAULT 2, [ToBias] SINGLE DEFAULT 10, [IncBias] SINGLE DEFAULT 0.5, [MeasureGain] LONG DEFAULT 0,
  [BiasRange] LONG DEFAULT 0, [BiasDelay] SINGLE DEFAULT 0, [DelayIterations] LONG DEFAULT 1, [BiasChannel] LONG DEFAULT 5,
  [SecChannel] LONG DEFAULT 2, [EnbSecChnl] YESNO DEFAULT No, [LeftPts] LONG DEFAULT 0, [RightPts] LONG DEFAULT 0);
