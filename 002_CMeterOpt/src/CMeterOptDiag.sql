-- CMeterOptDiag.mdb: the meter board's register map for the diagnostics' register menu (frmDiagnostics:
-- DorsaRen.RegisterCTRLMenu.LoadAddrTable, FabNum 115630 rev A), in the program's data folder. Addr is hex text; the
-- board's rows come with the hardware.
CREATE TABLE [Registers] ([ID] COUNTER, [FabNum] TEXT(50), [Rev] TEXT(10), [Addr] TEXT(10), [AddrKey] LONG,
  [AddrDescription] TEXT(255), [NoRead] YESNO DEFAULT No, [NoWrite] YESNO DEFAULT No);
CREATE TABLE [RegBits] ([ID] COUNTER, [AddrKey] LONG, [BitNum] LONG, [BitName] TEXT(50), [Description] TEXT(255));
