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
-- Preamp drivers in Preamps.NET (issue 13): PreampDLL names <name>.dll; limits as each driver's own defaults.
INSERT INTO [PreampChips] ([PreampID], [PreampDLL], [NumberOfHeads], [WriteCurrentMin], [WriteCurrentMax], [WriteCurrentRes], [ReadBiasMin], [ReadBiasMax], [ReadBiasRes], [SerialDataBitMask], [FeatureVector], [PreampGain], [BiasSenseGain], [PreampRdxRdyGain], [PreampGainFormula]) VALUES ('PRPA5170', 'PRPA5170', 8, 8.3, 66.05, 3.85, 0.45, 4.945, 0.145, '1', '0', 1, 1, 1, '1');
INSERT INTO [PreampChips] ([PreampID], [PreampDLL], [NumberOfHeads], [WriteCurrentMin], [WriteCurrentMax], [WriteCurrentRes], [ReadBiasMin], [ReadBiasMax], [ReadBiasRes], [SerialDataBitMask], [FeatureVector], [PreampGain], [BiasSenseGain], [PreampRdxRdyGain], [PreampGainFormula]) VALUES ('PRPA5171', 'prpa5171', 8, 8.3, 66.05, 3.85, 0.45, 4.945, 0.145, '1', '0', 1, 1, 1, '1');
INSERT INTO [PreampChips] ([PreampID], [PreampDLL], [NumberOfHeads], [WriteCurrentMin], [WriteCurrentMax], [WriteCurrentRes], [ReadBiasMin], [ReadBiasMax], [ReadBiasRes], [SerialDataBitMask], [FeatureVector], [PreampGain], [BiasSenseGain], [PreampRdxRdyGain], [PreampGainFormula]) VALUES ('Diagnostics', 'Diagnostics', 8, 15, 60, 1.45, -20, 20, 0.01, '1', '0', 1, 1, 1, '1');
INSERT INTO [PreampChips] ([PreampID], [PreampDLL], [NumberOfHeads], [WriteCurrentMin], [WriteCurrentMax], [WriteCurrentRes], [ReadBiasMin], [ReadBiasMax], [ReadBiasRes], [SerialDataBitMask], [FeatureVector], [PreampGain], [BiasSenseGain], [PreampRdxRdyGain], [PreampGainFormula]) VALUES ('PRTC5275', 'PRTC5275', 8, 8.3, 66.05, 3.85, 0.45, 4.945, 0.145, '1', '0', 1, 1, 1, '1');
INSERT INTO [PreampChips] ([PreampID], [PreampDLL], [NumberOfHeads], [WriteCurrentMin], [WriteCurrentMax], [WriteCurrentRes], [ReadBiasMin], [ReadBiasMax], [ReadBiasRes], [SerialDataBitMask], [FeatureVector], [PreampGain], [BiasSenseGain], [PreampRdxRdyGain], [PreampGainFormula]) VALUES ('PRTISR5521', 'PRTISR5521', 8, 8.3, 66.05, 3.85, 0.45, 4.945, 0.145, '1', '0', 1, 1, 1, '1');
INSERT INTO [PreampChips] ([PreampID], [PreampDLL], [NumberOfHeads], [WriteCurrentMin], [WriteCurrentMax], [WriteCurrentRes], [ReadBiasMin], [ReadBiasMax], [ReadBiasRes], [SerialDataBitMask], [FeatureVector], [PreampGain], [BiasSenseGain], [PreampRdxRdyGain], [PreampGainFormula]) VALUES ('PRTISR7580', 'PRTISR7580', 8, 8.3, 66.05, 3.85, 0.45, 4.945, 0.145, '1', '0', 1, 1, 1, '1');
