-- Template Watlow.mda: frmMainUI copies it to Watlow.mds (or synchronizes the two) and keeps the parameter
-- templates there, one WatlowParameters row per named Configuration. The columns are those frmMainUI maps
-- onto the controller's parameters; "Default" holds clsWatlow's starting values.
CREATE TABLE [WatlowParameters] ([ID] COUNTER, [Configuration] TEXT(255), [CalibrationA] DOUBLE DEFAULT 0,
  [CalibrationB] DOUBLE DEFAULT 1, [CalibrationC] DOUBLE DEFAULT 0, [ReadCalibrationA] DOUBLE DEFAULT 1,
  [ReadCalibrationB] DOUBLE DEFAULT 0, [TempMin] DOUBLE DEFAULT 20, [TempMax] DOUBLE DEFAULT 150,
  [P1] DOUBLE DEFAULT 0, [I1] DOUBLE DEFAULT 0, [D1] DOUBLE DEFAULT 0, [P2] DOUBLE DEFAULT 0, [I2] DOUBLE DEFAULT 0,
  [D2] DOUBLE DEFAULT 0, [Hot_ColdBit] YESNO DEFAULT No, [PowerCap] DOUBLE DEFAULT 100);
INSERT INTO [WatlowParameters] ([Configuration]) VALUES ('Default');
