-- shelltestsuite.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- ShellTest: one row per setup of the shell test (clsShell.StoreParameters / RestoreParameters).
CREATE TABLE [ShellTest] ([ID] COUNTER, [Setup] LONG, [TestName] TEXT(255), [TestSetup] LONG, [Channel] TEXT(50));
