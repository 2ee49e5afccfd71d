/*
 * Runs a repeated resistance measurement on the DC channel and records resistance, voltage and
 * current for each cycle in a ResultNet table. Its parameters are stored per setup number in an
 * OleDb table: SetDBase binds the connection and stress store, RestoreParameters loads or creates
 * the row, and StoreParameters writes it back. RunTest prepares the result tables, runs pre-test
 * stress and sets the field, then calls DoRunTestChannel to loop cycles over one or two channels.
 * It finishes with statistics, normalization, grading and logging. In voltage mode, SetBiasmV
 * reaches a target voltage by repeatedly measuring resistance, and the ch2Result field carries the
 * second channel's result from one run to the next.
 */
namespace x12TestsApp
{
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Data.OleDb;
	using System.Drawing;
	using System.Linq;
	using System.Windows.Forms;
	using Microsoft.CSharp.RuntimeBinder;
	using Quasi97;
	using Q97Shared;
	using x12core;
	
	public class clsRSamplingTest : clsQSTTestNET
	{

		/// <summary>
		/// Prefix passed to modMain.ExceptionHandler so reported errors name this module.
		/// </summary>
		private const string ErrModID = "clsRSampling: ";
		public string[] MaxMeasVsuggestions = new string[] {"10", "3", "1", "0.3", "0.1"};
		/// <summary>
		/// The index of the chosen entry is written to ResistanceGainSelect by MaxMeasVidx, so the
		/// order matters: 10 sits last and is chosen only when no narrower range fits.
		/// </summary>
		public List<float> x12VRanges = new List<float>(new float[] {3, 1, 0.3f, 0.1f, 10f});
		private string myTable = "x12tests_RSampling";
		private OleDbConnection Dbptr = null;
		/// <summary>
		/// These strings serve both as registered result names and as DataTable column headers, so
		/// the same text must be used in both places.
		/// </summary>
		public class NVRes
		{
			public string Res = "Resistance (Ohm)";
			public string Volt = "Voltage (mV)";
			public string Curr = "Current (mA)";
		}
		NVRes nvResObj = new NVRes();
		public clsStress Stress = new clsStress() {ID = "Stress"};
		public static string SharedTestID = "x12 R-Sampling Test";
		private double _SeedBias = 0.1;
		/// <summary>
		/// Filled with the other channel's rows when both channels are captured; in dual-channel
		/// mode RunTest takes it over as the main result and clears this field.
		/// </summary>
		private ResultNet ch2Result;
		private double _MaxMeasV = 3;
		private double mvarBias;
		private short mvarBiasRange;
		private double mvarMaxBias = 1;
		private short mvarMeasureGain;
		private short mvarAverages;
		private float mvarField;
		private int mvarCycles;
		private float mvarCycleDelay;
		/// <summary>
		/// 0 means Bias is a source level checked against the channel limits; any other value means
		/// Bias is a target voltage in mV that SetBiasmV reaches iteratively.
		/// </summary>
		public short voltcurSelect;
		private clsx12HGA x12;
		/// <summary>
		/// When true, RunTest neither applies Field before measuring nor restores the default field
		/// afterwards.
		/// </summary>
		public bool DontChangeField;

		/// <summary>
		/// Registers the editable parameters by display label and property name, registers the
		/// three result names, and requires an iResChannel interface.
		/// </summary>
		public clsRSamplingTest() : base()
		{
			try {
				colParameters.Add(new clsTestParam(this, "Cycles", "Cycles", typeof(short)));
				colParameters.Add(new clsTestParam(this, "Averages", "Averages", typeof(short)));
				colParameters.Add(new clsTestParam(this, "Cycle Delay (ms)", "CycleDelay", typeof(float)));
				colParameters.Add(new clsTestParam(this, "Bias", "Bias", typeof(float)));
				colParameters.Add(new clsTestParam(this, "Magnetic Field (Oe)", "Field", typeof(float)));

				// Calling GetType on the property value makes the parameter type double for these
				// three entries.
				colParameters.Add(new clsTestParam(this, "Seed Bias", "SeedBias", SeedBias.GetType(), false));
				colParameters.Add(new clsTestParam(this, "Max Voltage (V)", "MaxMeasVolt", MaxMeasVolt.GetType(), false));
				colParameters.Add(new clsTestParam(this, "Max Bias (mA)", "MaxBias", MaxBias.GetType(), false));

				RegisterResults2(nvResObj);
				RequiredChannelInterface = (new string[] {"iResChannel"});
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("New", ex, ErrModID);
			}
		}

		~clsRSamplingTest()
		{
			Stress = null;
			Dbptr = null;
		}

		public override void RemoveRecord()
		{
			try {
				GenericRemoveRecord(ref Dbptr, myTable);
				if (Stress != null) {
					 Stress.DeleteStressFromDB();
				}
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("RemoveRecord", ex, ErrModID);
			}
		}

		public override List<Int16> CheckRecords(string NewDBase)
		{
			return GenericCheckRecords(NewDBase, myTable);
		}

		/// <summary>
		/// Drops every stored result and notifies listeners, optionally asking for a plot refresh.
		/// </summary>
		public override void ClearResults(bool doRefreshPlot = false)
		{
			colResults.Clear();
			RaiseResultsCleared(doRefreshPlot);
		}
		
		public override Int16 ContainsGraph {
			get{ return 1; }
		}

		public override bool ContainsResultPerCycle {
			get{ return false; }
		}

		public override bool DualChannelCapable {
			get { return true; }
		}

		/// <summary>
		/// If ValidateItem returns false, the previous seed value is kept; the limits are the DC
		/// source's Min and Max.
		/// </summary>
		public double SeedBias {
			set{
				Q97Shared.iResChannel chan = modMain.qst.ChannelManager.DCChannel;
				if (modMain.ValidateItem(ref value, "Seed Bias", chan.SRC.Min, chan.SRC.Max))
					_SeedBias = value;
			}
			get { return _SeedBias; }
		}

		/// <summary>
		/// The valid range depends on voltcurSelect at the moment of assignment, e.g. with
		/// MaxMeasVolt 3 a voltage-mode bias may be 1 to 3000 mV. Changing voltcurSelect later does
		/// not recheck the stored value.
		/// </summary>
		public double Bias {
			set{
				Q97Shared.iResChannel chan = modMain.qst.ChannelManager.DCChannel;
                if (voltcurSelect == 0) {
					if (modMain.ValidateItem(ref value, TestID + "." + UserName + " : Bias", chan.SRC.Min, chan.SRC.Max))
						mvarBias = value;
                }
                else 
					if (modMain.ValidateItem(ref value, TestID + "." + UserName + " : Bias", 1, 1000 * MaxMeasVolt))
						mvarBias = value;
                
			}
			get { return mvarBias; }
		}
		
		/// <summary>
		/// Accepted range is 0.1 to 10 V; the value also sets the upper limit for Bias in voltage
		/// mode.
		/// </summary>
		public double MaxMeasVolt {
			set {
                if (modMain.ValidateItem(ref value, TestID + "." + UserName + " : MaxVolt", 0.1, 10))
                    _MaxMeasV = value;
            }
			get { return _MaxMeasV; }
		}
		
		public double MaxBias {
			set{
				Q97Shared.iResChannel chan = modMain.qst.ChannelManager.DCChannel;

                if (modMain.ValidateItem(ref value, TestID + "." + UserName + " : MaxBias", chan.SRC.Min, chan.SRC.Max))
                     mvarMaxBias = value;
                
			}
			get { return mvarMaxBias; }
		}

		/// <summary>
		/// Averages is passed to MeasureR for each sample and must be between 10 and 255.
		/// </summary>
		public short Averages {
			set{
				if (modMain.ValidateItem(ref value, TestID + "." + UserName + " : Averages", (short) 10, (short) 255))
					mvarAverages = value;
			}
			get { return mvarAverages; }
		}

		/// <summary>
		/// Values above 16000 are clamped before the Int16 conversion, so large inputs are limited
		/// instead of overflowing Convert.ToInt16.
		/// </summary>
		public override int Cycles {
			set{
				if (value > 16000)
					value = 16000;

				short vlocal = Convert.ToInt16(value);
				if (modMain.ValidateItem(ref vlocal, TestID + "." + UserName + " : Cycles", (short) 1, (short) 16000))
					mvarCycles = vlocal;
			}
			get { return mvarCycles; }
		}

		/// <summary>
		/// The field is allowed symmetrically, from minus to plus the system's MaximumField.
		/// </summary>
		public float Field {
			set{
				if (modMain.ValidateItem(ref value, TestID + "." + UserName + " : Field", - modMain.qst.SystemParameters.MaximumField, modMain.qst.SystemParameters.MaximumField))
					mvarField = value;
			}
			get { return mvarField; }
		}

		/// <summary>
		/// Milliseconds waited after each channel measurement, limited to 0 to 100.
		/// </summary>
		public float CycleDelay {
			set{
				if (modMain.ValidateItem(ref value, TestID + "." + UserName + " : CycleDelay", 0, 100))
					mvarCycleDelay = value;
			}
			get { return mvarCycleDelay; }
		}

		public override string TestID {
			get{ return SharedTestID; }
		}

		public override bool TestNotAvailable {
			get{ return modMain.gTestNotAvailable(this); }
		}

		public override uint FeatureVector {
			get{ return 53u; }
		}

		/// <summary>
		/// Setup 0 has no stored row, so nothing is loaded. When no row exists, one with only Setup
		/// is inserted and read back, so the table's defaults fill the fields. A DBNull column
		/// makes a conversion throw, which skips the remaining fields and the stress restore.
		/// </summary>
		public override void RestoreParameters()
		{
			bool NewEntry = false;
			if (Setup == 0)
				return;
			OleDbDataReader dbReader = null;
			try {
				if (Dbptr == null) {
					return;
				}
				Dbptr.Open();
				OleDbCommand dbCmd = new OleDbCommand("SELECT * FROM " + myTable + " WHERE Setup=" + Setup) { Connection = Dbptr };
				dbCmd.ExecuteScalar();
				dbReader = dbCmd.ExecuteReader();
				if (!dbReader.Read()) {
					//Enter into the database a record for the current setup number
					dbReader.Close();
					new OleDbCommand("INSERT INTO " + myTable + " (Setup) VALUES (" + Setup + ")", Dbptr).ExecuteNonQuery();
					dbCmd.ExecuteNonQuery();
					dbReader = dbCmd.ExecuteReader();
					dbReader.Read();
				}
				if (dbReader != null) {
					_MaxMeasV = Convert.ToDouble(dbReader["MaxMeasV"]);
					mvarMaxBias = Convert.ToDouble(dbReader["MaxBias"]);
					mvarBias = Convert.ToSingle(dbReader["Bias"]);
					mvarAverages = Convert.ToInt16(dbReader["Averages"]);
					mvarField = Convert.ToSingle(dbReader["Field"]);
					mvarCycles = Convert.ToInt32(dbReader["Cycles"]);
					mvarCycleDelay = Convert.ToSingle(dbReader["CycleDelay"]);
                    voltcurSelect = Convert.ToInt16(dbReader["VoltCurSelect"]);
					_SeedBias = Convert.ToDouble(dbReader["SeedBias"]);
					if (NewEntry) {
						StoreParameters();
					}
				}
				Stress.RestoreParameters(TestID, Setup);
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("RestoreParameters", ex, ErrModID);
            
		   	}
			finally {
				// The connection is closed on every path so the next database method can open it
				// again.
				if (Dbptr != null && Dbptr.State != ConnectionState.Closed)
					Dbptr.Close();
			}
		}

		/// <summary>
		/// The current gain selection is saved first and put back in the finally block, even if the
		/// test fails.
		/// </summary>
		public override void RunTest()
		{
			CStopWatchMM w = new CStopWatchMM();
			ResultNet rslt = null;
			x12 = modMain.qst.x12HGA;
			short BiasRange = 0;
			short CurChan = 0;
			bool performStress = false;
			try {
				BiasRange = x12.ResistanceGainSelect;
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("RunTest0", ex, ErrModID);
			}
			try {
				// With Setup 0 the results are always cleared; otherwise only when
				// AutoClearResults is set.
				if (Setup == 0 | modMain.qst.OptionsParameters.AutoClearResults){
					ClearResults();
                }

                //Get normalization parameters for the current test setup
                if (Setup != 0)
                    modMain.qst.Normalization.GetAdaptParam2(TestID, Setup);

				w.Reset();

				// In dual-channel mode this pass reuses the second-channel result left by the
				// previous run instead of measuring.
				if (modMain.qst.QSTHardware.DualChanMode) {							//Dual channel tests
					rslt = ch2Result;
					ch2Result = null;
				}
				else if (modMain.qst.QuasiParameters.CaptureBothChannels) {			//Non-dual channel tests that capture results from both channels
					rslt = new ResultNet();
					ch2Result = new ResultNet();
				}
				else {																	//All other cases
					rslt = new ResultNet();
					ch2Result = null;
				}

				// The second result taken over in dual-channel mode keeps the columns and samples
				// of the pass before; only a result with no samples gets its columns here.
				if (rslt.Data.Rows.Count == 0) {
					rslt.Data.Columns.Clear();
					rslt.Data.Columns.Add("Sample #", typeof(short));
					rslt.Data.Columns.Add(nvResObj.Res, typeof(float));
					rslt.Data.Columns.Add(nvResObj.Volt, typeof(float));
					rslt.Data.Columns.Add(nvResObj.Curr, typeof(float));
				}
				// The second-channel table gets fresh columns on every run in which it is used.
				if (ch2Result != null) {
					ch2Result.Data.Columns.Clear();
					ch2Result.Data.Columns.Add("Sample #", typeof(short));
					ch2Result.Data.Columns.Add(nvResObj.Res, typeof(float));
					ch2Result.Data.Columns.Add(nvResObj.Volt, typeof(float));
					ch2Result.Data.Columns.Add(nvResObj.Curr, typeof(float));
				}

				//Create the stress if required
				performStress = Stress.HasEnabledStressItems();

				// Inserting at 0 keeps the newest result first in colResults.
				colResults.Insert(0, rslt);
				rslt.AddResult2(nvResObj.Res, 0, 1, true);
				rslt.AddResult2(nvResObj.Volt, 0, 1, true);
				rslt.AddResult2(nvResObj.Curr, 0, 1, true);

				//One time test level stress
				CurChan = modMain.qst.QSTHardware.MRChannel;
				// Measurement happens only outside dual-channel mode; in dual mode the taken-over
				// result only goes through statistics, grading and logging.
				if (!modMain.qst.QSTHardware.DualChanMode) {
					//Perform pre-test stress
					if (performStress) {
						// Stress parameters are stored before the parameter columns are added, the
						// stress runs after them, and the stored parameters are restored after the
						// results are logged.
						Stress.RunStress2(clsStress.StressMode.strStoreParams);
					}

					//Add parameter info columns
					rslt.AddParameters(colParameters);
					rslt.AddStressParameters(ref Stress, Stress.ID);
					if (ch2Result != null) {
						ch2Result.AddParameters(colParameters);
						ch2Result.AddStressParameters(ref Stress, Stress.ID);
					}

					if (performStress) {
						Stress.RunStress2(clsStress.StressMode.strRunStress);
					}

					if (! DontChangeField)
						modMain.qst.QSTHardware.SetField(0, Field); 

					DoRunTestChannel(ref rslt, ref CurChan);
				}

				//Force thread to allow UI to refresh
				RaiseNewDataAvailable(colResults.Count, 1, -1);
				rslt.CalcStats2();

				//Normalize the result, if required
                modMain.qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt);

                //Perform grading
                if (Setup != 0)
                    modMain.qst.GradingParameters.GradeTestNet2(this);
					
				// The stopwatch reports milliseconds; dividing by 1e3 stores the elapsed time in
				// seconds.
				rslt.AddInfo2(this, Convert.ToSingle(w.ElapsedTime / 1e3), modMain.qst.QuasiParameters.CurInfo);

				if (! DontChangeField)
					modMain.qst.QSTHardware.SetField(0, modMain.qst.SystemParameters.DefaultField);

				// An aborted test is neither announced to listeners nor logged.
				if (! modMain.qst.QuasiParameters.AbortTest) {
					RaiseNewResultsAvailable(new int[1]);
					RaiseNewInfoAvailable();

					//Save results to file, if required
					if (Setup != 0 & ! modMain.qst.QuasiParameters.ProductionMode)
						modMain.qst.QuasiParameters.LogResults2(this, 1, 1, 1);
				}

				//Test level post-test stress
				if (performStress) {
					Stress.RunStress2(clsStress.StressMode.strrestoreparams);
				}

			}

			catch (Exception ex) {
				modMain.ExceptionHandler("RunTest", ex, ErrModID);
			}

			finally {
				x12.ResistanceGainSelect = BiasRange;
				x12 = null;
				modMain.qst.QstStatus.Clear();
			}
		}

		/// <summary>
		/// The outer loop counts cycles from 1 and the inner loop covers the channels, so each
		/// cycle adds one row per channel. The first table measures CurChan and the second measures
		/// 1 - CurChan, which assumes channels 0 and 1.
		/// </summary>
		private void DoRunTestChannel(ref ResultNet rslt, ref short CurChan)
		{
			double Vseed = 0;
			double measR = 0;
            double Biaslsb = 0;
            float chBias = 0;
			CStopWatchMM w = new CStopWatchMM();

			try {
				Q97Shared.iResChannel Chanx = modMain.qst.ChannelManager.DCChannel;
                Biaslsb = Chanx.SRC.Resolution;

				// Picks the resistance gain range from MaxMeasVolt before any measurement.
				x12.ResistanceGainSelect = Convert.ToInt16(MaxMeasVidx());

				//Get seedbias
				Vseed = Chanx.get_Bias(CurChan);

				// A zero Bias is replaced by the channel's present bias, and that value goes
				// through the Bias setter's validation.
				if (Bias == 0)
					Bias = Vseed;

				int i = 0;
				ResultNet[] rsltChannels = null;
				if (modMain.qst.QuasiParameters.CaptureBothChannels) {
					rsltChannels = new ResultNet[] {rslt, ch2Result};
				}
				else {
					rsltChannels = new ResultNet[] {rslt};
				}
				w.Reset();
				for (int j = 1; j <= mvarCycles; j++) {
					for (i = 0; i < rsltChannels.Length; i++) {
						DataRow newRslt = rsltChannels[i].Data.NewRow();
						byte tempCurChan = 0;
                        
						if (i == 0) {
							tempCurChan = Convert.ToByte(CurChan);
						}
						else {
							tempCurChan = Convert.ToByte(1 - CurChan);
						}
                        
                        // A zero Bias is set directly even in voltage mode, which keeps SetBiasmV
                        // from dividing toward a zero target.
                        if (voltcurSelect == 0 | Bias == 0)
                            Chanx.SRC.set_Level(tempCurChan, Bias);
                        else
                            SetBiasmV(Bias, tempCurChan, Biaslsb, mvarMaxBias);

                        // The bias read back from hardware, not the requested value, feeds both
                        // the current and voltage columns.
                        chBias = modMain.qst.QSTHardware.GetBias(tempCurChan);

                        measR = Chanx.MeasureR(tempCurChan, Averages);

                        newRslt[0] = j;
						newRslt[1] = Math.Round(measR, 3);
                        // Ohm times mA gives mV, e.g. R 50.1234 and bias 2.0 store 50.123 Ohm,
                        // 100.25 mV and 2.0 mA.
                        newRslt[2] = Math.Round(measR * chBias, 2);
                        newRslt[3] = Math.Round(chBias, 2);

                        rsltChannels[i].Data.Rows.Add(newRslt);
						w.Wait(mvarCycleDelay);
					}
				}
			}

			catch (Exception ex) {
				modMain.ExceptionHandler(ex);
			}
		}

		/// <summary>
		/// Runs six passes: apply the present level, measure R with 10 averages, compute I = V/R
		/// and scale it by that pass's factor. For example, with a 100 mV target and R 50, the
		/// first pass gives 2 × 0.5 = 1 and the second gives 2 × 0.9 = 1.8. Each result is applied
		/// at the start of the next pass.
		/// </summary>
		private void SetBiasmV(double Bias, byte Chan, double Biaslsb, double MaxI)
		{
			float[] ImpatienceFactors = new float[]{0.5f, 0.9f, 1f, 1f, 1f, 1f};
			double localV = Bias;
			double localSeedBias = SeedBias;
			double localOldV = 0;
			dynamic idx = 0;
			dynamic sgn = 0;
			double I = 0;
			double R = 0;

			try {
				double selLSB = ((clsDefTConfig)x12).DCVMax / 16384;

				// The sign of the target is used by the clamps below, which force their result to
				// the target's sign.
				if (localV > 0) {
					sgn = 1;
				}
				else {
					sgn = -1;
				}

				do {
					//Do not set voltage again if it is the same as last time
					if (Math.Abs(localSeedBias - localOldV) > Biaslsb / 2)
						modMain.qst.ChannelManager.DCChannel.SRC.set_Level(Chan, localSeedBias);
					localOldV = localSeedBias;
					R = (float)modMain.qst.ChannelManager.DCChannel.MeasureR(Chan, 10);
					I = localV / R;
					localSeedBias = I * ImpatienceFactors[idx];			//avoid large step changes in Voltage

					// Magnitudes are kept between 0.001 and MaxI, and also below 32768 LSBs of the
					// source.
					if (Math.Abs(localSeedBias) < 0.001)
						localSeedBias = sgn * 0.001f;
					if (Math.Abs(localSeedBias) > MaxI) {
						localSeedBias = sgn * MaxI;
					}

					if (Math.Abs(localSeedBias) > Biaslsb * 32768) {
						localSeedBias = sgn * Biaslsb * 32768;
					}
					idx += 1;
				} while (idx <= ImpatienceFactors.Length - 1);
			}
            catch (Exception ex) {
                modMain.ExceptionHandler(ex);
            }
		}

		/// <summary>
		/// Scans from the second-to-last entry down to the first and returns the first range at or
		/// above MaxMeasV. For example, 0.5 skips 0.1 and 0.3 and returns index 1 (1 V), while 5
		/// matches none and returns the last index (10 V).
		/// </summary>
		private int MaxMeasVidx()
		{
			for (int rangeIdx = x12VRanges.Count - 2; rangeIdx >= 0; rangeIdx--) {
				if (_MaxMeasV <= x12VRanges[rangeIdx]) {
					return rangeIdx;
				}
			}
			return x12VRanges.Count - 1;
		}

		/// <summary>
		/// Returns the first range from 1 up to range600ma whose maximum, parsed from text, is at
		/// least MaxBias. The rd channel reads limits from RA_CH, while aux and elg read them from
		/// X_ch. An unparsable limit counts as 0, and any other channel type, a failure or no fit
		/// falls back to range600ma.
		/// </summary>
		public x12BiasSource.ERange MaxBiasRange()
		{
			try {
				if (modMain.qst.ChannelManager.DCChannel.GetType() == typeof(x12tconfig.rdChannel)) {
					for (int r = 1; r <= (int)x12BiasSource.ERange.range600ma; r++) {
						double rangeValue = 0;
						Double.TryParse(modMain.qst.x12HGA.RA_CH.bSource.Hdw[0].MaxInRange((x12BiasSource.ERange)r), out rangeValue);
						if (mvarMaxBias <= rangeValue) {
							{
								return (x12BiasSource.ERange)r;
							}
						}
					}
				} else if (modMain.qst.ChannelManager.DCChannel.GetType() == typeof(x12tconfig.auxChannel) | modMain.qst.ChannelManager.DCChannel.GetType() == typeof(x12tconfig.elgChannel)) {
					for (int r = 1; r <= (int)x12BiasSource.ERange.range600ma; r++) {
						double rangeValue = 0;
						Double.TryParse(modMain.qst.x12HGA.X_ch.bSource.Hdw[0].MaxInRange((x12BiasSource.ERange)r), out rangeValue);
						if (mvarMaxBias <= rangeValue) {
							{
								return (x12BiasSource.ERange)r;
							}
						}
					}
				}
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("MaxBiasRange", ex, ErrModID);
			}
			return x12BiasSource.ERange.range600ma;
		}

		/// <summary>
		/// The command builder derives the UPDATE statement from the SELECT, quoting column names
		/// in brackets. A failure to open is only shown in a message box, and the method then goes
		/// on to Fill.
		/// </summary>
		public override void StoreParameters()
		{
			if (Setup == 0 | Dbptr == null)
				return;

			DataTable dTable = new DataTable();
			OleDbDataAdapter dbAdapter = new OleDbDataAdapter("SELECT * FROM " + myTable + " WHERE Setup=" + Setup, Dbptr);
			OleDbCommandBuilder dbCommandBldr = new OleDbCommandBuilder(dbAdapter) {QuotePrefix = "[", QuoteSuffix = "]"};
            
            try{
                Dbptr.Open();
                dbAdapter.UpdateCommand = dbCommandBldr.GetUpdateCommand();
            }
            catch (Exception ex) {
                modMain.MyMesgBox(ex.Message, MessageBoxButtons.OK, "x12Tests");
            }
				
			if (dbAdapter.Fill(dTable) == 0) {
				//This probably should not ever execute.  Probably not a good idea to define missing setups. All setups should be created when RestoreParameters is called when the test is opened.
				dTable.Rows.Add(new object[] {});
			}

			dTable.Rows[0]["Bias"] = Bias;
			dTable.Rows[0]["MaxBias"] = MaxBias;
			dTable.Rows[0]["Averages"] = Averages;
			dTable.Rows[0]["Field"] = Field;
			dTable.Rows[0]["Cycles"] = Cycles;
			dTable.Rows[0]["MaxMeasV"] = MaxMeasVolt;
			dTable.Rows[0]["SeedBias"] = _SeedBias;
			dTable.Rows[0]["CycleDelay"] = mvarCycleDelay;
			dTable.Rows[0]["Setup"] = Setup;
            dTable.Rows[0]["VoltCurSelect"] = voltcurSelect;
            
            string stressTestID = TestID;
            // The stress parameters are stored under the same test ID and setup before this row is
            // updated.
            Stress.StoreParametersNew(ref stressTestID, ref Setup);

			try {
				dbAdapter.Update(dTable);
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("StoreParameters", ex, ErrModID);
            
		   	}	
			finally {
				if (Dbptr.State != ConnectionState.Closed)
					Dbptr.Close();
			}
		}

		/// <summary>
		/// The stress object needs its owner setup and test ID before its own SetDBase binds it to
		/// the same database.
		/// </summary>
		public override void SetDBase(ref string NewDBase, ref object voidParam)
		{
			try {
				GenericSetDBase(ref Dbptr, NewDBase);
				Stress.OwnerSetupNumber = Setup;
				Stress.OwnerTestID = SharedTestID;
				Stress.SetDBase(NewDBase, ref voidParam);
			}
			catch (Exception ex) {
				modMain.ExceptionHandler("SetDbAse", ex, ErrModID);
			}
		}

        /// <summary>
        /// Ridx is clamped to at least 1 and wraps over VividColors, so with N colors both Ridx 1
        /// and N+1 get the first color.
        /// </summary>
        public override void GetSeriesColor (int Ridx, int dataColIDX, ref Color cl, ref int LineType)
		{
			if (Ridx < 1)
				Ridx = 1;
			LineType = 5;
			cl = modMain.VividColors[(Ridx - 1) % modMain.VividColors.Length];
		}

	}
}
