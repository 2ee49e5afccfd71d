-- Wafer setup template WFSetups.mdt (the driver copies it to generic.mdb or a new wafer setup .mdb in its data
-- folder): WFMain holds one row per wafer, WFStructures its blocks, WFMaps the die maps, DieMap2 one row per map
-- and block (DieSkip and TestOutcome as text, one entry per die); DieMap is the older one-row-per-die form
-- that is migrated to DieMap2. LONGTEXT (Memo) keeps the strings of digits as text. Built to
-- out/EGWaferNET/WFSetups.mdt, to be installed in the driver's data folder. The ID keys let the program's
-- SynchronizeDatabases bring older setup files up to this template.
CREATE TABLE [WFMain] ([ID] COUNTER, [OperatorDescription] TEXT(255) DEFAULT '', [WaferDiameter] SINGLE DEFAULT 150,
  [WaferSNUtility] TEXT(255) DEFAULT '', [ProbeCardBlock] LONG DEFAULT 0, [ProbeCardDieX] LONG DEFAULT 0,
  [ProbeCardDieY] LONG DEFAULT 0, [ProductionTestOrder] LONG DEFAULT 0, [RefDieXOffs] SINGLE DEFAULT 0,
  [RefDieYOffs] SINGLE DEFAULT 0);
CREATE TABLE [WFStructures] ([ID] COUNTER, [StrName] TEXT(255), [StrComment] TEXT(255) DEFAULT '', [Prefix] TEXT(255) DEFAULT '',
  [StrColor] LONG DEFAULT 0, [Columns] LONG DEFAULT 1, [Rows] LONG DEFAULT 1, [ColPitch] SINGLE DEFAULT 0,
  [RowPitch] SINGLE DEFAULT 0, [ColRef] LONG DEFAULT 0, [RowRef] LONG DEFAULT 0, [ColRefPos] SINGLE DEFAULT 0,
  [RowRefPos] SINGLE DEFAULT 0, [ParentName] TEXT(255) DEFAULT '', [Radius] SINGLE DEFAULT 0,
  [FirstLoc] TEXT(255) DEFAULT '', [SecondLoc] TEXT(255) DEFAULT '', [ThirdLoc] TEXT(255) DEFAULT '');
CREATE TABLE [WFMaps] ([ID] COUNTER, [MapNumber] LONG, [MapName] TEXT(255));
CREATE TABLE [DieMap2] ([ID] COUNTER, [MapNumber] LONG, [DieBlock] LONG, [DieSkip] LONGTEXT, [TestOutcome] LONGTEXT);
CREATE TABLE [DieMap] ([ID] COUNTER, [MapNumber] LONG, [DieBlock] LONG, [DieRow] LONG, [DieCol] LONG, [DieSkip] LONG,
  [TestOutcome] LONG);
