-- RENBETO.mda: template of the write-profile table that Application.Initialize2 synchronizes into the setup
-- file; clsWriteProfile stores and restores the write-current oscillator rows (one setup, rows by ArrayIndex).
CREATE TABLE [RENBETO_WRITE] ([ArrayIndex] LONG PRIMARY KEY, [Setup] LONG DEFAULT 1,
  [WriteCurrentFrom] SINGLE DEFAULT 10, [WriteCurrentTo] SINGLE DEFAULT 60, [ScalablePowerWDataRate] YESNO DEFAULT No,
  [OSCAmplitude] BYTE DEFAULT 0, [OSCRange] BYTE DEFAULT 0, [OSCWidth] BYTE DEFAULT 0);
