-- SetupDefs2k.mda: the shipped template of the user's SetupDefs2k.mds (modMain.RefreshSetupDatabaseRecordsets):
-- hardware options (clsOptionManager), bar codes (clsBarCodeDefinitions) and the setup list (clsSetups).
-- An empty HardwareConfiguration makes the option manager use its default main module.
CREATE TABLE [HardwareConfiguration] ([ID] COUNTER, [SortOrder] LONG, [ClassName] TEXT(255), [Instance] TEXT(255),
  [Channels] TEXT(255), [Enable] YESNO DEFAULT Yes, [Functions] TEXT(255));
CREATE TABLE [BarCodes] ([ID] COUNTER, [SetupName] TEXT(255), [BarCodeVerificationString] TEXT(255),
  [SelectHeads] YESNO DEFAULT No, [SelectSetup] YESNO DEFAULT No);
CREATE TABLE [SetupListStructure] ([ID] COUNTER, [Category] TEXT(255), [Key] TEXT(50), [Parentkey] TEXT(50));
CREATE TABLE [SetupList2] ([ID] COUNTER, [SetupName] TEXT(255), [Description] TEXT(255), [TesterConfig] TEXT(255),
  [Password] TEXT(50), [Parentkey] TEXT(50), [SortIndex] LONG);
