-- SetupDefs2k.mda: the shipped template of the user's SetupDefs2k.mds (modMain.RefreshSetupDatabaseRecordsets):
-- hardware options (clsOptionManager), bar codes (clsBarCodeDefinitions) and the setup list (clsSetups).
CREATE TABLE [HardwareConfiguration] ([ID] COUNTER, [SortOrder] LONG, [ClassName] TEXT(255), [Instance] TEXT(255),
  [Channels] TEXT(255), [Enable] YESNO DEFAULT Yes, [Functions] TEXT(255));
CREATE TABLE [BarCodes] ([ID] COUNTER, [SetupName] TEXT(255), [BarCodeVerificationString] TEXT(255),
  [SelectHeads] YESNO DEFAULT No, [SelectSetup] YESNO DEFAULT No);
CREATE TABLE [SetupListStructure] ([ID] COUNTER, [Category] TEXT(255), [Key] TEXT(50), [Parentkey] TEXT(50));
CREATE TABLE [SetupList2] ([ID] COUNTER, [SetupName] TEXT(255), [Description] TEXT(255), [TesterConfig] TEXT(255),
  [Password] TEXT(50), [Parentkey] TEXT(50), [SortIndex] LONG);
-- The tester's own main module serves "QST", as in ISIopts.xml; options look it up by that function.
INSERT INTO [HardwareConfiguration] ([SortOrder], [ClassName], [Instance], [Channels], [Enable], [Functions]) VALUES (1, 'Quasi97.QST2001Plus', 'Main', '0,1', True, 'QST');
