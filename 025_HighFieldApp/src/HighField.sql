-- HighField.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- HighFieldTransfer: the "High Field Transfer" test's field sweep per setup, one row per sweep range in SortIndex order
-- (clsHighField.StoreParameters / RestoreParameters); Averages and Cycles repeat in every row. The defaults are the
-- test's own sweep range (0 to 1000 Oe in steps of 1, both directions), for the row RestoreParameters inserts.
CREATE TABLE [HighFieldTransfer] ([ID] COUNTER, [Setup] LONG, [SortIndex] LONG DEFAULT 0, [ToOe] SINGLE DEFAULT 1000,
  [IncOe] SINGLE DEFAULT 1, [Dir] SHORT DEFAULT 3, [Averages] SHORT DEFAULT 1, [Cycles] LONG DEFAULT 1);
