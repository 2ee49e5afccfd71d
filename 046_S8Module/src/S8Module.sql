-- S8Module.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- S8General: the S8 test's settings per setup; S8Tests: its test list (clsS8Test.TestOrder), in SortOrder.
CREATE TABLE [S8General] ([ID] COUNTER, [Setup] LONG, [Denominator] LONG DEFAULT 8);
CREATE TABLE [S8Tests] ([ID] COUNTER, [Setup] LONG, [SortOrder] LONG, [HeadNum] LONG DEFAULT 0, [TestID] TEXT(255),
  [TestSetup] LONG DEFAULT 0, [Prefix] TEXT(50), [Enable] YESNO DEFAULT Yes);
