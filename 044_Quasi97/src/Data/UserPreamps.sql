-- UserPreamps.mda: the user's own preamp chips (PreampID starting with "u"), merged into preamps2k.mds at start
-- (modMain.MainNew, ADOUtils.SynchronizeDatabases on PreampID). Same columns as preamps2k's PreampChips.
CREATE TABLE [PreampChips] ([PreampID] TEXT(50) PRIMARY KEY, [PreampDLL] TEXT(255), [NumberOfHeads] LONG,
  [WriteCurrentMin] SINGLE, [WriteCurrentMax] SINGLE, [WriteCurrentRes] SINGLE,
  [ReadBiasMin] SINGLE, [ReadBiasMax] SINGLE, [ReadBiasRes] SINGLE,
  [SerialDataBitMask] TEXT(50), [FeatureVector] TEXT(50), [PreampGain] SINGLE, [BiasSenseGain] SINGLE,
  [AbufGain] SINGLE, [HSABoardConfig] LONG, [PreampRdxRdyGain] SINGLE, [PreampGainFormula] TEXT(255),
  [ACVBiasMin] DOUBLE, [ACVBiasMax] DOUBLE, [ACVBiasRes] DOUBLE, [ACIBiasMin] DOUBLE, [ACIBiasMax] DOUBLE, [ACIBiasRes] DOUBLE);
