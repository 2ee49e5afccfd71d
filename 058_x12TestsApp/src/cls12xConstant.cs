/*
 * Runs a timed constant-bias stress on twelve heads, handled as six pairs made of an even head and
 * the odd head after it, and keeps the settings and per-head results. RunStress zeroes every bias
 * source and fills one clsSystemGhost per head from the stress flags and bias values.
 * AdjustVariableBias and FindBias search for levels that meet mV or mW targets, and ActivateBoard
 * and the sysReset routines apply each ghost to the hardware. RunStress then enables the outputs,
 * waits out StressTime, measures resistances and zeroes everything again. The DoPartial argument
 * can split this into a start call and a later finish call, which share the saved stopwatch, start
 * times and synth frequency. StoreParameters and RestoreParameters keep the settings in one table
 * row per Setup, and RunTest publishes the ResultNet of the current head.
 */
using System;
using Quasi97;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Linq;
using System.Windows.Forms;
using x12core;

namespace x12TestsApp
{
	/// <summary>
	/// Holds the stress settings, the per-head bias state found during a run and one result set per
	/// head, all reached through the shared hardware object modMain.qst.
	/// </summary>
	public class cls12xConstant : clsQSTTestNET, iStressModule
	{
		// ================================================ Private Fields
		private OleDbConnection Dbptr;
		/// <summary>
		/// Prefix passed to modMain.ExceptionHandler with every caught error in this class.
		/// </summary>
		private const string ErrModID = "clsSettings6x: ";

		/// <summary>
		/// Group flags decide whether a device takes the BiasPercent-scaled per-head stress bias
		/// instead of its plain setting. They also decide which devices get a resistance measured
		/// at the finish, what GetSoftwareOverHeadPostStressms adds, and what ReAdjustStressBias
		/// visits.
		/// </summary>
		public bool stressGroupRA = false;
		public bool stressGroupRB = false;
		public bool stressGroupRC = false;
		public bool stressGroupAux = false;
		public bool stressGroupELG = false;
		public bool stressGroupELGD = false;
		public bool stressGroupWR = false;
		/// <summary>
		/// Stress flags decide whether a device is driven at all: they gate its ghost defaults, its
		/// outputs in EnableBias, its read setup in sysResetRead and whether NeedsBiasAdjust can
		/// return true.
		/// </summary>
		public bool stressRA = false;
		public bool stressRB = false;
		public bool stressRC = false;
		public bool stressAux = false;
		public bool stressELG = false;
		public bool stressELGD = false;
		public bool stressWR = false;

		// Backing fields are required in TestParam
		private float mvarWriteCurrent = 40;
		private float mvarWriteFrequency = 100;
		private bool[] mvarWriteOn = new bool[12];
		private bool[] mvarAuxOn = new bool[12];
		private x12BiasSource.ERange _bRangeAux;
		private x12BiasSource.ERange _bRangeELG;
		private x12BiasSource.ERange _bRangeELGD = (x12BiasSource.ERange)3;
		/// <summary>
		/// One settings object per head, indexed by head number 0 to 11; each pair uses entries 2k
		/// and 2k+1.
		/// </summary>
		private clsSystemGhost[] objSystemGhost;
		/// <summary>
		/// Compared with StartDate at each RunStress call. It starts at DateTime.MinValue, so the
		/// first call with any other StartDate counts as a new start.
		/// </summary>
		private DateTime LastStartDate = DateTime.MinValue;
		/// <summary>
		/// Per-head stress biases kept before the BiasPercent scaling. AdjustVariableBias stores
		/// the found level divided by BiasPercent/100, and RunStress multiplies it back. Example:
		/// BiasPercent 50 and a found level of 0.2 store 0.4, and 0.5 × 0.4 gives 0.2 again.
		/// </summary>
		private float[] _stressBiasRA = new float[12];
		private float[] _stressBiasRB = new float[12];
		private float[] _stressBiasRC = new float[12];
		private float[] mvarauxbias = new float[12];
		private float[] mvarelgbias = new float[12];
		private float[] mvarElgDbias = new float[12];

		/// <summary>
		/// Stress duration in seconds; RunStress multiplies it by 1000 to compare it with stopwatch
		/// milliseconds.
		/// </summary>
		private float _StressTime;
		private float mvarClampingV;
		/// <summary>
		/// ReadBiasMin is the first level FindBias tries for every device; ReadBiasMax caps the
		/// magnitude of the levels it tries for RDA, RDB and RDC.
		/// </summary>
		private float mvarReadBiasMin;
		private float mvarReadBiasMax;
		/// <summary>
		/// AuxBiasMax caps FindBias levels for Aux, ELG and ELGD. AuxBiasMin is the level those
		/// devices restart from on a new start in RunStress.
		/// </summary>
		private float _AuxBiasMin;
		private float _AuxBiasMax;
		private float mvarMagneticField;
		private bool _ReAdjustStressVBias;
		private eBiasUnits _biasModeAux = eBiasUnits.mV;
		private eBiasUnits _biasModeELG = eBiasUnits.mV;
		private eBiasUnits _biasModeELGD;
		/// <summary>
		/// Upper limit used by the bias setters: mV entries must lie in 1 to MaxVolt × 1000 (1 to
		/// 5000), and mW entries in ±MaxVolt × the channel's Src.Max.
		/// </summary>
		private float MaxVolt = 5f;
		private float _biasRA = 0.3f;
		private float _biasRB = 0.3f;
		private float _biasRC = 0.3f;
		private float _biasAux = 100f;
		private float _biasELG = 100f;
		private float _biasELGD = 1f;
		private float _biasWR = 40f;
		/// <summary>
		/// Last head visited by ReAdjustStressBias. It starts at -1, so the first search, (−1 + 1)
		/// modulo the head count, begins at head 0.
		/// </summary>
		private int LastReadjustStressHd = -1;
		// Saved by the start of a stress for its finish, which may come in a later call. The
		// watch is null when no started stress waits for its finish.
		private CStopWatchMM _stressWatch;
		/// <summary>
		/// Elapsed milliseconds at which each of the six pairs started its stress, indexed by head
		/// / 2. The finish phase waits each pair until its own start plus StressTime.
		/// </summary>
		private float[] _stressStartTimes = new float[6];
		/// <summary>
		/// Holds SynthBoardParameters.Frequency as it was before the start phase changed it, so the
		/// finish phase can put it back.
		/// </summary>
		private float _stressPeriod;


		public x12BiasSource.ERange biasRangeRA { get; set; }
		public x12BiasSource.ERange biasRangeRB { get; set; }
		public x12BiasSource.ERange biasRangeRC { get; set; }
		public x12BiasSource.ERange biasRangeAux
		{
			get { return _bRangeAux; }
			set { _bRangeAux = value; }
		}
		public x12BiasSource.ERange biasRangeELG

		{
			get { return _bRangeELG; }
			set { _bRangeELG = value; }
		}
		public x12BiasSource.ERange biasRangeELGD
		{
			get { return _bRangeELGD; }
			set { _bRangeELGD = value; }
		}
		/// <summary>
		/// Raised with an empty string when the wait begins and with elapsed seconds in F2 format
		/// while it runs and after each pair finishes.
		/// </summary>
		public event EventHandler<string> UpdateElapsedTimeEvent;

		// ================================================ Properties
		public DateTime StartDate { get; set; }
		/// <summary>
		/// When true, FindBias picks the resistance gain from the target through BestGain and may
		/// step the gain in the mW search; when false it uses ResistanceGain.
		/// </summary>
		public bool boolUseBestResGain { get; set; }

		// ================================================ Enums
		public enum Device : short
		{
			RDA = 1,
			RDB = 2,
			RDC = 3,
			Aux = 4,
			ELG = 5,
			ELGD = 6
		}

		/// <summary>
		/// Values written to ResistanceGainSelect. MaxVoltage maps each one to a full-scale value
		/// in mV, and BestGain maps a target back to one.
		/// </summary>
		public enum eDCGain
		{
			gx1 = 0,
			gx3 = 1,
			gx10 = 2,
			gx30 = 3,
			gx100 = 4
		}
		/// <summary>
		/// mA bias is applied as set. When NeedsBiasAdjust holds, mV and mW targets are searched
		/// for by FindBias, which measures resistance and recomputes the level.
		/// </summary>
		public enum eBiasUnits
		{
			mA = 0,
			mV = 1,
			mW = 2
		}
		/// <summary>
		/// ElgA starts at 1, so ElgB is 2 and ElgC is 3. The same integer is written to the ghost's
		/// ShieldDefault and from there to the ELG channel's OutMux.
		/// </summary>
		public enum ELGpins
		{
			ElgA = 1,
			ElgB,
			ElgC
		}

		// ================================================ ELG Properties

		public ELGpins ElgDevice { get; set; }
		/// <summary>
		/// Percentage applied to every group stress bias and to the targets given to FindBias; 100
		/// applies the settings unchanged.
		/// </summary>
		public float BiasPercent { get; set; } = 100;


		// ================================================ Internal Constants
		public static string SharedTestID = "12x_Constant";
		/// <summary>
		/// Settings table; CheckRecords, RemoveRecord, RestoreParameters and StoreParameters all
		/// use the row whose Setup column equals Setup.
		/// </summary>
		private string MyMainTable = "x12_Common";

		// ================================================ Results
		// Needed for RegisterResults
		class NV
		{
			public string WrCur = "Write Current (mA)";
			public string RABias = "Read A Bias";
			public string RBBias = "Read B Bias";
			public string RCBias = "Read C Bias";
			public string AuxBias = "Aux Bias";
			public string ELGBias = "ELG Bias";
			public string ELGDBias = "ELGD Bias";
			public string MagField = "Magnetic Field (Oe)";
			public string Dur = "Duration (s)";
			public string StrDevResRA = "RDA Resistance (Ohm)";
			public string StrDevResRB = "RDB Resistance (Ohm)";
			public string StrDevResRC = "RDC Resistance (Ohm)";
			public string StrAuxRes = "Aux Resistance (Ohm)";
			public string StrELGARes = "ELGA Resistance (Ohm)";
			public string StrELGBRes = "ELGB Resistance (Ohm)";
			public string StrELGCRes = "ELGC Resistance (Ohm)";
			public string StrELGDRes = "ELGD Resistance (Ohm)";

		}
		/// <summary>
		/// Holds the result names that RegisterResults2 registers and that RunStress passes to
		/// AddResult2.
		/// </summary>
		NV myNV = new NV();
		/// <summary>
		/// One result set per head. RunStress fills it, and RunTest publishes the one for
		/// QuasiParameters.CurrentHead.
		/// </summary>
		ResultNet[] AllResults = new ResultNet[12];

		// ================================================ New

		// Constructor
		// ----------------------------------------------------------------------
		public cls12xConstant()
		{
			// The ghosts are created before the try block, so they exist even when parameter or
			// result registration throws.
			objSystemGhost = new clsSystemGhost[12];
			for (int i = 0; i < 12; i++)
			{
				objSystemGhost[i] = new clsSystemGhost();
			}

			// BiasPercent, StressTime and MagneticField are the three settings offered as test
			// parameters.
			try
			{
				// Add Properties to Collection

				colParameters.Add(
					new clsTestParam(
						this, "Bias (%)",
						nameof(BiasPercent), BiasPercent.GetType()));

				colParameters.Add(
					new clsTestParam(
						this, "Stress Time (s)",
						nameof(StressTime), StressTime.GetType()));

				colParameters.Add(
					new clsTestParam(
						this, "Magnetic Field (Oe)",
						nameof(MagneticField), MagneticField.GetType()));

				// Register Results
				RegisterResults2(myNV);

				// Pre-fills every head's table with one row per registered result name and value
				// 0, so a head with no run yet still reports every name. This needs
				// RegisterResults2 to have filled colResultNames first.
				for (int kk = 0; kk <= AllResults.Length - 1; kk++)
				{
					AllResults[kk] = new ResultNet();
					AllResults[kk].Results.Rows.Clear();
					for (int j = 0; j <= colResultNames.Count() - 1; j++)
					{
						AllResults[kk].Results.Rows.Add(
							colResultNames[j].ResultID, 0);
					}
				}
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("New", ex, ErrModID);
			}
		}

		// Destructor
		// ----------------------------------------------------------------------
		~cls12xConstant()
		{
			// Drops the references to the result sets and the connection.
			for (int kk = 0; kk <= AllResults.Length - 1; kk++)
			{
				AllResults[kk] = null;
			}
			Dbptr = null;
		}

		// ================================================ Properties

		// If true then the Read bias will be incremented by the percentage below if
		// the Write Bias will not cancel the read bias any longer
		public bool ReAdjustStressVBias
		{
			// When true, the full-run wait loop in RunStress calls ReAdjustStressBias on each pass
			// while more than 60 ms remain.
			get { return _ReAdjustStressVBias; }
			set { _ReAdjustStressVBias = value; }
		}

		// Data depend on the channel selection
		public float BiasRA
		{
			get { return _biasRA; }
			set
			{
				// Only if it is not off
				if (BiasModeRA >= eBiasUnits.mA)
				{
					// In mA the limits are the RA source's Min and Max. When the channel's
					// BiasRange is larger than Max, the limits widen to ±BiasRange.
					float maxrange = System.Convert.ToSingle(
						modMain.qst.x12HGA.RA_CH.Src.Max);
					float minrange = System.Convert.ToSingle(
						modMain.qst.x12HGA.RA_CH.Src.Min);

					float reqbiasrange = modMain.qst.x12HGA.RA_CH.BiasRange;
					if (reqbiasrange > maxrange)
					{
						maxrange = reqbiasrange;
						minrange = -maxrange;
					}

					// The value is stored only when ValidateItem returns true; otherwise the
					// previous bias stays.
					if (BiasModeRA == eBiasUnits.mA)
					{
						if (modMain.ValidateItem(
							ref value, "RA Bias",
							minrange, maxrange))
						{
							_biasRA = value;
						}
					}
					else if (BiasModeRA == eBiasUnits.mV)
					{
						if (modMain.ValidateItem(
							ref value, "RA Bias",
							System.Convert.ToSingle(1),
							MaxVolt * 1000))
						{
							_biasRA = value;
						}
					}
					else // mW
					{
						// mW limit is symmetric. Example: MaxVolt 5 and a Src.Max of 10 allow −50
						// to 50.
						float Vmax = System.Convert.ToSingle(
							MaxVolt * modMain.qst.x12HGA.RA_CH.Src.Max);

						if (modMain.ValidateItem(
							ref value, "RA Bias",
							-Vmax, Vmax))
						{
							_biasRA = value;
						}
					}
				}
			}
		}
		public float BiasRB
		{
			get { return _biasRB; }
			set
			{
				// Only if it is not off
				if (BiasModeRB >= eBiasUnits.mA)
				{
					// Works as BiasRA does, except that a larger BiasRange raises only the upper
					// limit; the lower limit stays at Src.Min. BiasRC works the same way.
					float maxrange = System.Convert.ToSingle(modMain.qst.x12HGA.RB_CH.Src.Max);
					float minrange = System.Convert.ToSingle(modMain.qst.x12HGA.RB_CH.Src.Min);

					float reqbiasrange = modMain.qst.x12HGA.RB_CH.BiasRange;
					if (reqbiasrange > maxrange)
					{
						maxrange = reqbiasrange;
					}

					if (BiasModeRB == eBiasUnits.mA)
					{
						if (modMain.ValidateItem(
							ref value, "RB Bias",
							minrange, maxrange))
						{
							_biasRB = value;
						}
					}
					else if (BiasModeRB == eBiasUnits.mV)
					{
						if (modMain.ValidateItem(
							ref value, "RB Bias",
							System.Convert.ToSingle(1),
							MaxVolt * 1000))
						{
							_biasRB = value;
						}
					}
					else // mW
					{
						float Vmax = System.Convert.ToSingle(
							MaxVolt * modMain.qst.x12HGA.RB_CH.Src.Max);

						if (modMain.ValidateItem(
							ref value, "RB Bias",
							-Vmax, Vmax))
						{
							_biasRB = value;
						}
					}
				}
			}
		}

		public float BiasRC
		{
			get { return _biasRC; }
			set
			{
				// Only if it is not off
				if (BiasModeRC >= eBiasUnits.mA)
				{
					float maxrange = System.Convert.ToSingle(modMain.qst.x12HGA.RC_CH.Src.Max);
					float minrange = System.Convert.ToSingle(modMain.qst.x12HGA.RC_CH.Src.Min);

					float reqbiasrange = modMain.qst.x12HGA.RC_CH.BiasRange;
					if (reqbiasrange > maxrange)
					{
						maxrange = reqbiasrange;
					}

					if (BiasModeRC == eBiasUnits.mA)
					{
						if (modMain.ValidateItem(
							ref value, "RC Bias",
							minrange, maxrange))
						{
							_biasRC = value;
						}
					}
					else if (BiasModeRC == eBiasUnits.mV)
					{
						if (modMain.ValidateItem(
							ref value, "RC Bias",
							System.Convert.ToSingle(1),
							MaxVolt * 1000))
						{
							_biasRC = value;
						}
					}
					else // mW
					{
						float Vmax = System.Convert.ToSingle(
							MaxVolt * modMain.qst.x12HGA.RC_CH.Src.Max);

						if (modMain.ValidateItem(
							ref value, "RC Bias",
							-Vmax, Vmax))
						{
							_biasRC = value;
						}
					}
				}
			}
		}

		/// <summary>
		/// Read bias units default to mA, so FindBias is skipped for the read devices until a mode
		/// is set to mV or mW.
		/// </summary>
		public eBiasUnits BiasModeRA { get; set; } = eBiasUnits.mA;
		public eBiasUnits BiasModeRB { get; set; } = eBiasUnits.mA;
		public eBiasUnits BiasModeRC { get; set; } = eBiasUnits.mA;
		public eBiasUnits BiasModeAux
		{
			get { return _biasModeAux; }
			set { _biasModeAux = value; }
		}
		public eBiasUnits BiasModeELG
		{
			get { return _biasModeELG; }
			set { _biasModeELG = value; }
		}
		public eBiasUnits BiasModeELGD
		{
			get { return _biasModeELGD; }
			set { _biasModeELGD = value; }
		}
		/// <summary>
		/// The write bias is always reported in mA.
		/// </summary>
		public string BiasModeWR
		{
			get { return "mA"; }
		}

		public float BiasAux
		{
			get { return _biasAux; }
			set
			{
				// Only if it is not off
				if (BiasModeAux >= eBiasUnits.mA)
				{
					// Aux in mA is limited to the X channel source's Min and Max. ELG and ELGD
					// below follow the same pattern with the EA and ED channels.
					if (BiasModeAux == eBiasUnits.mA)
					{
						if (modMain.ValidateItem(
							ref value, "Aux Bias",
							System.Convert.ToSingle(modMain.qst.x12HGA.X_ch.Src.Min),
							System.Convert.ToSingle(modMain.qst.x12HGA.X_ch.Src.Max)))
						{
							_biasAux = value;
						}
					}
					else if (BiasModeAux == eBiasUnits.mV)
					{
						if (modMain.ValidateItem(
							ref value, "Aux Bias",
							System.Convert.ToSingle(1),
							MaxVolt * 1000))
						{
							_biasAux = value;
						}
					}
					else // mW
					{
						float Vmax = System.Convert.ToSingle(
							MaxVolt * modMain.qst.x12HGA.X_ch.Src.Max);

						if (modMain.ValidateItem(
							ref value, "Aux Bias",
							-Vmax, Vmax))
						{
							_biasAux = value;
						}
					}
				}
			}
		}

		public float BiasELG
		{
			get { return _biasELG; }
			set
			{
				// Only if it is not off
				if (BiasModeELG >= eBiasUnits.mA)
				{
					if (BiasModeELG == eBiasUnits.mA)
					{
						if (modMain.ValidateItem(
							ref value, "ELG Bias",
							System.Convert.ToSingle(modMain.qst.x12HGA.EA_ch.Src.Min),
							System.Convert.ToSingle(modMain.qst.x12HGA.EA_ch.Src.Max)))
						{
							_biasELG = value;
						}
					}
					else if (BiasModeELG == eBiasUnits.mV)
					{
						if (modMain.ValidateItem(
							ref value, "ELG Bias",
							System.Convert.ToSingle(1),
							MaxVolt * 1000))
						{
							_biasELG = value;
						}
					}
					else // mW
					{
						float Vmax = System.Convert.ToSingle(
							MaxVolt * modMain.qst.x12HGA.EA_ch.Src.Max);

						if (modMain.ValidateItem(
							ref value, "ELG Bias",
							-Vmax, Vmax))
						{
							_biasELG = value;
						}
					}
				}
			}
		}

		public float BiasELGD
		{
			get { return _biasELGD; }
			set
			{
				if (BiasModeELGD >= eBiasUnits.mA)
				{
					if (BiasModeELGD == eBiasUnits.mA)
					{
						if (modMain.ValidateItem(
							ref value, "ELGD Bias",
							System.Convert.ToSingle(modMain.qst.x12HGA.ED_ch.Src.Min),
							System.Convert.ToSingle(modMain.qst.x12HGA.ED_ch.Src.Max)))
						{
							_biasELGD = value;
						}
					}
					else if (BiasModeELGD == eBiasUnits.mV)
					{
						if (modMain.ValidateItem(
							ref value, "ELGD Bias",
							System.Convert.ToSingle(1),
							MaxVolt * 1000))
						{
							_biasELGD = value;
						}
					}
					else // mW
					{
						float Vmax = System.Convert.ToSingle(
							MaxVolt * modMain.qst.x12HGA.ED_ch.Src.Max);

						if (modMain.ValidateItem(
							ref value, "ELGD Bias",
							-Vmax, Vmax))
						{
							_biasELGD = value;
						}
					}
				}
			}
		}

		/// <summary>
		/// Write bias, limited to the WR source's range. RunStress puts it in each ghost's
		/// DefaultWriteCurrent when stressWR is set.
		/// </summary>
		public float BiasWR
		{
			get { return _biasWR; }
			set
			{
				if (modMain.ValidateItem(
					ref value, "WR Bias",
					System.Convert.ToSingle(modMain.qst.x12HGA.WR_CH.Src.Min),
					System.Convert.ToSingle(modMain.qst.x12HGA.WR_CH.Src.Max)))
				{
					_biasWR = value;
				}
			}
		}

		/// <summary>
		/// Gain used by FindBias when boolUseBestResGain is false. The default 4 is gx100 in
		/// eDCGain, which MaxVoltage maps to 5000.
		/// </summary>
		public short ResistanceGain { get; set; } = 4;

		public float MagneticField
		{
			get { return mvarMagneticField; }
			set
			{
				// Validated as a double within ±|MaximumField| of the system, then stored as
				// float.
				double dblValue = value;
				if (modMain.ValidateItem(
					ref dblValue, TestID + "." + UserName + " : MagneticField",
					-Math.Abs(modMain.qst.SystemParameters.MaximumField),
					Math.Abs(modMain.qst.SystemParameters.MaximumField)))
				{
					mvarMagneticField = System.Convert.ToSingle(dblValue);
				}
			}
		}
		public float StressTime
		{
			get { return _StressTime; }
			set
			{
				// Negative stress times are rejected; zero is allowed.
				if (modMain.ValidateItem(
					ref value, nameof(StressTime),
					0, float.MaxValue))
				{
					_StressTime = value;
				}
			}
		}
		public float ClampingV
		{
			get { return mvarClampingV; }
			set { mvarClampingV = value; }
		}
		public float ReadBiasMin
		{
			get { return mvarReadBiasMin; }
			set { mvarReadBiasMin = value; }
		}
		public float ReadBiasMax
		{
			get { return mvarReadBiasMax; }
			set { mvarReadBiasMax = value; }
		}
		public float AuxBiasMin
		{
			get { return _AuxBiasMin; }
			set { _AuxBiasMin = value; }
		}
		public float AuxBiasMax
		{
			get { return _AuxBiasMax; }
			set { _AuxBiasMax = value; }
		}
		public float WriteFrequency
		{
			get { return mvarWriteFrequency; }
			set { mvarWriteFrequency = value; }
		}
		public float WriteCurrent
		{
			get { return mvarWriteCurrent; }
			set
			{
				if (modMain.ValidateItem(
					ref value, "WR Current",
					System.Convert.ToSingle(modMain.qst.x12HGA.WR_CH.Src.Min),
					System.Convert.ToSingle(modMain.qst.x12HGA.WR_CH.Src.Max)))
				{
					mvarWriteCurrent = value;
				}
			}
		}
		/// <summary>
		/// Stress duration in seconds.
		/// </summary>
		public float ExpectedExecutionTime
		{
			get { return StressTime; }
		}

		// ================================================ RunStress
		public float RunStress(short DoPartial = 0)
		{
			// DoPartial chooses the phases: zero runs start, wait and finish; a positive value
			// runs only the start; a negative value runs only the finish. Returns StressTime on
			// success, or 0 when START is not pressed or an exception occurs.
			float functionReturnValue = 0;

			int i;

			// A negative call while a started stress waits for its finish reuses that stress's
			// watch and start times. Otherwise a fresh watch and zero start times are used, and a
			// negative call then finishes at once without waiting.
			CStopWatchMM lWatch = (DoPartial < 0 && _stressWatch != null) ? _stressWatch : new CStopWatchMM();
			float Period = 0;
			float[] Time = (DoPartial < 0 && _stressWatch != null) ? _stressStartTimes : new float[6];

			float time3 = 0;
			bool[] EnHead = new bool[2];

			float w;
			float FinalTime = 0;
			float measuredField;

			bool NewStart;
			float qq, qt;
			qq = lWatch.ElapsedTimems();

			// Returns before the try block, so none of the hardware state is touched and the
			// finally block does not run.
			if (!modMain.qst.QuasiParameters.Start)
			{
				MessageBox.Show(
					"START must be pressed before running this stress",
					"x12Tests",
					MessageBoxButtons.OK,
					MessageBoxIcon.Warning);
				return 0;
			}

			x12core.x12FrontEnd.eMultiChan val1, val2;

			try
			{
				// A changed StartDate marks a new start. Then devices needing a search restart
				// from the minimum level, and the search runs once per head after activation. On a
				// repeated start only mW devices are searched again.
				NewStart = (StartDate != LastStartDate);
				LastStartDate = StartDate;

				// Start phase: prepare ghosts, apply them, enable outputs and stamp each pair's
				// start time.
				if ((DoPartial >= 0))
				{
					modMain.qst.QuasiParameters.AbortTest = false;
					AbortTest = false;
					// Saves the current frequency before WriteFrequency replaces it; the finish
					// phase restores it.
					Period = modMain.qst.SynthBoardParameters.Frequency;
					_stressPeriod = Period;
					// Saves the watch and start times so a later negative call can finish this
					// stress.
					_stressWatch = lWatch;
					_stressStartTimes = Time;
					modMain.qst.QSTHardware.BiasOnDuringWrite = true;
					// A WriteFrequency of 0 keeps the present frequency, and OscSwitch is later
					// set to false.
					if (WriteFrequency != 0)
					{
						modMain.qst.SynthBoardParameters.Frequency = WriteFrequency;
					}
					// For each head, a device needing a search keeps its per-head bias from the
					// last run unless this is a new start. In that case it restarts from
					// ReadBiasMin for the read devices and from AuxBiasMin for Aux, ELGD and ELG.
					// Devices not needing a search take their plain setting.
					for (i = 0; i < 12; i++)
					{
						if (NeedsBiasAdjust(Device.RDA))
						{
							if (NewStart)
							{
								_stressBiasRA[i] = ReadBiasMin;
							}
						}
						else
						{
							_stressBiasRA[i] = BiasRA;
						}

						if (NeedsBiasAdjust(Device.RDB))
						{
							if (NewStart)
							{
								_stressBiasRB[i] = ReadBiasMin;
							}
						}
						else
						{
							_stressBiasRB[i] = BiasRB;
						}

						if (NeedsBiasAdjust(Device.RDC))
						{
							if (NewStart)
							{
								_stressBiasRC[i] = ReadBiasMin;
							}
						}
						else
						{
							_stressBiasRC[i] = BiasRC;
						}

						if (NeedsBiasAdjust(Device.Aux))
						{
							if (NewStart)
							{
								mvarauxbias[i] = _AuxBiasMin;
							}
						}
						else
						{
							mvarauxbias[i] = BiasAux;
						}

						if (NeedsBiasAdjust(Device.ELGD))
						{
							if (NewStart)
							{
								mvarElgDbias[i] = _AuxBiasMin;
							}
						}
						else
						{
							mvarElgDbias[i] = BiasELGD;
						}

						if (NeedsBiasAdjust(Device.ELG))
						{
							if (NewStart)
							{
								mvarelgbias[i] = _AuxBiasMin;
							}
						}
						else
						{
							mvarelgbias[i] = BiasELG;
						}
					}

					// Zeroes both channels of every bias source and disables the outputs for all
					// six pairs before any pair is configured, so no pair keeps a level from
					// before.
					for (int hdindex = 0; hdindex <= 11; hdindex += 2)
					{

						modMain.qst.x12HGA.AssignHeadPairToChannels(
							hdindex);

						modMain.qst.x12HGA.RA_CH.Src.set_Level(0, 0);
						modMain.qst.x12HGA.RA_CH.Src.set_Level(1, 0);

						modMain.qst.x12HGA.RB_CH.Src.set_Level(0, 0);
						modMain.qst.x12HGA.RB_CH.Src.set_Level(1, 0);

						modMain.qst.x12HGA.RC_CH.Src.set_Level(0, 0);
						modMain.qst.x12HGA.RC_CH.Src.set_Level(1, 0);

						modMain.qst.x12HGA.X_ch.Src.set_Level(0, 0);
						modMain.qst.x12HGA.X_ch.Src.set_Level(1, 0);

						modMain.qst.x12HGA.ED_ch.Src.set_Level(0, 0);
						modMain.qst.x12HGA.ED_ch.Src.set_Level(1, 0);

						modMain.qst.x12HGA.EA_ch.Src.set_Level(0, 0);
						modMain.qst.x12HGA.EA_ch.Src.set_Level(1, 0);

						// EnableBias(false) turns off all six sources on both channels regardless
						// of the stress flags.
						EnableBias(false);
					}

					// Second pass: route each pair, reset its results, fill its two ghosts and
					// apply them.
					for (int hdindex = 0; hdindex <= 11; hdindex += 2)
					{
						modMain.qst.x12HGA.AssignHeadPairToChannels(
							hdindex);

						clsx12HGA.clsHeadCtrlIDX ihc =
							new clsx12HGA.clsHeadCtrlIDX
							{
								Head = hdindex
							};

						// Routes the front end of the head's side to this pair, as the finish
						// phase and ReAdjustStressBias also do before touching a pair.
						modMain.qst.x12HGA.objx12.x6FE[ihc.side].MuxRoot =
							(x12core.x12FrontEnd.eMuxRoot)ihc.dtcNum;

						modMain.qst.x12HGA.objx12.ABHVSelector = ihc.side;

						EnHead[0] =
							System.Convert.ToBoolean(
								modMain.qst.OptionsParameters.hdSelect[
									System.Convert.ToInt16(hdindex), (short)1]);

						EnHead[1] =
							System.Convert.ToBoolean(
								modMain.qst.OptionsParameters.hdSelect[
									System.Convert.ToInt16(hdindex + 1), (short)1]);

						// Clears the rows the constructor or an earlier run left, so this run's
						// AddResult2 calls start from empty tables.
						AllResults[hdindex].Results.Rows.Clear();
						AllResults[1 + hdindex].Results.Rows.Clear();

						// Defaults from the stress flags: a device that is not stressed gets level
						// 0 and its enable and read-mode flags set to 0.
						objSystemGhost[hdindex].ShieldDefault =
							System.Convert.ToInt32(ElgDevice);

						objSystemGhost[hdindex].ShieldVolt[0] =
							stressELG ? BiasELG : 0;

						objSystemGhost[hdindex].ShieldVoltEnable =
							System.Convert.ToInt32(stressELG);

						objSystemGhost[hdindex].ShieldBiasOnInReadMode =
							System.Convert.ToInt32(stressELG);

						objSystemGhost[hdindex].ShieldBiasMode =
							System.Convert.ToInt16(biasRangeELG);

						objSystemGhost[hdindex + 1].ShieldDefault =
							System.Convert.ToInt32(ElgDevice);

						objSystemGhost[hdindex + 1].ShieldVolt[0] =
							stressELG ? BiasELG : 0;

						objSystemGhost[hdindex + 1].ShieldVoltEnable =
							System.Convert.ToInt32(stressELG);

						objSystemGhost[hdindex + 1].ShieldBiasOnInReadMode =
							System.Convert.ToInt32(stressELG);

						objSystemGhost[hdindex + 1].ShieldBiasMode =
							System.Convert.ToInt16(biasRangeELG);

						// ELGD
						objSystemGhost[hdindex].ELGDBias = stressELGD ? BiasELGD : 0;
						objSystemGhost[hdindex].ELGDBiasMode =
							System.Convert.ToInt16(biasRangeELGD);
						objSystemGhost[hdindex].ELGDRWMode =
							System.Convert.ToInt32(stressELGD);

						objSystemGhost[hdindex + 1].ELGDBias = stressELGD ? BiasELGD : 0;
						objSystemGhost[hdindex + 1].ELGDBiasMode =
							System.Convert.ToInt16(biasRangeELGD);
						objSystemGhost[hdindex + 1].ELGDRWMode =
							System.Convert.ToInt32(stressELGD);

						// ClampVoltage is set to 5 for both heads of the pair.
						objSystemGhost[hdindex].ReadBiasMode =
							System.Convert.ToInt16(biasRangeRA);
						objSystemGhost[hdindex].DefaultReadBiasCh1 =
							stressRA ? BiasRA : 0;
						objSystemGhost[hdindex].BiasOnInWriteMode =
							stressRA ? 1 : 0;
						objSystemGhost[hdindex].ClampVoltage = 5;

						objSystemGhost[hdindex + 1].ReadBiasMode =
							System.Convert.ToInt16(biasRangeRA);
						objSystemGhost[hdindex + 1].DefaultReadBiasCh1 =
							stressRA ? BiasRA : 0;
						objSystemGhost[hdindex + 1].BiasOnInWriteMode =
							stressRA ? 1 : 0;
						objSystemGhost[hdindex + 1].ClampVoltage = 5;

						objSystemGhost[hdindex].ReadBiasModeRB =
							System.Convert.ToInt16(biasRangeRB);
						objSystemGhost[hdindex].DefaultReadBiasRB =
							stressRB ? BiasRB : 0;

						objSystemGhost[hdindex + 1].ReadBiasModeRB =
							System.Convert.ToInt16(biasRangeRB);
						objSystemGhost[hdindex + 1].DefaultReadBiasRB =
							stressRB ? BiasRB : 0;

						objSystemGhost[hdindex].ReadBiasModeRC =
							System.Convert.ToInt16(biasRangeRC);
						objSystemGhost[hdindex].DefaultReadBiasRC =
							stressRC ? BiasRC : 0;

						objSystemGhost[hdindex + 1].ReadBiasModeRC =
							System.Convert.ToInt16(biasRangeRC);
						objSystemGhost[hdindex + 1].DefaultReadBiasRC =
							stressRC ? BiasRC : 0;

						// Write Current
						objSystemGhost[hdindex].DefaultWriteCurrent =
							stressWR ? BiasWR : 0;
						objSystemGhost[hdindex + 1].DefaultWriteCurrent =
							stressWR ? BiasWR : 0;

						// Aux
						objSystemGhost[hdindex].AuxBiasOnInReadMode =
							System.Convert.ToInt32(stressAux);
						objSystemGhost[hdindex].AuxBiasMode =
							System.Convert.ToInt16(biasRangeAux);
						objSystemGhost[hdindex].AuxBiasCurrent[0] =
							stressAux ? BiasAux : 0;
						objSystemGhost[hdindex].AuxBiasEnable =
							System.Convert.ToInt32(stressAux);

						objSystemGhost[hdindex + 1].AuxBiasOnInReadMode =
							System.Convert.ToInt32(stressAux);
						objSystemGhost[hdindex + 1].AuxBiasMode =
							System.Convert.ToInt16(biasRangeAux);
						objSystemGhost[hdindex + 1].AuxBiasCurrent[0] =
							stressAux ? BiasAux : 0;
						objSystemGhost[hdindex + 1].AuxBiasEnable =
							System.Convert.ToInt32(stressAux);

						// Group override: the level becomes BiasPercent of the per-head stress
						// bias, and bias on during write is forced to 1. On a repeated start in mW
						// mode AdjustVariableBias runs again; it searches every device that
						// NeedsBiasAdjust, not only RA.
						if (stressGroupRA)
						{
							objSystemGhost[hdindex].DefaultReadBiasCh1 =
								(BiasPercent / 100.0f) * _stressBiasRA[hdindex];
							objSystemGhost[hdindex].BiasOnInWriteMode = 1;
							if ((BiasModeRA == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex),
									ref objSystemGhost[hdindex]);
							}   
							objSystemGhost[hdindex + 1].DefaultReadBiasCh1 =
								(BiasPercent / 100.0f) * _stressBiasRA[hdindex + 1];
							objSystemGhost[hdindex + 1].BiasOnInWriteMode = 1;
							if ((BiasModeRA == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex + 1),
									ref objSystemGhost[hdindex + 1]);
							}
						}

						if (stressGroupRB)
						{
							objSystemGhost[hdindex].DefaultReadBiasRB =
								(BiasPercent / 100.0f) * _stressBiasRB[hdindex];
							objSystemGhost[hdindex].BiasOnInWriteMode = 1;
							if ((BiasModeRB == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex),
									ref objSystemGhost[hdindex]);
							}
							objSystemGhost[hdindex + 1].DefaultReadBiasRB =
								(BiasPercent / 100.0f) * _stressBiasRB[hdindex + 1];
							objSystemGhost[hdindex + 1].BiasOnInWriteMode = 1;
							if ((BiasModeRB == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex + 1),
									ref objSystemGhost[hdindex + 1]);
							}
						}

						if (stressGroupRC)
						{
							objSystemGhost[hdindex].DefaultReadBiasRC =
								(BiasPercent / 100.0f) * _stressBiasRC[hdindex];
							objSystemGhost[hdindex].BiasOnInWriteMode = 1;
							if ((BiasModeRC == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex),
									ref objSystemGhost[hdindex]);
							}
							objSystemGhost[hdindex + 1].DefaultReadBiasRC =
								(BiasPercent / 100.0f) * _stressBiasRC[hdindex + 1];
							objSystemGhost[hdindex + 1].BiasOnInWriteMode = 1;
							if ((BiasModeRC == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex + 1),
									ref objSystemGhost[hdindex + 1]);
							}
						}

						// ELG group: scaled per-head ELG level with both its enable flags forced
						// on; the Aux and ELGD blocks below do the same for their devices.
						if (stressGroupELG)
						{
							objSystemGhost[hdindex].ShieldVolt[0] =
								(BiasPercent / 100.0f) * mvarelgbias[hdindex];
							objSystemGhost[hdindex].ShieldBiasOnInReadMode = 1;
							objSystemGhost[hdindex].ShieldVoltEnable = 1;
							if ((BiasModeELG == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex),
									ref objSystemGhost[hdindex]);
							}

							objSystemGhost[hdindex + 1].ShieldVolt[0] =
								(BiasPercent / 100.0f) * mvarelgbias[hdindex + 1];
							objSystemGhost[hdindex + 1].ShieldBiasOnInReadMode = 1;
							objSystemGhost[hdindex + 1].ShieldVoltEnable = 1;

							if ((BiasModeELG == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex + 1),
									ref objSystemGhost[hdindex + 1]);
							}
						}

						if (stressGroupAux)
						{
							// Aux
							objSystemGhost[hdindex].AuxBiasCurrent[0] =
								(BiasPercent / 100.0f) * (mvarauxbias[hdindex]);
							objSystemGhost[hdindex].AuxBiasOnInReadMode = 1;
							objSystemGhost[hdindex].AuxBiasEnable = 1;

							if ((BiasModeAux == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(
										hdindex),
									ref objSystemGhost[hdindex]);
							}

							// Aux
							objSystemGhost[hdindex + 1].AuxBiasCurrent[0] =
								(BiasPercent / 100.0f) * (mvarauxbias[hdindex + 1]);
							objSystemGhost[hdindex + 1].AuxBiasOnInReadMode = 1;
							objSystemGhost[hdindex + 1].AuxBiasEnable = 1;

							if ((BiasModeAux == eBiasUnits.mW) && (NewStart == false))
							{

								AdjustVariableBias(
									System.Convert.ToInt16(hdindex + 1),
									ref objSystemGhost[hdindex + 1]);
							}
						}

						if (stressGroupELGD)
						{
							// ELGD
							objSystemGhost[hdindex].ELGDBias =
								(BiasPercent / 100.0f) * mvarElgDbias[hdindex];
							objSystemGhost[hdindex].ELGDVoltEnable = 1;
							objSystemGhost[hdindex].ELGDRWMode = 1;
							if ((BiasModeELGD == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex),
									ref objSystemGhost[hdindex]);
							}

							// ELGD
							objSystemGhost[hdindex + 1].ELGDBias =
								(BiasPercent / 100.0f) * mvarElgDbias[hdindex + 1];
							objSystemGhost[hdindex + 1].ELGDVoltEnable = 1;
							objSystemGhost[hdindex + 1].ELGDRWMode = 1;

							if ((BiasModeELGD == eBiasUnits.mW) && (NewStart == false))
							{
								AdjustVariableBias(
									System.Convert.ToInt16(hdindex + 1),
									ref objSystemGhost[hdindex + 1]);
							}
						}

						// The write current has no search; the group only scales BiasWR by
						// BiasPercent.
						if (stressGroupWR)
						{
							objSystemGhost[hdindex].DefaultWriteCurrent =
								(BiasPercent / 100.0f) * BiasWR;
							objSystemGhost[hdindex + 1].DefaultWriteCurrent =
								(BiasPercent / 100.0f) * BiasWR;
						}

						// On a new start the even head is applied first. The odd head's ghost is
						// then replaced by a new one built from the even head's ghost, both heads
						// are applied, and both are searched, so the search measures with the
						// settings live.
						if (NewStart)
						{
							ActivateBoard(ref objSystemGhost[hdindex], hdindex);
							objSystemGhost[hdindex + 1] =
								new clsSystemGhost(
									objSystemGhost[hdindex]);

							ActivateBoard(
								ref objSystemGhost[hdindex + 1],
								hdindex + 1);

							// update active head adjustment for the bias it may be there.
							AdjustVariableBias(
								System.Convert.ToInt16(hdindex),
								ref objSystemGhost[hdindex]);

							AdjustVariableBias(
								System.Convert.ToInt16(hdindex + 1),
								ref objSystemGhost[hdindex + 1]);
						}

						// Applies both ghosts again, now with any levels the search stored in
						// them.
						ActivateBoard(ref objSystemGhost[hdindex], hdindex);
						ActivateBoard(
							ref objSystemGhost[hdindex + 1],
							hdindex + 1);

						// Channel 1 of each read source carries the even head and channel 0 the
						// odd head; a device that is not stressed gets 0.
						modMain.qst.x12HGA.RA_CH.Src.set_Level(
							1,
							stressRA ? objSystemGhost[hdindex].DefaultReadBiasCh1 : 0);

						modMain.qst.x12HGA.RA_CH.Src.set_Level(
							0,
							stressRA ? objSystemGhost[hdindex + 1].DefaultReadBiasCh1 : 0);


						modMain.qst.x12HGA.RB_CH.Src.set_Level(
							1,
							stressRB ? objSystemGhost[hdindex].DefaultReadBiasRB : 0);

						modMain.qst.x12HGA.RB_CH.Src.set_Level(
							0,
							stressRB ? objSystemGhost[hdindex + 1].DefaultReadBiasRB : 0);


						modMain.qst.x12HGA.RC_CH.Src.set_Level(
							1,
							stressRC ? objSystemGhost[hdindex].DefaultReadBiasRC : 0);

						modMain.qst.x12HGA.RC_CH.Src.set_Level(
							0,
							stressRC ? objSystemGhost[hdindex + 1].DefaultReadBiasRC : 0);

						// Records the applied levels per head, biases in F4 format. Magnetic
						// field, resistances and duration are added later.
						AllResults[hdindex].AddResult2(
							myNV.WrCur,
							objSystemGhost[hdindex].DefaultWriteCurrent);
						AllResults[hdindex + 1].AddResult2(
							myNV.WrCur,
							objSystemGhost[hdindex + 1].DefaultWriteCurrent);

						AllResults[hdindex].AddResult2(
							myNV.RABias,
							objSystemGhost[hdindex].DefaultReadBiasCh1.ToString("F4"));
						AllResults[hdindex + 1].AddResult2(
							myNV.RABias,
							objSystemGhost[hdindex + 1].DefaultReadBiasCh1.ToString("F4"));
						AllResults[hdindex].AddResult2(
							myNV.RBBias,
							objSystemGhost[hdindex].DefaultReadBiasRB.ToString("F4"));
						AllResults[hdindex + 1].AddResult2(
							myNV.RBBias,
							objSystemGhost[hdindex + 1].DefaultReadBiasRB.ToString("F4"));
						AllResults[hdindex].AddResult2(
							myNV.RCBias,
							objSystemGhost[hdindex].DefaultReadBiasRC.ToString("F4"));
						AllResults[hdindex + 1].AddResult2(
							myNV.RCBias,
							objSystemGhost[hdindex + 1].DefaultReadBiasRC.ToString("F4"));

						AllResults[hdindex].AddResult2(
							myNV.AuxBias,
							objSystemGhost[hdindex].AuxBiasCurrent[0].ToString("F4"));
						AllResults[hdindex + 1].AddResult2(
							myNV.AuxBias,
							objSystemGhost[hdindex + 1].AuxBiasCurrent[0].ToString("F4"));

						AllResults[hdindex].AddResult2(
							myNV.ELGBias,
							objSystemGhost[hdindex].ShieldVolt[0].ToString("F4"));
						AllResults[hdindex + 1].AddResult2(
							myNV.ELGBias,
							objSystemGhost[hdindex + 1].ShieldVolt[0].ToString("F4"));

						AllResults[hdindex].AddResult2(
							myNV.ELGDBias,
							objSystemGhost[hdindex].ELGDBias.ToString("F4"));
						AllResults[hdindex + 1].AddResult2(
							myNV.ELGDBias,
							objSystemGhost[hdindex + 1].ELGDBias.ToString("F4"));
					}

					// Estimated finish-phase time in ms. It is subtracted from the full-run wait
					// and spread over the pair start stamps.
					FinalTime = GetSoftwareOverHeadPostStressms();

					// Both front ends' read-bias enable values are saved and bypass is set to 1
					// while the outputs of all pairs are switched on. The saved values are then
					// restored with bypass set to 2.
					val1 = modMain.qst.x12HGA.objx12.x6FE[0].rdBiasEnable;
					val2 = modMain.qst.x12HGA.objx12.x6FE[1].rdBiasEnable;
					modMain.qst.x12HGA.objx12.x6FE[0].byPassRdEnable = 1;
					modMain.qst.x12HGA.objx12.x6FE[1].byPassRdEnable = 1;

					for (int itemp1 = 0; itemp1 <= 11; itemp1 += 2)
					{
						modMain.qst.x12HGA.AssignHeadPairToChannels(
							itemp1);

						EnableBias(true);
					}

					modMain.qst.x12HGA.objx12.x6FE[0].rdBiasEnable = val1;
					modMain.qst.x12HGA.objx12.x6FE[0].byPassRdEnable = 2;
					modMain.qst.x12HGA.objx12.x6FE[1].rdBiasEnable = val2;
					modMain.qst.x12HGA.objx12.x6FE[1].byPassRdEnable = 2;

					// Calls Wait with a sixth of the overhead before stamping each pair's start.
					// Example: a non-default RA group gives 35 + 80 = 115 ms, so about 19.2 ms per
					// pair.
					for (int itemp3 = 0; itemp3 <= 11; itemp3 += 2)
					{
						lWatch.Wait(FinalTime / 6.0f);

						Time[itemp3 / 2] = lWatch.ElapsedTimems();

						modMain.qst.x12HGA.AssignHeadPairToChannels(
							itemp3);
					}

					// Bypass goes to 0 once every pair is running.
					modMain.qst.x12HGA.objx12.x6FE[0].byPassRdEnable = 0;
					modMain.qst.x12HGA.objx12.x6FE[1].byPassRdEnable = 0;

					// The oscillator runs only when WriteFrequency is nonzero. PrWrRdMode is set
					// to 0 for a write stress and back to 1 in the finish phase.
					modMain.qst.QSTHardware.OscSwitch = (WriteFrequency != 0);
					if (stressWR) { modMain.qst.QSTHardware.PrWrRdMode = 0; }
					// A zero field is never set here; a nonzero one is set now and reset to 0 in
					// the finish phase.
					if (mvarMagneticField != 0)
					{
						modMain.qst.QSTHardware.SetField(
							modMain.qst.QSTHardware.FieldChannel,
							mvarMagneticField);
					}

					// The field is read back once and recorded for all twelve heads.
					measuredField = modMain.qst.QSTHardware.GetField(modMain.qst.QSTHardware.FieldChannel);

					for (int hdindex = 0; hdindex <= 11; hdindex += 2)
					{
						AllResults[hdindex].AddResult2(
							myNV.MagField,
							measuredField.ToString("F4"));
						AllResults[hdindex + 1].AddResult2(
							myNV.MagField,
							measuredField.ToString("F4"));
					}
				}

				// An empty string is sent before any elapsed time is known.
				if (UpdateElapsedTimeEvent != null)
				{
					UpdateElapsedTimeEvent(this, "");
				}

				// Time left to wait after the overhead. Example: StressTime 10 s and FinalTime 115
				// ms give 9885 ms. When the start phase did not run, FinalTime stays 0.
				w = System.Convert.ToSingle(
					(1000.0 * StressTime) - FinalTime);

				// The wait is measured from the first pair's start stamp.
				qq = Time[0];
				// Only a full run waits here. DoEvents keeps the form responsive, and the loop
				// ends early when the global AbortTest flag is set.
				if ((DoPartial == 0))
				{
					while (lWatch.ElapsedTimems() - qq < w
						&& modMain.qst.QuasiParameters.AbortTest == false)
					{
						if (UpdateElapsedTimeEvent != null)
						{
							UpdateElapsedTimeEvent(
								this,
								(lWatch.ElapsedTimems() / 1000).ToString("F2"));
						}

						System.Windows.Forms.Application.DoEvents();
						// A readjustment is only begun while more than 60 ms (3 × 20) remain
						// before the wait ends.
						if (ReAdjustStressVBias
							&& lWatch.ElapsedTimems() - qq + (3 * 20) < w)
						{
							ReAdjustStressBias();
						}
					}
				}

				qt = lWatch.ElapsedTimems();

				// Finish phase, run by full and negative calls: measure, wait out each pair's own
				// time, disable and record duration.
				if (DoPartial <= 0)
				{

					if (stressWR) { modMain.qst.QSTHardware.PrWrRdMode = 1; }

					double ReadResistanceCH1, ReadResistanceCH0;
					short origResGain;
					origResGain = modMain.qst.x12HGA.ResistanceGainSelect;
					// Measurements run at gain 4 (gx100); the previous gain is restored after the
					// last pair.
					modMain.qst.x12HGA.ResistanceGainSelect = 4;
					for (int hdindex = 0; hdindex <= 11; hdindex += 2)
					{
						modMain.qst.x12HGA.AssignHeadPairToChannels(
							hdindex);

						clsx12HGA.clsHeadCtrlIDX ihc =
							new clsx12HGA.clsHeadCtrlIDX
							{
								Head = hdindex
							};

						modMain.qst.x12HGA.objx12.x6FE[ihc.side].MuxRoot =
							(x12core.x12FrontEnd.eMuxRoot)ihc.dtcNum;

						modMain.qst.x12HGA.objx12.ABHVSelector = ihc.side;

						// Resistance is measured only for groups whose range is not Default.
						// Channel 1 goes to the even head and channel 0 to the odd one, matching
						// the levels set at the start.
						if (stressGroupRA && biasRangeRA != x12BiasSource.ERange.Default)
						{
							modMain.qst.x12HGA.RA_CH.SelectMe();
							ReadResistanceCH1 = modMain.qst.x12HGA.RA_CH.MeasureR(1, 10, 0);
							AllResults[hdindex].AddResult2(
								myNV.StrDevResRA,
								ReadResistanceCH1.ToString("F2"));

							ReadResistanceCH0 = modMain.qst.x12HGA.RA_CH.MeasureR(0, 10, 0);
							AllResults[hdindex + 1].AddResult2(
								myNV.StrDevResRA,
								ReadResistanceCH0.ToString("F2"));
						}

						if (stressGroupRB && biasRangeRB != x12BiasSource.ERange.Default)
						{
							modMain.qst.x12HGA.RB_CH.SelectMe();
							ReadResistanceCH1 = modMain.qst.x12HGA.RB_CH.MeasureR(1, 10, 0);
							AllResults[hdindex].AddResult2(
								myNV.StrDevResRB,
								ReadResistanceCH1.ToString("F2"));

							ReadResistanceCH0 = modMain.qst.x12HGA.RB_CH.MeasureR(0, 10, 0);
							AllResults[hdindex + 1].AddResult2(
								myNV.StrDevResRB,
								ReadResistanceCH0.ToString("F2"));
						}

						if (stressGroupRC && biasRangeRC != x12BiasSource.ERange.Default)
						{
							modMain.qst.x12HGA.RC_CH.SelectMe();
							ReadResistanceCH1 = modMain.qst.x12HGA.RC_CH.MeasureR(1, 10, 0);
							AllResults[hdindex].AddResult2(
								myNV.StrDevResRC,
								ReadResistanceCH1.ToString("F2"));

							ReadResistanceCH0 = modMain.qst.x12HGA.RC_CH.MeasureR(0, 10, 0);
							AllResults[hdindex + 1].AddResult2(
								myNV.StrDevResRC,
								ReadResistanceCH0.ToString("F2"));
						}

						if (stressGroupAux && biasRangeAux != x12BiasSource.ERange.Default)
						{
							modMain.qst.x12HGA.X_ch.SelectMe();
							ReadResistanceCH1 = modMain.qst.x12HGA.X_ch.MeasureR(1, 10, 0);
							AllResults[hdindex].AddResult2(
								myNV.StrAuxRes,
								ReadResistanceCH1.ToString("F2"));

							ReadResistanceCH0 = modMain.qst.x12HGA.X_ch.MeasureR(0, 10, 0);
							AllResults[hdindex + 1].AddResult2(
								myNV.StrAuxRes,
								ReadResistanceCH0.ToString("F2"));
						}

						// The ELG resistance comes from the pin chosen by ElgDevice and is stored
						// under that pin's result name.
						if (stressGroupELG && biasRangeELG != x12BiasSource.ERange.Default)
						{
							if (ElgDevice == ELGpins.ElgA)
							{
								modMain.qst.x12HGA.EA_ch.SelectMe();
								ReadResistanceCH1 = modMain.qst.x12HGA.EA_ch.MeasureR(1, 10, 0);
								AllResults[hdindex].AddResult2(
									myNV.StrELGARes,
									ReadResistanceCH1.ToString("F2"));

								ReadResistanceCH0 = modMain.qst.x12HGA.EA_ch.MeasureR(0, 10, 0);
								AllResults[hdindex + 1].AddResult2(
									myNV.StrELGARes,
									ReadResistanceCH0.ToString("F2"));
							}
							if (ElgDevice == ELGpins.ElgB)
							{
								modMain.qst.x12HGA.EB_ch.SelectMe();
								ReadResistanceCH1 = modMain.qst.x12HGA.EB_ch.MeasureR(1, 10, 0);
								AllResults[hdindex].AddResult2(
									myNV.StrELGBRes,
									ReadResistanceCH1.ToString("F2"));

								ReadResistanceCH0 = modMain.qst.x12HGA.EB_ch.MeasureR(0, 10, 0);
								AllResults[hdindex + 1].AddResult2(
									myNV.StrELGBRes,
									ReadResistanceCH0.ToString("F2"));
							}
							if (ElgDevice == ELGpins.ElgC)
							{
								modMain.qst.x12HGA.EC_ch.SelectMe();
								ReadResistanceCH1 = modMain.qst.x12HGA.EC_ch.MeasureR(1, 10, 0);
								AllResults[hdindex].AddResult2(
									myNV.StrELGCRes,
									ReadResistanceCH1.ToString("F2"));

								ReadResistanceCH0 = modMain.qst.x12HGA.EC_ch.MeasureR(0, 10, 0);
								AllResults[hdindex + 1].AddResult2(
									myNV.StrELGCRes,
									ReadResistanceCH0.ToString("F2"));
							}
						}

						if (stressGroupELGD && biasRangeELGD != x12BiasSource.ERange.Default)
						{
							modMain.qst.x12HGA.ED_ch.SelectMe();
							ReadResistanceCH1 = modMain.qst.x12HGA.ED_ch.MeasureR(1, 10, 0);
							AllResults[hdindex].AddResult2(
								myNV.StrELGDRes,
								ReadResistanceCH1.ToString("F2"));
							ReadResistanceCH0 = modMain.qst.x12HGA.ED_ch.MeasureR(0, 10, 0);
							AllResults[hdindex + 1].AddResult2(
								myNV.StrELGDRes,
								ReadResistanceCH0.ToString("F2"));
						}
						// Each pair waits until its own start stamp plus the full StressTime.
						// Because the stamps were staggered, each pair gets about StressTime of
						// bias. The wait is skipped in a split finish because DoPartial is not 0.
						w = (float)(1000 * StressTime);
						qt = lWatch.ElapsedTimems();

						// to stop lower resistance heads
						while (lWatch.ElapsedTimems() - Time[hdindex / 2] < w
							&& !AbortTest
							&& modMain.qst.QuasiParameters.AbortTest == false
							&& DoPartial == 0)
						{
							qt = lWatch.ElapsedTimems();
							System.Windows.Forms.Application.DoEvents();
						}

						qt = lWatch.ElapsedTimems() - Time[hdindex / 2];

						time3 = lWatch.ElapsedTimems() - Time[hdindex / 2];

						// Turns off the pair still routed, then records how long it was stressed,
						// in seconds.
						EnableBias(false);

						if (UpdateElapsedTimeEvent != null)
						{
							UpdateElapsedTimeEvent(
								this,
								(time3 / 1000).ToString("F2"));
						}

						AllResults[hdindex].AddResult2(
							myNV.Dur,
							(time3 / 1000));
						AllResults[hdindex + 1].AddResult2(
							myNV.Dur,
							(time3 / 1000));

					}
					// Restores the gain saved before the measurements.
					modMain.qst.x12HGA.ResistanceGainSelect = origResGain;

					modMain.qst.QSTHardware.OscSwitch = false;

					if (mvarMagneticField != 0)
					{
						modMain.qst.QSTHardware.SetField(
							modMain.qst.QSTHardware.FieldChannel, 0);
					}
				}

				// Restores frequency and bias-on-during-write only when a start saved them.
				// Clearing the watch means a later negative call cannot reuse this stress.
				if (DoPartial <= 0 && _stressWatch != null)
				{
					modMain.qst.SynthBoardParameters.Frequency = _stressPeriod;
					modMain.qst.QSTHardware.BiasOnDuringWrite =
						modMain.qst.SystemParameters.BiasOnInWriteMode;
					_stressWatch = null;
				}

				// Leaves every source of every pair disabled and at level 0.
				if ((DoPartial <= 0))
				{
					for (int hdindex = 0; hdindex < 12; hdindex += 2)
					{
						modMain.qst.x12HGA.AssignHeadPairToChannels(
							hdindex);

						EnableBias(false);

						modMain.qst.x12HGA.RA_CH.Src.set_Level(0, 0);
						modMain.qst.x12HGA.RA_CH.Src.set_Level(1, 0);

						modMain.qst.x12HGA.RB_CH.Src.set_Level(0, 0);
						modMain.qst.x12HGA.RB_CH.Src.set_Level(1, 0);

						modMain.qst.x12HGA.RC_CH.Src.set_Level(0, 0);
						modMain.qst.x12HGA.RC_CH.Src.set_Level(1, 0);

						modMain.qst.x12HGA.X_ch.Src.set_Level(0, 0);
						modMain.qst.x12HGA.X_ch.Src.set_Level(1, 0);

						modMain.qst.x12HGA.ED_ch.Src.set_Level(0, 0);
						modMain.qst.x12HGA.ED_ch.Src.set_Level(1, 0);

						modMain.qst.x12HGA.EA_ch.Src.set_Level(0, 0);
						modMain.qst.x12HGA.EA_ch.Src.set_Level(1, 0);
					}

				}

				// Reports the configured time, not the measured durations.
				functionReturnValue = StressTime;
			}
			catch (Exception ex)
			{
				// On any error the stress is reported and ShutdownStress turns off the oscillator,
				// the field and the outputs. Source levels are left as they were.
				modMain.ExceptionHandler(nameof(RunStress), ex, ErrModID);
				ShutdownStress();
				return 0;
			}
			finally
			{
				// After any finish, including one that failed, routes back to the current head's
				// side and resets the current pair, so measurement resumes on an unstressed
				// channel.
				if (DoPartial <= 0)
				{
					// Renew the current channel to make sure it is left unstressed.
					clsx12HGA.clsHeadCtrlIDX chk =
						new clsx12HGA.clsHeadCtrlIDX
						{
							Head = modMain.qst.x12HGA._curhead.Head
						};

					modMain.qst.x12HGA.objx12.x6FE[chk.side].MuxRoot =
						(x12core.x12FrontEnd.eMuxRoot)chk.dtcNum;
					modMain.qst.x12HGA.objx12.ABHVSelector = chk.side;

					modMain.qst.x12HGA.ResetCurrentPair();
				}
			}

			return functionReturnValue;
		}

		// Used by RunStress
		private void ShutdownStress()
		{
			// Each step runs inside one try, so an error stops the remaining steps.
			try
			{
				modMain.qst.QSTHardware.OscSwitch = false;
				if (mvarMagneticField != 0)
				{
					modMain.qst.QSTHardware.SetField(
						modMain.qst.QSTHardware.FieldChannel, 0);
				}
				for (int hdindex = 0; hdindex < 12; hdindex += 2)
				{
					modMain.qst.x12HGA.AssignHeadPairToChannels(hdindex);
					EnableBias(false);
				}
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(ShutdownStress), ex, ErrModID);
			}
		}

		// Used by RunStress
		private void EnableBias(bool doEnable)
		{
			// Drives channels 0 and 1 of the routed pair. Enabling turns on only stressed devices,
			// while disabling turns off all six. The write channel is not touched here.
			int idx;

			for (idx = 0; idx <= 1; idx++)
			{
				modMain.qst.x12HGA.RA_CH.Src.set_Output(
					System.Convert.ToInt16(idx), (doEnable && stressRA));
				modMain.qst.x12HGA.RB_CH.Src.set_Output(
					System.Convert.ToInt16(idx), (doEnable && stressRB));
				modMain.qst.x12HGA.RC_CH.Src.set_Output(
					System.Convert.ToInt16(idx), (doEnable && stressRC));
				modMain.qst.x12HGA.X_ch.Src.set_Output(
					System.Convert.ToInt16(idx), (doEnable && stressAux));
				modMain.qst.x12HGA.ED_ch.Src.set_Output(
					System.Convert.ToInt16(idx), (doEnable && stressELGD));
				modMain.qst.x12HGA.EA_ch.Src.set_Output(
					System.Convert.ToInt16(idx), (doEnable && stressELG));
			}
		}

		// Used by RunStress
		private void AdjustVariableBias(short idx, ref clsSystemGhost systemghostObj)
		{
			// Searches only when the head is selected in hdSelect. Each device needing a search is
			// switched on for the search, switched off and set back to 0, and its found level is
			// written to the ghost.
			float Vdum = 0;
			try
			{
				if (System.Convert.ToBoolean(
					modMain.qst.OptionsParameters.hdSelect[idx, (short)1]))
				{
					clsx12HGA.clsHeadCtrlIDX ihc =
						new clsx12HGA.clsHeadCtrlIDX
						{
							Head = idx
						};

					if (NeedsBiasAdjust(Device.RDA))
					{
						// Target is BiasPercent of the set bias; FindBias receives the head's
						// channel in its idx slot and the head index as CurChan for messages.
						float Bias = (BiasPercent / 100.0f) * (BiasRA);
						modMain.qst.x12HGA.RA_CH.SelectMe();
						modMain.qst.x12HGA.RA_CH.Src.set_Output((short)ihc.ch, true);
						Vdum = FindBias(
							Device.RDA, ref Bias,
							Convert.ToInt16(BiasModeRA), (short)ihc.ch, idx);
						modMain.qst.x12HGA.RA_CH.Src.set_Output((short)ihc.ch, false);

						// Stored unscaled so RunStress's scaling reproduces Vdum. Example: Vdum
						// 0.3 at BiasPercent 75 stores 0.4.
						_stressBiasRA[idx] = Vdum / ((BiasPercent / 100.0f));
						modMain.qst.x12HGA.RA_CH.Src.set_Level((short)ihc.ch, 0);
						systemghostObj.DefaultReadBiasCh1 = Vdum;
					}

					if (NeedsBiasAdjust(Device.RDB))
					{

						float Bias = (BiasPercent / 100.0f) * (BiasRB);
						modMain.qst.x12HGA.RB_CH.SelectMe();
						modMain.qst.x12HGA.RB_CH.Src.set_Output((short)ihc.ch, true);
						Vdum = FindBias(
							Device.RDB, ref Bias,
							Convert.ToInt16(BiasModeRB), (short)ihc.ch, idx);
						modMain.qst.x12HGA.RB_CH.Src.set_Output((short)ihc.ch, false);

						_stressBiasRB[idx] = Vdum / ((BiasPercent / 100.0f));
						modMain.qst.x12HGA.RB_CH.Src.set_Level((short)ihc.ch, 0);
						systemghostObj.DefaultReadBiasRB = Vdum;
					}

					if (NeedsBiasAdjust(Device.RDC))
					{
						float Bias = (BiasPercent / 100.0f) * (BiasRC);
						modMain.qst.x12HGA.RC_CH.SelectMe();
						modMain.qst.x12HGA.RC_CH.Src.set_Output((short)ihc.ch, true);
						Vdum = FindBias(
							Device.RDC, ref Bias,
							Convert.ToInt16(BiasModeRC), (short)ihc.ch, idx);
						modMain.qst.x12HGA.RC_CH.Src.set_Output((short)ihc.ch, false);

						_stressBiasRC[idx] = Vdum / ((BiasPercent / 100.0f));
						modMain.qst.x12HGA.RC_CH.Src.set_Level((short)ihc.ch, 0);
						systemghostObj.DefaultReadBiasRC = Vdum;
					}

					if (NeedsBiasAdjust(Device.Aux))
					{
						float Bias = (BiasPercent / 100.0f) * (BiasAux);
						modMain.qst.x12HGA.X_ch.SelectMe();
						modMain.qst.x12HGA.X_ch.Src.set_Output(
							(short)ihc.ch, true);
						Vdum = FindBias(
							Device.Aux, ref Bias,
							Convert.ToInt16(BiasModeAux), (short)ihc.ch,
							idx);
						modMain.qst.x12HGA.X_ch.Src.set_Output(
							(short)ihc.ch, false);

						mvarauxbias[idx] = (Vdum / ((BiasPercent / 100.0f)));
						modMain.qst.x12HGA.X_ch.Src.set_Level(
							(short)ihc.ch, 0);
						systemghostObj.AuxBiasCurrent[0] = Vdum;
					}

					if (NeedsBiasAdjust(Device.ELG))
					{
						// set back to xIBuf if measuring if.
						// cant measure at 300mV because of 130 pos clamp

						float Bias = (BiasPercent / 100.0f) * (BiasELG);
						// ELG searches on the pin chosen by ElgDevice; any value other than ElgA
						// or ElgB uses EC.
						if (ElgDevice == ELGpins.ElgA)
						{
							modMain.qst.x12HGA.EA_ch.SelectMe();
							modMain.qst.x12HGA.EA_ch.Src.set_Output(
								(short)ihc.ch, true);
							Vdum = FindBias(
								Device.ELG, ref Bias,
								Convert.ToInt16(BiasModeELG), (short)ihc.ch, idx);
							modMain.qst.x12HGA.EA_ch.Src.set_Output(
								(short)ihc.ch, false);
							modMain.qst.x12HGA.EA_ch.Src.set_Level(
								(short)ihc.ch, 0);
						}
						else if (ElgDevice == ELGpins.ElgB)
						{
							modMain.qst.x12HGA.EB_ch.SelectMe();
							modMain.qst.x12HGA.EB_ch.Src.set_Output(
								(short)ihc.ch, true);
							Vdum = FindBias(
								Device.ELG, ref Bias,
								Convert.ToInt16(BiasModeELG), (short)ihc.ch, idx);
							modMain.qst.x12HGA.EB_ch.Src.set_Output(
								(short)ihc.ch, false);
							modMain.qst.x12HGA.EB_ch.Src.set_Level(
								(short)ihc.ch, 0);
						}
						else
						{
							modMain.qst.x12HGA.EC_ch.SelectMe();
							modMain.qst.x12HGA.EC_ch.Src.set_Output(
								(short)ihc.ch, true);
							Vdum = FindBias(
								Device.ELG, ref Bias,
								Convert.ToInt16(BiasModeELG), (short)ihc.ch, idx);
							modMain.qst.x12HGA.EC_ch.Src.set_Output(
								(short)ihc.ch, false);
							modMain.qst.x12HGA.EC_ch.Src.set_Level(
								(short)ihc.ch, 0);
						}

						mvarelgbias[idx] = Vdum / ((BiasPercent / 100.0f));
						systemghostObj.ShieldVolt[0] = Vdum;
					}

					// ELGD
					if (NeedsBiasAdjust(Device.ELGD))
					{
						// set back to xIBuf if measuring if.
						// cant measure at 300mV because of 130 pos clamp
						float Bias = (BiasPercent / 100.0f) * BiasELGD;
						modMain.qst.x12HGA.ED_ch.SelectMe();
						modMain.qst.x12HGA.ED_ch.Src.set_Output(
							(short)ihc.ch, true);
						Vdum = FindBias(
							Device.ELGD, ref Bias,
							Convert.ToInt16(BiasModeELGD), (short)ihc.ch, idx);
						modMain.qst.x12HGA.ED_ch.Src.set_Output(
							(short)ihc.ch, false);

						mvarElgDbias[idx] = Vdum / ((BiasPercent / 100.0f));
						modMain.qst.x12HGA.ED_ch.Src.set_Level(
							(short)ihc.ch, 0);
						systemghostObj.ELGDBias = Vdum;
					}
				}
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(AdjustVariableBias), ex, ErrModID);
			}

		}

		// Used by AdjustVariableBias
		private bool NeedsBiasAdjust(Device RDdev)
		{
			// True only when the device is stressed, its units are mV or mW, and its range is not
			// Default; RunStress and AdjustVariableBias use it to decide on a search.
			bool functionReturnValue = default(bool);
			switch (RDdev)
			{
				case Device.RDA:
					if (stressRA && (BiasModeRA != eBiasUnits.mA && biasRangeRA != x12BiasSource.ERange.Default))
					{
						functionReturnValue = true; // Not sure how it could ever be False
					}
					else
					{
						functionReturnValue = false;
					}
					break;

				case Device.RDB:
					if (stressRB && (BiasModeRB != eBiasUnits.mA && biasRangeRB != x12BiasSource.ERange.Default))
					{
						functionReturnValue = true; // Not sure how it could ever be False
					}
					else
					{
						functionReturnValue = false;
					}
					break;

				case Device.RDC:
					if (stressRC && (BiasModeRC != eBiasUnits.mA && biasRangeRC != x12BiasSource.ERange.Default))
					{
						functionReturnValue = true; // Not sure how it could ever be False
					}
					else
					{
						functionReturnValue = false;
					}
					break;

				case Device.Aux:
					if (stressAux && (BiasModeAux != eBiasUnits.mA && biasRangeAux != x12BiasSource.ERange.Default))
					{
						functionReturnValue = true; // Not sure how it could ever be False
					}
					else
					{
						functionReturnValue = false;
					}
					break;

				case Device.ELG:
					if (stressELG && (BiasModeELG != eBiasUnits.mA && biasRangeELG != x12BiasSource.ERange.Default))
					{
						functionReturnValue = true; // Not sure how it could ever be False
					}
					else
					{
						functionReturnValue = false;
					}
					break;

				case Device.ELGD:
					if (stressELGD && (BiasModeELGD != eBiasUnits.mA && biasRangeELGD != x12BiasSource.ERange.Default))
					{
						functionReturnValue = true; // Not sure how it could ever be False
					}
					else
					{
						functionReturnValue = false;
					}
					break;
			}
			return functionReturnValue;
		}

		private void SetBiasLL(Device dev, float bias, short idx)
		{
			// Sets the level on the head's channel of the device's source; ELG goes to the pin
			// chosen by ElgDevice.
			clsx12HGA.clsHeadCtrlIDX ihc =
				new clsx12HGA.clsHeadCtrlIDX
				{
					Head = idx
				};

			switch (dev)
			{
				case Device.RDA:
					modMain.qst.x12HGA.RA_CH.Src.set_Level(
						(short)ihc.ch, bias);
					break;

				case Device.RDB:
					modMain.qst.x12HGA.RB_CH.Src.set_Level(
						(short)ihc.ch, bias);
					break;

				case Device.RDC:
					modMain.qst.x12HGA.RC_CH.Src.set_Level(
						(short)ihc.ch, bias);
					break;

				case Device.Aux:
					modMain.qst.x12HGA.X_ch.Src.set_Level(
						(short)ihc.ch, bias);
					break;

				case Device.ELG:

					if (ElgDevice == ELGpins.ElgA)
					{
						modMain.qst.x12HGA.EA_ch.Src.set_Level(
							(short)ihc.ch, bias);
					}
					else if (ElgDevice == ELGpins.ElgB)
					{
						modMain.qst.x12HGA.EB_ch.Src.set_Level(
							(short)ihc.ch, bias);
					}
					else
					{
						modMain.qst.x12HGA.EC_ch.Src.set_Level(
							(short)ihc.ch, bias);
					}
					break;

				case Device.ELGD:

					modMain.qst.x12HGA.ED_ch.Src.set_Level(
						(short)ihc.ch, bias);
					break;
			}
		}

		// Used by AdjustVariableBias and in RunStress
		public float FindBias(Device dev, ref float Bias, short biasunit, short idx,
			// idx in ghost array
			short CurChan = -1)
		{
			// Searches the level that gives the target, iterating on measured resistance, and
			// returns the last level it applied. The idx parameter is the source channel whose
			// level is set and measured; CurChan only appears in messages.
			float ReadBias = 0;

			float reqVmV, reqWmW;

			short nn;
			short oldprogress;
			float nV = 0, nI, nL = 0;
			float lastV = 0;

			// Damped steps: the first pass moves half way to the computed level, the second 90
			// percent, and later passes the full amount. At most six passes run before the loop
			// stops.
			float[] dampingFactors = new float[] { 0.5f, 0.9f, 1, 1, 1, 1 };
			short stCount = 0;

			// saved copy
			short ResistGain = modMain.qst.x12HGA.ResistanceGainSelect;
			float Vmax;
			float vStep;
			bool rslt = false;
			bool biassaturated = false;
			string ErrorLogOutput;
			short[] ErrorCode = new short[2];
			clsQuasiResChannel ptrChannel = modMain.qst.x12HGA.RA_CH;
			x12BiasSource.ERange biasRange = (x12BiasSource.ERange)4;
			// True for the read devices; BestGain then uses its read table, and the write table
			// otherwise.
			bool bCurrentMethod = false;   // Current always true for constantRead bias. 

			ReadBias = 0;
			try
			{
				switch (dev)
				{
					case Device.RDA:
						ptrChannel = modMain.qst.x12HGA.RA_CH;
						biasRange = biasRangeRA;
						bCurrentMethod = true; // Current
						break;
					case Device.RDB:
						ptrChannel = modMain.qst.x12HGA.RB_CH;
						biasRange = biasRangeRB;
						bCurrentMethod = true; // Current
						break;
					case Device.RDC:
						ptrChannel = modMain.qst.x12HGA.RC_CH;
						biasRange = biasRangeRC;
						bCurrentMethod = true; // Current
						break;

					case Device.Aux:
						ptrChannel = modMain.qst.x12HGA.X_ch;
						biasRange = biasRangeAux;
						break;
					case Device.ELG:
						if (ElgDevice == ELGpins.ElgA)
						{
							ptrChannel = modMain.qst.x12HGA.EA_ch;
						}
						else if (ElgDevice == ELGpins.ElgB)
						{
							ptrChannel = modMain.qst.x12HGA.EB_ch;
						}
						else
						{
							ptrChannel = modMain.qst.x12HGA.EC_ch;
						}
						biasRange = biasRangeELG;
						break;
					case Device.ELGD:
						ptrChannel = modMain.qst.x12HGA.ED_ch;
						biasRange = biasRangeELGD;
						break;
				}

				// In mA the target is set directly and no search runs.
				if (biasunit == Convert.ToInt16(eBiasUnits.mA)) // ma or mV unit
				{
					ptrChannel.Src.set_Level(idx, Bias);
				}
				else
				{
					// One level step is Src.Max / 8192, so vStep × 8192 equals Src.Max and serves
					// as the magnitude cap. Example: Src.Max 10 gives a step of about 0.00122.
					vStep = System.Convert.ToSingle(
						ptrChannel.Src.Max / Math.Pow(2, 13));  // want an exact number for mV bit

					// An mV target picks the gain directly; an mW target is first turned into an
					// estimated voltage.
					if (boolUseBestResGain)
					{
						modMain.qst.x12HGA.ResistanceGainSelect =
							(biasunit == Convert.ToInt16(eBiasUnits.mV)
								? BestGain(Bias)
								: BestGain(Bias, bCurrentMethod, biasRange));
					}
					else
					{
						modMain.qst.x12HGA.ResistanceGainSelect = ResistanceGain;
					}

					// Full scale in mV for the chosen gain, and one count of it. Example: gx10
					// gives 300 mV and counts of about 0.0366 mV.
					reqVmV = MaxVoltage();
					Vmax = (reqVmV / 8192);

					reqWmW = Bias;

					// Sign of the target, kept through every clamp and the 0.001 floor below.
					if (reqWmW > 0)
					{
						oldprogress = 1;
					}
					else
					{
						oldprogress = -1;
					}

					// The search starts from ReadBiasMin for every device type.
					ReadBias = ReadBiasMin;
					if (biasunit == Convert.ToInt16(eBiasUnits.mV))
					{
						// mV search: apply nL and measure resistance nV; the next level is the
						// target divided by the resistance and damped. Example: target 100 and
						// resistance 50 give 2, so the first pass moves to 1.
						do
						{
							nL = ReadBias;
							ptrChannel.Src.set_Level(idx, nL);
							// Zero level or resistance is replaced by 0.001 so the division and
							// the product checks stay finite.
							if (nL == 0) { nL = 0.001f; }

							nV = (float)ptrChannel.MeasureR(idx, 10, 0);
							if (nV == 0) { nV = 0.001f; }

							ReadBias = reqWmW / nV * (dampingFactors[stCount]);
							// A computed level below 0.001 in magnitude is raised to 0.001 with
							// the target's sign.
							if (Math.Abs(ReadBias) < 0.001) { ReadBias = System.Convert.ToSingle(oldprogress * 0.001); }

							// Beyond the source maximum only sets the flag and ErrorCode[1]; the
							// level itself is capped further below.
							if (Math.Abs(ReadBias) > ptrChannel.Src.Max)
							{
								biassaturated = true;
								ErrorCode[1] = 1;
							}

							// Each aux channel has its min and max
							switch (dev)
							{
								case Device.RDA:
								case Device.RDB:
								case Device.RDC:
									// Read devices are capped at ReadBiasMax and the other three
									// at AuxBiasMax, keeping the sign and setting ErrorCode[0].
									if (Math.Abs(ReadBias) > ReadBiasMax)
									{
										ReadBias = oldprogress * ReadBiasMax;
										biassaturated = true;
										ErrorCode[0] = 1;
									}
									break;
								case Device.Aux:
								case Device.ELG:
								case Device.ELGD:
									if (Math.Abs(ReadBias) > AuxBiasMax)
									{
										ReadBias = oldprogress * AuxBiasMax;
										biassaturated = true;
										ErrorCode[0] = 1;
									}
									break;
							}
							// Final cap at the source maximum (vStep × 8192).
							if (System.Math.Abs(ReadBias) > (vStep) * 8192)
							{
								ReadBias = oldprogress * vStep * 8192;  // HGA .080 is not quite 5 Volts
							}

							stCount++;

							// if it is close
							rslt = ((System.Math.Abs(ReadBias - nL) < vStep / 2)
								| (((nV * nL) < (reqWmW + Vmax * 3)) & ((nV * nL) > (reqWmW - Vmax * 3))));
							// Close enough when the next level is within half a step of the
							// current one, or the present voltage nV × nL is within ±3 counts of
							// the target.
							if (rslt) break;
						} // if not close the try 5 times

						while (!(nV * nL > reqVmV) && stCount <= 5);  // Cannot deliver more
						ReadBias = nL;

					}
					else
					{

						for (; ; )
						{
							rslt = false;

							do
							{
								nL = ReadBias;
								lastV = nV;
								ptrChannel.Src.set_Level(idx, nL);
								if (nL == 0) { nL = 0.001f; }

								nV = (float)ptrChannel.MeasureR(idx, 10, 0);
								if (nV == 0) { nV = 0.001f; }

								// mW search from P = I²R: the level is 1000 × √(|target × 0.001| /
								// R), signed and damped. Example: target 1 and R 100 give 3.16, so
								// the first pass moves to 1.58.
								ReadBias = (float)(oldprogress * (1000 * Math.Pow((Math.Abs(reqWmW * .001f) / nV), .5)) * (dampingFactors[stCount]));

								if (Math.Abs(ReadBias) < 0.001) { ReadBias = System.Convert.ToSingle(oldprogress * 0.001); }

								// Each aux channel has its min and max
								switch (dev)
								{
									case Device.RDA:
									case Device.RDB:
									case Device.RDC:
										if (Math.Abs(ReadBias) > ReadBiasMax)
										{
											ReadBias = oldprogress * ReadBiasMax;
										}
										break;
									case Device.Aux:
									case Device.ELG:
									case Device.ELGD:
										if (Math.Abs(ReadBias) > AuxBiasMax)
										{
											ReadBias = oldprogress * AuxBiasMax;
										}
										break;
								}
								if (System.Math.Abs(ReadBias) > (vStep) * 8192)
								{
									ReadBias = oldprogress * vStep * 8192;  // HGA .080 is not quite 5 Volts
								}

								stCount++;
								// Close when the applied voltage nL × nV is within 3 counts of the
								// expected 1000 × √(target × 0.001 × R). Example: target 1 and R
								// 100 expect 316, and 3.16 × 100 matches.
								rslt = (System.Math.Abs((1000 * Math.Pow(Math.Abs(reqWmW * 0.001 * nV), .5)) - (nL * nV)) < Vmax * 3);
								// if it is close
							}
							while (!((System.Math.Abs(ReadBias - nL) < vStep / 2) | rslt) && (!(nV * nL > reqVmV) && stCount <= 5)); // if it is close or another loop timeout


							// Met: stop. Otherwise a gain step is tried only when best-gain
							// selection is on.
							if (rslt) { break; }

							if (!boolUseBestResGain) { break; }
							nn = modMain.qst.x12HGA.ResistanceGainSelect;
							// Stops once the gain is above 3, that is at gx100. The order of tries
							// runs gx10, gx3, gx1, then gx100, then stop.
							if (nn > 3) { break; }
							if (nn == (short)eDCGain.gx1)
							{
								nn = (short)eDCGain.gx100;
							}
							else
							{
								nn--;
							}

							// Each new gain gets its own full scale, restarts from ReadBiasMin and
							// gets six fresh passes.
							modMain.qst.x12HGA.ResistanceGainSelect = nn;
							reqVmV = MaxVoltage();
							Vmax = (reqVmV / 8192);
							ReadBias = ReadBiasMin;
							stCount = 0;
						}

						// Not met: lastV is the resistance from the pass before the last. When it
						// is unusable only that is reported; otherwise the current, the voltage I
						// × R and the power are reported.
						if (!rslt)
						{
							if (lastV <= 0.001 || float.IsInfinity(lastV))
							{
								modMain.qst.UserMsgBox(
									"Power cannot be delivered: {cannot measure voltage} - Ch" +
									Convert.ToString(CurChan) + "-" + Convert.ToString(dev));
							}
							else
							{
								// Example: a level of 2 with resistance 100 reports V = 200 and
								// power 0.4.
								nI = nL;
								nV = nI * lastV;

								ErrorLogOutput = "Power cannot be delivered: {I=" + nI.ToString("F2") + "mA, V="
									+ nV.ToString("F2") + "mV, Power="
									+ ((nI * nV) / 1000).ToString("F2") + "mW} - Ch"
									+ Convert.ToString(CurChan) + "-" + Convert.ToString(dev);
								modMain.qst.UserMsgBox(ErrorLogOutput);
							}
						}

						// The last applied level is returned even when the target was not met.
						ReadBias = nL;  // whatever the target voltage is, give it
					}
				} // Else not a mA device
				//clean up.
				if (biassaturated)
				{

					// Saturation flags are only set by the mV search. The message lists BiasMax
					// and/or BiasRange and names the head when CurChan was given.
					ErrorLogOutput = "";
					if (ErrorCode[0] == 1)
					{
						ErrorLogOutput = "BiasMax";
					}
					if (ErrorCode[1] == 1)
					{
						ErrorLogOutput = ErrorLogOutput + " & BiasRange";
					}

					if (CurChan != -1)
					{
						modMain.qst.UserMsgBox(
							"Bias Saturated: {" + ErrorLogOutput + "} - Ch" +
							Convert.ToString(CurChan) + "-" + Convert.ToString(dev));
					}
					else
					{
						modMain.qst.UserMsgBox(
							"Bias Saturated on - Ch:Channel Not Set In Code-" + Convert.ToString(dev));
					}

				}
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(FindBias), ex, ErrModID);
			}
			finally
			{
				// Runs on success and on error, so no gain chosen for the search stays active.
				modMain.qst.x12HGA.ResistanceGainSelect = ResistGain;   // *restored
			}

			return ReadBias;
		}

		// Used by FindBias
		private float MaxVoltage()
		{
			// Full scale in mV for the current gain. Any value other than gx1, gx3, gx10 or gx30,
			// such as gx100, maps to 5000.
			float o = 0;

			if (modMain.qst.x12HGA.ResistanceGainSelect == Convert.ToInt16(eDCGain.gx1))
			{
				o = (float)3000;
			}
			else if (modMain.qst.x12HGA.ResistanceGainSelect == Convert.ToInt16(eDCGain.gx3))
			{
				o = (float)1000;
			}
			else if (modMain.qst.x12HGA.ResistanceGainSelect == Convert.ToInt16(eDCGain.gx10))
			{
				o = (float)300;
			}
			else if (modMain.qst.x12HGA.ResistanceGainSelect == Convert.ToInt16(eDCGain.gx30))
			{
				o = (float)100;
			}
			else
			{
				o = (float)5000;
			}

			return o;

		}

		private short BestGain(float VmV)
		{
			// Picks the gain whose full scale from MaxVoltage is the next above the target.
			// Example: 500 mV gives gx3 with full scale 1000, and 3000 or more gives gx100 with
			// 5000.
			if (VmV >= (float)3000)
			{
				return Convert.ToInt16(eDCGain.gx100);
			}
			else if (VmV >= (float)1000)
			{
				return Convert.ToInt16(eDCGain.gx1);
			}
			else if (VmV >= (float)300)
			{
				return Convert.ToInt16(eDCGain.gx3);
			}
			else if (VmV >= (float)100)
			{
				return Convert.ToInt16(eDCGain.gx10);
			}
			else
			{
				return Convert.ToInt16(eDCGain.gx30);
			}
		}

		// Used in FindBias during X_ch and ELG_ch calc
		// ratios:  100mV : 2.45, 300mV: 5.39, 1000pW:53.9, 3000pW 64.66
		// According to datasheets:
		// Low: 2V = 2mW/Ohm @ 100mV and 4V = 20mW/Ohm @ 1V
		// High: 10V = 1mW/Ohm @ 100mV and 20V = 20mW/Ohm @ 1V
		private short BestGain(float WmW, bool isRd, x12BiasSource.ERange rng)
		{
			float mWmV;
			// Counts per mW for read and write channels, indexed by range, one table entry per
			// range.
			float[] rdCountsPerMW = new float[] { 2f, 2f, 4f, 10f, 20 };
			float[] wrCountsPerMW = new float[] { 10f, 10f, 20f, 50f, 100f };

			// Ranges above 0 are shifted down by one, so ranges 0 and 1 share the first entry.
			int index = (int)rng; // This works if gains cannot be switched on the X12
			if (index > 0) { index--; }
			if (isRd)
			{
				mWmV = rdCountsPerMW[index];
			}
			else
			{
				mWmV = wrCountsPerMW[index];
			}
			// Estimated voltage in mV from power and counts. Example: range 3 on a read channel
			// uses 4, so 1 mW gives 250 mV and BestGain returns gx10.
			float nVoltmV = ((WmW) / mWmV) * 1000;
			return BestGain(nVoltmV);
		}


		// ================================================ Methods

		public void FinalCleanup()
		{
			// Done in RunStress and can't be done individually on each thread anyway
		}

		/// <summary>
		/// Delegates to the base class's check for the main table.
		/// </summary>
		public override List<short> CheckRecords(string NewDBase)
		{
			return base.GenericCheckRecords(NewDBase, MyMainTable);
		}

		public override void ClearResults(bool doRefreshPlot = false)
		{
			// Removes only the published list; the per-head sets in AllResults keep their rows.
			colResults.Clear();
			base.RaiseResultsCleared(doRefreshPlot);
		}

		public override short ContainsGraph
		{
			get { return 0; }
		}

		public override bool ContainsResultPerCycle
		{
			get { return false; }
		}

		public override bool DualChannelCapable
		{
			get { return true; }
		}

		public override uint FeatureVector
		{
			get { return 115; }
		}

		public override void RemoveRecord()
		{
			try
			{
				// The connection reference is dropped after the base class removes the record.
				base.GenericRemoveRecord(ref Dbptr, MyMainTable);
				Dbptr = null;
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(RemoveRecord), ex, ErrModID);
			}
		}

		public override void RestoreParameters()
		{
			string SQLstr1;
			// Does nothing until SetDBase has given a connection.
			if ((Dbptr == null))
			{
				return;
			}
			try
			{
				Dbptr.Open();
				// Reads the row for this Setup. When none exists, a row holding only Setup is
				// inserted and read back, so the stored defaults of the table fill the settings.
				SQLstr1 = "SELECT * FROM " + MyMainTable + " WHERE Setup=" + Setup;

				OleDbCommand rTemp1 = new OleDbCommand(SQLstr1) { Connection = Dbptr };
				OleDbDataReader rstmp = null;
				rTemp1.ExecuteScalar();
				rstmp = rTemp1.ExecuteReader();

				if ((!rstmp.Read()))
				{
					rstmp.Close();
					SQLstr1 = "INSERT INTO " + MyMainTable + " (Setup) VALUES (" + Setup + ")";
					OleDbCommand rTemp2 = new OleDbCommand(SQLstr1, Dbptr);
					rTemp2.ExecuteNonQuery();
					rTemp1.ExecuteNonQuery();
					rstmp = rTemp1.ExecuteReader();
					rstmp.Read();
				}
				if ((rstmp != null))
				{
					//Retrieve Values
					_StressTime = System.Convert.ToSingle(rstmp["Interval"]);
					// Backing fields are loaded directly, so these values skip the setters'
					// validation.
					mvarWriteCurrent = System.Convert.ToSingle(rstmp["WriteCurrent"]);
					mvarWriteFrequency = System.Convert.ToSingle(rstmp["WriteFreq"]);
					mvarClampingV = System.Convert.ToSingle(rstmp["Clamping"]);
					mvarReadBiasMin = System.Convert.ToSingle(rstmp["ReadBiasMin"]);
					_AuxBiasMin = System.Convert.ToSingle(rstmp["AuxBiasMin"]);
					_AuxBiasMax = System.Convert.ToSingle(rstmp["AuxBiasMax"]);
					mvarReadBiasMax = System.Convert.ToSingle(rstmp["ReadBiasMax"]);
					BiasPercent = System.Convert.ToSingle(rstmp["BiasPercent"]);
					mvarMagneticField = System.Convert.ToSingle(rstmp["MagField"]);
					ReAdjustStressVBias = System.Convert.ToBoolean(rstmp["ReAdjustStressVBias"]);
					ElgDevice = (ELGpins)(rstmp["OutELG"]);
					ResistanceGain = System.Convert.ToInt16(rstmp["ResistanceGain"]);
					boolUseBestResGain = System.Convert.ToBoolean(rstmp["UseBestResGain"]);

					stressRA = System.Convert.ToBoolean(rstmp["StressRA"]);
					stressRB = System.Convert.ToBoolean(rstmp["StressRB"]);
					stressRC = System.Convert.ToBoolean(rstmp["StressRC"]);
					stressAux = System.Convert.ToBoolean(rstmp["StressAux"]);
					stressELG = System.Convert.ToBoolean(rstmp["StressELG"]);
					stressELGD = System.Convert.ToBoolean(rstmp["StressELGD"]);
					stressWR = System.Convert.ToBoolean(rstmp["StressWR"]);


					stressGroupRA = System.Convert.ToBoolean(rstmp["StressGroupRA"]);
					stressGroupRB = System.Convert.ToBoolean(rstmp["StressGroupRB"]);
					stressGroupRC = System.Convert.ToBoolean(rstmp["StressGroupRC"]);
					stressGroupAux = System.Convert.ToBoolean(rstmp["StressGroupAux"]);
					stressGroupELG = System.Convert.ToBoolean(rstmp["StressGroupELG"]);
					stressGroupELGD = System.Convert.ToBoolean(rstmp["StressGroupELGD"]);
					stressGroupWR = System.Convert.ToBoolean(rstmp["StressGroupWR"]);

					// Ranges and modes load before the biases, because each bias setter validates
					// against the current mode. Loading a bias first could reject or limit it
					// under the previous units.
					biasRangeRA = (x12BiasSource.ERange)rstmp["BiasRangeRA"];
					biasRangeRB = (x12BiasSource.ERange)rstmp["BiasRangeRB"];
					biasRangeRC = (x12BiasSource.ERange)rstmp["BiasRangeRC"];
					biasRangeAux = (x12BiasSource.ERange)rstmp["BiasRangeAux"];
					biasRangeELG = (x12BiasSource.ERange)rstmp["BiasRangeELG"];
					biasRangeELGD = (x12BiasSource.ERange)rstmp["BiasRangeELGD"];
					BiasModeRA = (eBiasUnits)rstmp["BiasModeRA"];
					BiasModeRB = (eBiasUnits)rstmp["BiasModeRB"];
					BiasModeRC = (eBiasUnits)rstmp["BiasModeRC"];
					BiasModeAux = (eBiasUnits)rstmp["BiasModeAux"];
					BiasModeELG = (eBiasUnits)rstmp["BiasModeELG"];
					BiasModeELGD = (eBiasUnits)rstmp["BiasModeELGD"];
					// These go through the validating setters; a value the setter rejects leaves
					// the previous bias.
					BiasRA = System.Convert.ToSingle(rstmp["BiasRA"]);
					BiasRB = System.Convert.ToSingle(rstmp["BiasRB"]);
					BiasRC = System.Convert.ToSingle(rstmp["BiasRC"]);
					BiasAux = System.Convert.ToSingle(rstmp["BiasAux"]);
					BiasELG = System.Convert.ToSingle(rstmp["BiasELG"]);
					BiasELGD = System.Convert.ToSingle(rstmp["BiasELGD"]);
					BiasWR = System.Convert.ToSingle(rstmp["BiasWR"]);

				}
				rstmp.Close();

			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(RestoreParameters), ex, ErrModID);
			}
			finally
			{
				// Closes the connection whether the load succeeded or not.
				if (Dbptr.State != ConnectionState.Closed)
				{
					Dbptr.Close();
				}
			}
		}

		public override void RunTest()
		{
			// Will end up in Results.RawData

			ResultNet newres;

			try
			{
				// Publishes the stored results of the head set in CurrentHead rather than
				// measuring.
				ClearResults(false);
				newres = AllResults[(int)modMain.qst.QuasiParameters.CurrentHead];

				// Without a StartDate every result value of that head is set to 0 in place, in the
				// same object RunStress fills.
				if (StartDate == DateTime.MinValue)
				{
					foreach (DataRow row in newres.Results.Rows)
					{
						row[1] = 0;
					}
				}

				// Will end up in Results.RawData
				colResults.Add(newres);

				// Set Labels for Info and Graph Page
				newres.AddInfo2(
					this,
					StressTime,
					modMain.qst.QuasiParameters.CurInfo);
				// Raises the info and results events after the set is added, with result index 0.
				RaiseNewInfoAvailable();
				RaiseNewResultsAvailable(new int[] { 0 });

			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(RunTest), ex, ErrModID);
			}

		}

		public override void SetDBase(ref string NewDBase, ref object voidParam)
		{
			try
			{
				// Stores the connection used by every database member.
				base.GenericSetDBase(ref Dbptr, NewDBase);
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("SetDbase", ex, ErrModID);
			}

		}

		public override void StoreParameters()
		{
			DataTable oRs = new DataTable();
			// Does nothing until SetDBase has given a connection.
			if ((Dbptr == null))
			{
				return;
			}
			// The command builder derives the update from the select. The brackets quote column
			// names for the database.
			OleDbDataAdapter rTemp1 = new OleDbDataAdapter("SELECT * FROM " + MyMainTable + " WHERE Setup=" + Setup, Dbptr);
			OleDbCommandBuilder rTemp2 = new OleDbCommandBuilder(rTemp1);
			rTemp2.QuotePrefix = "["; rTemp2.QuoteSuffix = "]";

			try
			{
				Dbptr.Open();
				rTemp1.UpdateCommand = rTemp2.GetUpdateCommand();
				try
				{
					// No row for this Setup adds a blank one, which Update then inserts; otherwise
					// the first row is overwritten.
					if (rTemp1.Fill(oRs) == 0)
					{
						oRs.Rows.Add();
					}

					//Setup all the stuff to write
					oRs.Rows[0]["Setup"] = Setup;
					oRs.Rows[0]["Interval"] = _StressTime;
					oRs.Rows[0]["WriteCurrent"] = mvarWriteCurrent;
					oRs.Rows[0]["WriteFreq"] = mvarWriteFrequency;
					oRs.Rows[0]["Clamping"] = mvarClampingV;
					oRs.Rows[0]["ReadBiasMin"] = mvarReadBiasMin;
					oRs.Rows[0]["ReadBiasMax"] = mvarReadBiasMax;
					oRs.Rows[0]["AuxBiasMin"] = _AuxBiasMin;
					oRs.Rows[0]["AuxBiasMax"] = _AuxBiasMax;
					oRs.Rows[0]["BiasPercent"] = BiasPercent;
					oRs.Rows[0]["MagField"] = mvarMagneticField;
					oRs.Rows[0]["ReadjustStressVBias"] = ReAdjustStressVBias;

					oRs.Rows[0]["StressGroupRA"] = stressGroupRA;
					oRs.Rows[0]["StressGroupRB"] = stressGroupRB;
					oRs.Rows[0]["StressGroupRC"] = stressGroupRC;
					oRs.Rows[0]["StressGroupAux"] = stressGroupAux;
					oRs.Rows[0]["StressGroupELG"] = stressGroupELG;
					oRs.Rows[0]["StressGroupELGD"] = stressGroupELGD;
					oRs.Rows[0]["StressGroupWR"] = stressGroupWR;

					oRs.Rows[0]["StressRA"] = stressRA;
					oRs.Rows[0]["StressRB"] = stressRB;
					oRs.Rows[0]["StressRC"] = stressRC;
					oRs.Rows[0]["StressAux"] = stressAux;
					oRs.Rows[0]["StressELG"] = stressELG;
					oRs.Rows[0]["StressELGD"] = stressELGD;
					oRs.Rows[0]["StressWR"] = stressWR;

					oRs.Rows[0]["OutELG"] = ElgDevice;

					oRs.Rows[0]["BiasRangeRA"] = biasRangeRA;
					oRs.Rows[0]["BiasRangeRB"] = biasRangeRB;
					oRs.Rows[0]["BiasRangeRC"] = biasRangeRC;
					oRs.Rows[0]["BiasRangeAux"] = biasRangeAux;
					oRs.Rows[0]["BiasRangeELG"] = biasRangeELG;
					oRs.Rows[0]["BiasRangeELGD"] = biasRangeELGD;
					oRs.Rows[0]["BiasRA"] = BiasRA;
					oRs.Rows[0]["BiasRB"] = BiasRB;
					oRs.Rows[0]["BiasRC"] = BiasRC;
					oRs.Rows[0]["BiasAux"] = BiasAux;
					oRs.Rows[0]["BiasELG"] = BiasELG;
					oRs.Rows[0]["BiasELGD"] = BiasELGD;
					oRs.Rows[0]["BiasWR"] = BiasWR;
					oRs.Rows[0]["BiasModeRA"] = BiasModeRA;
					oRs.Rows[0]["BiasModeRB"] = BiasModeRB;
					oRs.Rows[0]["BiasModeRC"] = BiasModeRC;
					oRs.Rows[0]["BiasModeAux"] = BiasModeAux;
					oRs.Rows[0]["BiasModeELG"] = BiasModeELG;
					oRs.Rows[0]["BiasModeELGD"] = BiasModeELGD;
					oRs.Rows[0]["ResistanceGain"] = ResistanceGain;
					oRs.Rows[0]["UseBestResGain"] = boolUseBestResGain;
					// An error while filling or writing is reported under its own name, and the
					// connection is closed in either case.
					rTemp1.Update(oRs);
				}
				catch (Exception ex)
				{
					modMain.ExceptionHandler(nameof(StoreParameters) + "2", ex, ErrModID);
				}
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(StoreParameters), ex, ErrModID);
			}
			finally
			{
				if (Dbptr.State != ConnectionState.Closed)
				{
					Dbptr.Close();
				}
			}
		}

		public override string TestID
		{
			get { return SharedTestID; }
		}

		public override bool TestNotAvailable
		{
			// Used only during initialization.
			get { return modMain.gTestNotAvailable(this); }
		}


		private void ReAdjustStressBias()
		{
			int i, hdindex;
			short j;
			short saveGain;
			short stresshdsel;   // To save stress head, so that I dont disturb the data cycle
			bool[] EnHead = new bool[2];
			// FindBias changes the gain globally, so it is saved here and restored at the end.
			saveGain = modMain.qst.x12HGA.ResistanceGainSelect;  // Because FindBias globaly sets this

			stresshdsel = Convert.ToInt16(LastReadjustStressHd);
			// Round robin: tries the heads after the last one visited, wrapping at the count from
			// hdSelect, and stops at the first selected one.
			for (i = 1; i <= modMain.qst.OptionsParameters.hdSelect.Count((short)1); i++)
			{
				stresshdsel = Convert.ToInt16((LastReadjustStressHd + i) % modMain.qst.OptionsParameters.hdSelect.Count((short)1));
				if (Convert.ToBoolean(
					modMain.qst.OptionsParameters.hdSelect[stresshdsel, (short)1]))
				{ break; }
			}

			// Pair of the chosen head. Example: head 7 gives pair 3, covering heads 6 and 7.
			hdindex = (stresshdsel >> 1);
			EnHead[0] = Convert.ToBoolean(
				modMain.qst.OptionsParameters.hdSelect[
					Convert.ToInt16(hdindex << 1), (short)1]);
			EnHead[1] = Convert.ToBoolean(
				modMain.qst.OptionsParameters.hdSelect[
					Convert.ToInt16((hdindex << 1) + 1), (short)1]);
			modMain.qst.x12HGA.AssignHeadPairToChannels(
				hdindex << 1);

			clsx12HGA.clsHeadCtrlIDX ihc =
				new clsx12HGA.clsHeadCtrlIDX
				{
					Head = stresshdsel
				};

			modMain.qst.x12HGA.objx12.x6FE[ihc.side].MuxRoot =
				(x12core.x12FrontEnd.eMuxRoot)ihc.dtcNum;
			modMain.qst.x12HGA.objx12.ABHVSelector = ihc.side;

			// Works at gain 4 (gx100), as the measurements in RunStress do.
			modMain.qst.x12HGA.ResistanceGainSelect = 4;
			// Channel j of each source serves head (pair × 2) + j; only heads enabled in hdSelect
			// are visited.
			for (j = 0; j <= 1; j++)
			{
				stresshdsel = Convert.ToInt16((hdindex << 1) + j);
				if (EnHead[j])
				{
					if (stressGroupRA)
					{
						AdjustBias(
							modMain.qst.x12HGA.RA_CH, j,
							BiasRA,
							ref _stressBiasRA[stresshdsel],
							biasRangeRA, BiasModeRA);
					}
					if (stressGroupRB)
					{
						AdjustBias(
							modMain.qst.x12HGA.RB_CH, j,
							BiasRB,
							ref _stressBiasRB[stresshdsel],
							biasRangeRB, BiasModeRB);
					}
					if (stressGroupRC)
					{
						AdjustBias(
							modMain.qst.x12HGA.RC_CH, j,
							BiasRC,
							ref _stressBiasRC[stresshdsel],
							biasRangeRC, BiasModeRC);
					}
					if (stressGroupAux)
					{
						AdjustBias(
							modMain.qst.x12HGA.X_ch, j,
							BiasAux,
							ref mvarauxbias[stresshdsel],
							biasRangeAux, BiasModeAux);
					}
					if (stressGroupELG)
					{
						if (ElgDevice == ELGpins.ElgA)
						{
							AdjustBias(
								modMain.qst.x12HGA.EA_ch, j,
								BiasELG,
								ref mvarelgbias[stresshdsel],
								biasRangeELG, BiasModeELG);
						}  // ELG can eventually go out another pin, so keep inline
						if (ElgDevice == ELGpins.ElgB)
						{
							AdjustBias(
								modMain.qst.x12HGA.EB_ch, j,
								BiasELG,
								ref mvarelgbias[stresshdsel],
								biasRangeELG, BiasModeELG);
						}
						if (ElgDevice == ELGpins.ElgC)
						{
							AdjustBias(
								modMain.qst.x12HGA.EC_ch, j,
								BiasELG,
								ref mvarelgbias[stresshdsel],
								biasRangeELG, BiasModeELG);
						}
					}
					if (stressGroupELGD)
					{
						AdjustBias(
							modMain.qst.x12HGA.ED_ch, j,
							BiasELGD,
							ref mvarElgDbias[stresshdsel],
							biasRangeELGD, BiasModeELGD);
					}
				}

			}
			// After the loop this is the odd head of the pair, so the next call moves on to the
			// following pair.
			LastReadjustStressHd = stresshdsel;
			modMain.qst.x12HGA.ResistanceGainSelect = saveGain;
		}

		// Used by ReAdjustStressBias
		private void AdjustBias(
			clsQuasiResChannel dev, short hd,
			float bias, ref float strBias,
			x12BiasSource.ERange bRange,
			eBiasUnits bMode)
		{
			double multplier;
			double newbs;

			double oldbastres;
			double maxdelta;

			multplier = (BiasPercent / 100.0f);
			newbs = multplier * bias;
			oldbastres = multplier * strBias;
			maxdelta = 0;

			double srcMax = dev.Src.Max;
		}

		private void ActivateBoard(ref clsSystemGhost sysGhost, int head)
		{
			try
			{
				// Only selected heads are applied. The order is write, Aux, ELG, ELGD, then read,
				// all on the head's channel.
				if (System.Convert.ToBoolean(
					modMain.qst.OptionsParameters.hdSelect[
						System.Convert.ToInt16(head), (short)1]))
				{
					clsx12HGA.clsHeadCtrlIDX ihc =
						new clsx12HGA.clsHeadCtrlIDX
						{
							Head = head
						};

					sysResetWrite(ref sysGhost, (short)ihc.ch);
					sysResetAux(ref sysGhost, (short)ihc.ch);
					sysResetELGA(ref sysGhost, (short)ihc.ch);   // elga has three configurations
					sysResetELGD(ref sysGhost, (short)ihc.ch);
					sysResetRead(ref sysGhost, (short)ihc.ch);
				}
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler(nameof(ActivateBoard), ex, ErrModID);
			}
		}

		private void sysResetWrite(ref clsSystemGhost sysGhost, short ch)
		{
			modMain.qst.x12HGA.WR_CH.Src.set_Level(
				ch,
				sysGhost.DefaultWriteCurrent);
		}

		private void sysResetAux(ref clsSystemGhost sysGhost, short ch)
		{
			// Start with current given on that head, so that SeekSet can be different.

			modMain.qst.x12HGA.X_ch.Src.set_Level(ch, 0);
			// The level is zeroed before range and mode change, then set to the ghost's Aux level;
			// the ELG and ELGD routines follow the same order.
			modMain.qst.x12HGA.X_ch.BiasRange = (short)sysGhost.AuxBiasMode;

			modMain.qst.x12HGA.X_ch.RWMode = LegacytoRWMode(
				sysGhost.AuxBiasOnInReadMode,
				sysGhost.AuxBiasEnable);

			modMain.qst.x12HGA.X_ch.Src.set_Level(ch, sysGhost.AuxBiasCurrent[0]);

		}

		// Combines the read and write flags into one RW mode of a channel.
		private int LegacytoRWMode(int OnInRead, int OnInWrite)
		{
			// Read flag plus twice the write flag. Example: both on gives 3, read only 1, write
			// only 2, neither 0.
			return OnInRead + (OnInWrite * 2);
		}

		private void sysResetELGA(ref clsSystemGhost sysGhost, short ch)
		{
			// Only the pin chosen by ElgDevice is configured. The other two keep their state, and
			// any other ElgDevice value configures none.
			switch (ElgDevice)
			{
				case ELGpins.ElgA:
					modMain.qst.x12HGA.EA_ch.Src.set_Level(ch, 0);
					((Quasi97.x12tconfig.auxChannel)modMain.qst.x12HGA.EA_ch).BiasRange = sysGhost.ShieldBiasMode;
					modMain.qst.x12HGA.EA_ch.OutMux = sysGhost.ShieldDefault;
					((Quasi97.x12tconfig.auxChannel)modMain.qst.x12HGA.EA_ch).RWMode = LegacytoRWMode(
						sysGhost.ShieldBiasOnInReadMode,
						sysGhost.ShieldVoltEnable);
					modMain.qst.x12HGA.EA_ch.Src.set_Level(ch, sysGhost.ShieldVolt[0]);

					break;

				case ELGpins.ElgB:
					modMain.qst.x12HGA.EB_ch.Src.set_Level(ch, 0);
					((Quasi97.x12tconfig.auxChannel)modMain.qst.x12HGA.EB_ch).BiasRange = sysGhost.ShieldBiasMode;
					modMain.qst.x12HGA.EB_ch.OutMux = sysGhost.ShieldDefault;
					((Quasi97.x12tconfig.auxChannel)modMain.qst.x12HGA.EB_ch).RWMode = LegacytoRWMode(
						sysGhost.ShieldBiasOnInReadMode,
						sysGhost.ShieldVoltEnable);
					modMain.qst.x12HGA.EB_ch.Src.set_Level(ch, sysGhost.ShieldVolt[0]);
					break;
				case ELGpins.ElgC:
					modMain.qst.x12HGA.EC_ch.Src.set_Level(ch, 0);
					((Quasi97.x12tconfig.auxChannel)modMain.qst.x12HGA.EC_ch).BiasRange = sysGhost.ShieldBiasMode;
					modMain.qst.x12HGA.EC_ch.OutMux = sysGhost.ShieldDefault;
					((Quasi97.x12tconfig.auxChannel)modMain.qst.x12HGA.EC_ch).RWMode = LegacytoRWMode(
						sysGhost.ShieldBiasOnInReadMode,
						sysGhost.ShieldVoltEnable);
					modMain.qst.x12HGA.EC_ch.Src.set_Level(ch, sysGhost.ShieldVolt[0]);
					break;
			}
		}

		private void sysResetELGD(ref clsSystemGhost sysGhost, short ch)
		{
			modMain.qst.x12HGA.ED_ch.Src.set_Level(ch, 0);
			modMain.qst.x12HGA.ED_ch.BiasRange = sysGhost.ELGDBiasMode;
			// The ELGD read-mode flag comes from ELGDRWMode and the write flag from
			// ELGDVoltEnable.
			modMain.qst.x12HGA.ED_ch.RWMode = LegacytoRWMode(
				sysGhost.ELGDRWMode,
				sysGhost.ELGDVoltEnable);
			modMain.qst.x12HGA.ED_ch.Src.set_Level(ch, sysGhost.ELGDBias);

		}

		private void sysResetRead(ref clsSystemGhost sysGhost, short ch)
		{
			// Read sources are configured only for stressed devices. All three take the ghost's
			// shared BiasOnInWriteMode as their write flag.
			if (stressRA)
			{
				modMain.qst.x12HGA.RA_CH.Src.set_Level(ch, 0);
				modMain.qst.x12HGA.RA_CH.BiasRange = sysGhost.ReadBiasMode;
				modMain.qst.x12HGA.RA_CH.RWMode = LegacytoRWMode(
					Convert.ToInt32(stressRA),
					sysGhost.BiasOnInWriteMode);

				modMain.qst.x12HGA.RA_CH.SelectMe();

				bool rslt = false;
				// The level is set here only when IsVoltageBias returns false for it; otherwise
				// the channel keeps level 0 until RunStress sets the read levels directly.
				if (!modMain.qst.x12HGA.RA_CH.IsVoltageBias(
					sysGhost.DefaultReadBiasCh1, ref rslt))
				{
					modMain.qst.x12HGA.RA_CH.Src.set_Level(
						ch, sysGhost.DefaultReadBiasCh1);
				}
			}

			if (stressRB)
			{
				modMain.qst.x12HGA.RB_CH.Src.set_Level(ch, 0);
				modMain.qst.x12HGA.RB_CH.BiasRange = sysGhost.ReadBiasModeRB;
				modMain.qst.x12HGA.RB_CH.RWMode = LegacytoRWMode(
					Convert.ToInt32(stressRB),
					sysGhost.BiasOnInWriteMode);

				modMain.qst.x12HGA.RB_CH.SelectMe();

				bool rslt = false;
				if (!modMain.qst.x12HGA.RB_CH.IsVoltageBias(
					sysGhost.DefaultReadBiasRB, ref rslt))
				{
					modMain.qst.x12HGA.RB_CH.Src.set_Level(
						ch, sysGhost.DefaultReadBiasRB);
				}
			}

			if (stressRC)
			{
				modMain.qst.x12HGA.RC_CH.Src.set_Level(ch, 0);
				modMain.qst.x12HGA.RC_CH.BiasRange = sysGhost.ReadBiasModeRC;
				modMain.qst.x12HGA.RC_CH.RWMode = LegacytoRWMode(
					Convert.ToInt32(stressRC),
					sysGhost.BiasOnInWriteMode);

				modMain.qst.x12HGA.RC_CH.SelectMe();

				bool rslt = false;
				// Initialize only if not voltage
				if (!modMain.qst.x12HGA.RC_CH.IsVoltageBias(
					sysGhost.DefaultReadBiasRC, ref rslt))
				{
					modMain.qst.x12HGA.RC_CH.Src.set_Level(
						ch, sysGhost.DefaultReadBiasRC);
				}
			}
		}

		private float GetSoftwareOverHeadPostStressms()
		{
			// Finish-phase overhead in ms: a base of 35, plus for each measured group 80 for a
			// read device or 70 for the others when its range is not Default, or 15 when it is.
			// Example: RA non-default and Aux default give 35 + 80 + 15 = 130.
			float val = 35;  // 15 algorith + 20 for  and .1 multiplex

			if (stressGroupRA)
			{
				if (biasRangeRA != x12BiasSource.ERange.Default)
				{
					val = val + 80;
				}
				else
				{
					val = val + 15;
				}
			}
			if (stressGroupRB)
			{
				if (biasRangeRB != x12BiasSource.ERange.Default)
				{
					val = val + 80;
				}
				else
				{
					val = val + 15;
				}
			}
			if (stressGroupRC)
			{
				if (biasRangeRC != x12BiasSource.ERange.Default)
				{
					val = val + 80;
				}
				else
				{
					val = val + 15;
				}
			}
			if (stressGroupAux)
			{
				if (biasRangeAux != x12BiasSource.ERange.Default)
				{
					val = val + 70;
				}
				else
				{
					val = val + 15;
				}
			}
			if (stressGroupELG)
			{
				if (biasRangeELG != x12BiasSource.ERange.Default)
				{
					val = val + 70;
				}
				else
				{
					val = val + 15;
				}
			}
			if (stressGroupELGD)
			{
				if (biasRangeELGD != x12BiasSource.ERange.Default)
				{
					val = val + 70;
				}
				else
				{
					val = val + 15;
				}
			}
			return val;
		}

		public void BypassRDEnable(short boolBypass)
		{
			// Sets bypass on front end 0 only; front end 1 is unchanged.
			modMain.qst.x12HGA.objx12.x6FE[0].byPassRdEnable = boolBypass;
		}

	}
}
