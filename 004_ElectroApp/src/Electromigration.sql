-- Template Electromigration.mda: Initialize2 synchronizes it into the setup file. One row per setup; a new row
-- holds only Setup, so the defaults are the test's starting values.
CREATE TABLE [Electromigration] ([ID] COUNTER, [Setup] LONG, [TestDuration] SINGLE DEFAULT 1, [Averages] LONG DEFAULT 10,
  [Bias] SINGLE DEFAULT 5, [MinRes] SINGLE DEFAULT 0, [MaxRes] SINGLE DEFAULT 100, [DeltaRes] SINGLE DEFAULT 5,
  [DeltaResInterval] SINGLE DEFAULT 1, [MaxChange] SINGLE DEFAULT 10);
