-- CMeterOptHDW.mdb: the register write setups of the diagnostics' register menu (frmDiagnostics:
-- DorsaRen.RegisterCTRLMenu.EnableSetups, board "Piezo"), in the program's data folder.
CREATE TABLE [SingleOp] ([ID] COUNTER, [SetupName] TEXT(255), [BoardIdentifier] TEXT(50), [SortIndex] LONG, [Label] TEXT(255),
  [Addr] TEXT(50), [Mask] TEXT(50), [Operation] TEXT(50), [Hex] TEXT(50), [DecVal] TEXT(50), [Formula] TEXT(255));
CREATE TABLE [BurstOp] ([BurstOpID] COUNTER, [SetupName] TEXT(255), [BoardIdentifier] TEXT(50), [SortIndex] LONG,
  [Label] TEXT(255), [Addr] TEXT(50), [TotalWords] TEXT(50), [HexValue] MEMO);
CREATE TABLE [BurstParser] ([ID] COUNTER, [BurstOpID] LONG, [SortIndex] LONG, [Label] TEXT(255), [FromBit] TEXT(50),
  [ToBit] TEXT(50), [Hex] TEXT(50), [DecVal] TEXT(50), [Formula] TEXT(255));
