-- Template MagneticSensor.mda: Application.Initialize2 synchronizes it into the open setup file
-- (ADOUtils.SynchronizeDatabases). One table per test type, one row per Setup: the columns are those the
-- test's StoreParameters writes and RestoreParameters reads. A row added with only its Setup takes the
-- column defaults, which are the test's own initial values.

CREATE TABLE [DCNoiseIBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Field] TEXT(255) DEFAULT '100',
  [Samples] LONG DEFAULT 1024, [XAxis] LONG DEFAULT 0, [YAxis] LONG DEFAULT 0, [DiscardSamples] LONG DEFAULT 0,
  [SampleTime] SINGLE DEFAULT 0, [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [iBias] SINGLE DEFAULT 0,
  [MeasRange] SINGLE DEFAULT 1000, [FirstPtDelay] SINGLE DEFAULT 0, [StressAfterDeviceSelect] YESNO DEFAULT No,
  [BridgeCircuit] YESNO DEFAULT No, [VBias] SINGLE DEFAULT 0, [MRChan] LONG DEFAULT 0);

CREATE TABLE [DCNoiseVBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Field] TEXT(255) DEFAULT '100',
  [Samples] LONG DEFAULT 1024, [XAxis] LONG DEFAULT 0, [YAxis] LONG DEFAULT 0, [DiscardSamples] LONG DEFAULT 0,
  [SampleTime] SINGLE DEFAULT 0, [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [VBias] SINGLE DEFAULT 0,
  [MeasRange] SINGLE DEFAULT 0, [MRChan] LONG DEFAULT 0);

CREATE TABLE [TransverseIBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Cycles] LONG DEFAULT 1,
  [Averages] LONG DEFAULT 10, [ChartOption] LONG DEFAULT 0, [CoarseSweep] SINGLE DEFAULT 250, [CoarseInc] SINGLE DEFAULT 1,
  [FineSweep] SINGLE DEFAULT 250, [FineInc] SINGLE DEFAULT 1, [SweepCenter] SINGLE DEFAULT 0, [IBias] SINGLE DEFAULT 50,
  [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [MeasureRange] SINGLE DEFAULT 0, [AmpUnits] LONG DEFAULT 0,
  [MeasureMRRAt] SINGLE DEFAULT 0, [ForwCurveOpt] LONG DEFAULT 0, [StressAfterDeviceSelect] YESNO DEFAULT No,
  [BridgeCircuit] YESNO DEFAULT No, [VBias] SINGLE DEFAULT 0, [UseBestRange] YESNO DEFAULT No, [ThermalComp] YESNO DEFAULT No,
  [OffsetField] SINGLE DEFAULT 0, [XYField] SINGLE DEFAULT 0, [XYAngle] SINGLE DEFAULT 0, [EnbSideField] YESNO DEFAULT No,
  [MRChan] LONG DEFAULT 0);

CREATE TABLE [TransverseVBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Cycles] LONG DEFAULT 1,
  [Averages] LONG DEFAULT 10, [ChartOption] LONG DEFAULT 0, [CoarseSweep] SINGLE DEFAULT 250, [CoarseInc] SINGLE DEFAULT 1,
  [FineSweep] SINGLE DEFAULT 0, [FineInc] SINGLE DEFAULT 1, [SweepCenter] SINGLE DEFAULT 0, [VBias] SINGLE DEFAULT 0,
  [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [MeasureRange] SINGLE DEFAULT 0, [AmpUnits] LONG DEFAULT 3,
  [MeasureMRRAt] SINGLE DEFAULT 0, [UseBestRange] YESNO DEFAULT No, [Apply4PtCor] YESNO DEFAULT No, [ForwCurveOpt] LONG DEFAULT 0,
  [ThermalComp] YESNO DEFAULT No, [OffsetField] SINGLE DEFAULT 0, [XYField] SINGLE DEFAULT 0, [XYAngle] SINGLE DEFAULT 0,
  [EnbSideField] YESNO DEFAULT No, [MRChan] LONG DEFAULT 0);

CREATE TABLE [PerpTransvIBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Cycles] LONG DEFAULT 1,
  [Averages] LONG DEFAULT 10, [ChartOption] LONG DEFAULT 0, [CoarseSweep] SINGLE DEFAULT 250, [CoarseInc] SINGLE DEFAULT 1,
  [FineSweep] SINGLE DEFAULT 250, [FineInc] SINGLE DEFAULT 1, [SweepCenter] SINGLE DEFAULT 0, [IBias] SINGLE DEFAULT 50,
  [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [MeasureRange] SINGLE DEFAULT 0, [AmpUnits] LONG DEFAULT 0,
  [MeasureMRRAt] SINGLE DEFAULT 0, [ForwCurveOpt] LONG DEFAULT 0, [StressAfterDeviceSelect] YESNO DEFAULT No,
  [BridgeCircuit] YESNO DEFAULT No, [VBias] SINGLE DEFAULT 0, [UseBestRange] YESNO DEFAULT No, [ThermalComp] YESNO DEFAULT No,
  [XYField] SINGLE DEFAULT 0, [XYAngle] SINGLE DEFAULT 0, [MRChan] LONG DEFAULT 0);

CREATE TABLE [PerpTransvVBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Cycles] LONG DEFAULT 1,
  [Averages] LONG DEFAULT 10, [ChartOption] LONG DEFAULT 0, [CoarseSweep] SINGLE DEFAULT 250, [CoarseInc] SINGLE DEFAULT 1,
  [FineSweep] SINGLE DEFAULT 0, [FineInc] SINGLE DEFAULT 1, [SweepCenter] SINGLE DEFAULT 0, [VBias] SINGLE DEFAULT 0,
  [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [MeasureRange] SINGLE DEFAULT 0, [AmpUnits] LONG DEFAULT 3,
  [MeasureMRRAt] SINGLE DEFAULT 0, [Apply4PtCor] YESNO DEFAULT No, [ForwCurveOpt] LONG DEFAULT 0, [ThermalComp] YESNO DEFAULT No,
  [XYField] SINGLE DEFAULT 0, [XYAngle] SINGLE DEFAULT 0, [MRChan] LONG DEFAULT 0);

CREATE TABLE [ATransfIBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Cycles] LONG DEFAULT 1,
  [Averages] LONG DEFAULT 10, [ChartOption] LONG DEFAULT 0, [CoarseSweep] SINGLE DEFAULT 250, [CoarseInc] SINGLE DEFAULT 1,
  [FineSweep] SINGLE DEFAULT 0, [FineInc] SINGLE DEFAULT 1, [SweepCenter] SINGLE DEFAULT 0, [IBias] SINGLE DEFAULT 0,
  [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [MeasureRange] SINGLE DEFAULT 0, [AmpUnits] LONG DEFAULT 0,
  [FieldAmp] SINGLE DEFAULT 0, [UsePolar] YESNO DEFAULT No, [StressAfterDeviceSelect] YESNO DEFAULT No,
  [BridgeCircuit] YESNO DEFAULT No, [VBias] SINGLE DEFAULT 0, [UseBestRange] YESNO DEFAULT No,
  [FieldSettleTime] SINGLE DEFAULT 0, [HystComp] YESNO DEFAULT No, [SweepPlane] LONG DEFAULT 0, [OffsetField] SINGLE DEFAULT 0,
  [OvrsAngle_deg] SINGLE DEFAULT 0, [MRChan] LONG DEFAULT 0);

CREATE TABLE [ATransfVBias_MagSNSR] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [Cycles] LONG DEFAULT 1,
  [Averages] LONG DEFAULT 10, [ChartOption] LONG DEFAULT 0, [CoarseSweep] SINGLE DEFAULT 250, [CoarseInc] SINGLE DEFAULT 1,
  [FineSweep] SINGLE DEFAULT 0, [FineInc] SINGLE DEFAULT 1, [SweepCenter] SINGLE DEFAULT 0, [VBias] SINGLE DEFAULT 0,
  [DeviceType] LONG DEFAULT 0, [DeviceName] TEXT(255) DEFAULT '', [MeasureRange] SINGLE DEFAULT 0, [AmpUnits] LONG DEFAULT 0,
  [FieldAmp] SINGLE DEFAULT 0, [UsePolar] YESNO DEFAULT No, [Apply4PtCor] YESNO DEFAULT No, [FieldSettleTime] SINGLE DEFAULT 0,
  [HystComp] YESNO DEFAULT No, [SweepPlane] LONG DEFAULT 0, [OffsetField] SINGLE DEFAULT 0, [OvrsAngle_deg] SINGLE DEFAULT 0,
  [MRChan] LONG DEFAULT 0);

-- ResExtractor (a clsSimpleTest): one column per parameter, named by its property.
CREATE TABLE [magsensor_ResExtractor] ([ID] COUNTER, [Setup] LONG DEFAULT 0, [subTID] TEXT(255) DEFAULT '',
  [subTSetup] LONG DEFAULT 1, [ChannelLabel] TEXT(255) DEFAULT '');

-- clsResultsDefinition (Define Results tab): the disabled native results and the user results of each test.
CREATE TABLE [ResultsDefinition_MagSNSR] ([ID] COUNTER, [TestID] TEXT(255), [Setup] LONG, [UserResultFlag] YESNO DEFAULT No,
  [SortIDX] LONG DEFAULT 0, [ResultName] TEXT(255), [Enable] YESNO DEFAULT Yes, [ResultType] TEXT(255),
  [ResultParameter] TEXT(255) DEFAULT '');

-- clsIterator (multi-channel tab): the mux states a test iterates over, in SortOrder.
CREATE TABLE [multichan_MagSNSR] ([ID] COUNTER, [Setup] LONG, [TestID] TEXT(255), [SortOrder] LONG, [Label] TEXT(255),
  [Enable] YESNO DEFAULT No, [VPos] LONG DEFAULT 0, [VNeg] LONG DEFAULT 0, [VRange] SINGLE DEFAULT 0,
  [InvertADC] YESNO DEFAULT No);
