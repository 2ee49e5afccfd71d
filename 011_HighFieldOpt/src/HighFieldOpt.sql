-- HighFieldOpt.mda: the option's template, synchronized into the setup file when a setup opens (clsHOption.SetupOpenClose).
-- HighFieldParameters: the option's settings, one row (Setup 1) written by clsHighFieldParameters.StoreParameters.
CREATE TABLE [HighFieldParameters] ([ID] COUNTER, [Setup] LONG, [DegaussPeakField] SINGLE DEFAULT 0,
  [ShowMagnetAngleResult] YESNO DEFAULT No, [ShowMagnetAngleForm] YESNO DEFAULT No, [SetFieldClosedLoop] YESNO DEFAULT No);
