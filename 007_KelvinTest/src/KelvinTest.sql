-- KelvinTest.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- KelvinTest_General: the Kelvin test's settings per setup (its row is inserted with the defaults for a new setup);
-- KelvinTest_GND: which terminal is grounded; KelvinTest_Results: the measurement rows (terminal pair, formula).
CREATE TABLE [KelvinTest_General] ([ID] COUNTER, [Setup] LONG, [UseADC16Bit] YESNO DEFAULT Yes, [Cycles] LONG DEFAULT 1,
  [SettleDelay] SINGLE DEFAULT 0, [AsymChannels] YESNO DEFAULT No, [RdBias] SINGLE DEFAULT 0, [RdBias2] SINGLE DEFAULT 0,
  [AuxBias] SINGLE DEFAULT 0, [AuxBias2] SINGLE DEFAULT 0, [WrCurrent] SINGLE DEFAULT 40, [ELGBias] SINGLE DEFAULT 0,
  [ELGBias2] SINGLE DEFAULT 0, [AuxBiasMode] LONG DEFAULT 0, [ELGBiasMode] LONG DEFAULT 0, [AuxBiasOut] LONG DEFAULT 0,
  [ELGBiasOut] LONG DEFAULT 0);
CREATE TABLE [KelvinTest_GND] ([ID] COUNTER, [Setup] LONG, [Pin] LONG, [GND] YESNO DEFAULT Yes);
CREATE TABLE [KelvinTest_Results] ([ID] COUNTER, [Setup] LONG, [SortOrder] LONG, [Result] TEXT(255), [Enabled] YESNO DEFAULT Yes,
  [VarName] TEXT(255), [Pos] LONG DEFAULT 0, [Neg] LONG DEFAULT 0, [Formula] MEMO, [VRange] SINGLE DEFAULT 1000);
