-- QPSSplitter.mda: the module's template, synchronized into the setup file by Application.Initialize2.
-- QPSSPLIT_TANGLE: the Angle Transfer test's settings per setup; QPSSPlit_TCAngleOffset: the TC_AngleOffset
-- test's own settings per setup and test; ChartControl: each test's chart axis limits (ChartOptions).
-- A new row gets the defaults the test classes start with.
CREATE TABLE [QPSSPLIT_TANGLE] ([ID] COUNTER, [Setup] LONG, [Cycles] LONG DEFAULT 1, [Averages] LONG DEFAULT 10,
  [FromAngle] SINGLE DEFAULT -300, [ToAngle] SINGLE DEFAULT 300, [IncAngle] SINGLE DEFAULT 1, [CurvePerCycle] YESNO DEFAULT No,
  [FieldMagnitude] SINGLE DEFAULT 500, [ShowOption] LONG DEFAULT 0, [MeasureAtFrom] SINGLE DEFAULT 0, [MeasureAtTo] SINGLE DEFAULT 0);
CREATE TABLE [QPSSPlit_TCAngleOffset] ([ID] COUNTER, [Setup] LONG, [TestID] TEXT(255), [OverrideAngleOffset] YESNO DEFAULT No,
  [FieldAngleOffset] SINGLE DEFAULT 0, [StaticField] SINGLE DEFAULT 0);
CREATE TABLE [ChartControl] ([ID] COUNTER, [TestID] TEXT(255), [TestSetup] LONG, [XOn] YESNO DEFAULT No, [YOn] YESNO DEFAULT No,
  [XMin] SINGLE DEFAULT 0, [YMin] SINGLE DEFAULT 0, [XMax] SINGLE DEFAULT 0, [YMax] SINGLE DEFAULT 0);
