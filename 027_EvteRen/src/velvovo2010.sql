-- velvovo2010.mda: register maps of the rack's boards for the register-set control (ctrlRegSet.InitControl /
-- cmbRegisterSelect), opened from the library's data folder. Addr is hex text; the board rows come with the hardware.
CREATE TABLE [Registers] ([ID] COUNTER, [FabNum] TEXT(50), [Rev] TEXT(10), [Addr] TEXT(10), [AddrEnum] LONG,
  [AddrDescription] TEXT(255), [ReadOnly] YESNO DEFAULT No);
CREATE TABLE [RegBits] ([ID] COUNTER, [AddrNum] LONG, [BitNum] LONG, [BitShortName] TEXT(50));
