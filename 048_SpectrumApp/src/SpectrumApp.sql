-- SpectrumApp.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- One table per test type, one row per setup (StoreParameters / RestoreParameters); RBW is stored one above
-- the index the tests hold. The defaults are the tests' own initial values, for the row RestoreParameters
-- inserts for a new setup.
CREATE TABLE [ACSpectrum] ([ID] COUNTER, [Setup] LONG, [Filter] LONG DEFAULT 1, [WriteFreq] SINGLE DEFAULT 100,
  [WriteCurrent] SINGLE DEFAULT 25, [WriteEnab] YESNO DEFAULT No, [Avg] LONG DEFAULT 1, [RBW] LONG DEFAULT 1,
  [Scale] LONG DEFAULT 0, [Unit] LONG DEFAULT 0, [Field] SINGLE DEFAULT 0, [TrimToFilterSelection] YESNO DEFAULT No);
CREATE TABLE [DCSpectrum] ([ID] COUNTER, [Setup] LONG, [Field] SINGLE DEFAULT 100, [Avg] LONG DEFAULT 1,
  [RBW] LONG DEFAULT 1, [Scale] LONG DEFAULT 0, [Unit] LONG DEFAULT 0);
