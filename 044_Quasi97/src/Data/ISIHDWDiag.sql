-- ISIHDWDiag.mdb: register maps of the boards for the low-level register menus (DorsaRen.RegisterCTRLMenu.LoadAddrTable,
-- opened by frmPopcornLL / frm2xBarG3LL from the user folder, where modMain.CopySupportdataFiles copies it).
-- Addr is hex text; the board rows come with the hardware.
CREATE TABLE [Registers] ([ID] COUNTER, [FabNum] TEXT(50), [Rev] TEXT(10), [Addr] TEXT(10), [AddrKey] LONG,
  [AddrDescription] TEXT(255), [NoRead] YESNO DEFAULT No, [NoWrite] YESNO DEFAULT No);
CREATE TABLE [RegBits] ([ID] COUNTER, [AddrKey] LONG, [BitNum] LONG, [BitName] TEXT(50), [Description] TEXT(255));
