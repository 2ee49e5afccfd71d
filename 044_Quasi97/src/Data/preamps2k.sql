-- preamps2k.mda: the shipped preamp database, copied to (then synchronized with) the user's preamps2k.mds at
-- start (modMain.MainNew); read by clsSystem.PreampChip, clsPreampControl/clsPreampHSA.RestoreParameters and
-- HSAPreampUtils. PreampGain columns whose name holds "Gain" / "GainFormula" form the gain list.
CREATE TABLE [PreampChips] ([PreampID] TEXT(50) PRIMARY KEY, [PreampDLL] TEXT(255), [NumberOfHeads] LONG,
  [WriteCurrentMin] SINGLE, [WriteCurrentMax] SINGLE, [WriteCurrentRes] SINGLE,
  [ReadBiasMin] SINGLE, [ReadBiasMax] SINGLE, [ReadBiasRes] SINGLE,
  [SerialDataBitMask] TEXT(50), [FeatureVector] TEXT(50), [PreampGain] SINGLE, [BiasSenseGain] SINGLE,
  [AbufGain] SINGLE, [HSABoardConfig] LONG, [PreampRdxRdyGain] SINGLE, [PreampGainFormula] TEXT(255),
  [ACVBiasMin] DOUBLE, [ACVBiasMax] DOUBLE, [ACVBiasRes] DOUBLE, [ACIBiasMin] DOUBLE, [ACIBiasMax] DOUBLE, [ACIBiasRes] DOUBLE);
CREATE TABLE [PreampGain] ([PreampID] TEXT(50) PRIMARY KEY, [Gain1] SINGLE, [GainFormula1] TEXT(255));
