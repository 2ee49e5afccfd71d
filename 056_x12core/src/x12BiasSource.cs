/*
 * Models one bias supply stage: it keeps an EEPROM image with a DAC gain and offset for each
 * range, detects the fitted board from the stored board ID, and drives a control register and a
 * DAC register pair through IO. Range, output enable, grounding and dynamic back-end settings each
 * rewrite only their own control bits through IO.SetB masks built from RegBits. Level turns a
 * requested value into a DAC count using the current range's EEPROM gain and offset, then reports
 * the value that count actually gives. The two self-calibration methods save this stage's state
 * and its Parent front end's state, measure through the Parent ADC, store new offsets and restore.
 * The constructor needs neither IO nor Parent, but most other members do.
 */
using NLog;
using x12core.EEs;
using System;
using System.Linq;
using System.ComponentModel;

namespace x12core
{
	/// <summary>
	/// Any instantiated Bias Supply Stage
	/// </summary>
	public class x12BiasSource : INotifyPropertyChanged
	{
		/// <summary>
		/// One logger shared by every instance; the calibration methods log through it.
		/// </summary>
		protected static Logger logger = LogManager.GetCurrentClassLogger();
		/// <summary>
		/// Masks for fields of the control register at ctrlAddr, passed as the mask argument of
		/// IO.SetB so that other bits are left as they are.
		/// </summary>
		private class RegBits
		{
			/// <summary>
			/// Initially zero, sets output off.  1 to pass result of DAC to output
			/// </summary>
			public static int DACout = 1 << 0;
			/// <summary>
			/// Set for the mVolt range and IBiasMode for every other range; BiasRange and SetOutput
			/// write exactly one of the two.
			/// </summary>
			public static int VBiasMode = 1 << 1;
			/// <summary>
			/// Two-bit field (bits 2 and 3, mask 0xC), so its values 0 to 3 select among the
			/// current ranges in BiasRange.
			/// </summary>
			public static int Gain = 3 << 2;
			public static int IBiasMode = 1 << 4;
			/// <summary>
			/// ISOgnd and FloatGND are written together by FloatOutput, which never sets both.
			/// </summary>
			public static int ISOgnd = 1 << 5;
			public static int FloatGND = 1 << 6;
			/// <summary>
			/// These two bits and DACout are the only ones DynamicBEControl writes.
			/// </summary>
			public static int DynamicInWrite = 1 << 7;
			public static int BEgateDynamic = 1 << 8;
		}
		/// <summary>
		/// Indexed by mySide, so a side outside 0 and 1 makes InitEEPROM throw.
		/// </summary>
		private static int[] EEAddr = new int[2] { 50059, 49547 };

		/// <summary>
		/// Column 0 is compared with the EEPROM BoardID field in Connect, and the row that matches
		/// becomes HPversion.
		/// </summary>
		public static string[,] _boardIDs = new string[2, 2] {
			{ "11787", "x12 RD Bias" },	// Low power version hardware
			{ "11786", "x12 ELG Bias" }	// High power version hardware
		};
		/// <summary>
		/// Voltage sense mux settings for HPversion 0, indexed by mybsrcNum % 3.
		/// </summary>
		private static x12FrontEnd.MuxConfig[] lpVsenseLUT = {
			new x12FrontEnd.MuxConfig { Neg = x12FrontEnd.MuxConfig.negConst.GND_sN, P0 = x12FrontEnd.MuxConfig.p0Const.RA_V2 },
			new x12FrontEnd.MuxConfig { Neg = x12FrontEnd.MuxConfig.negConst.GND_sN, P0 = x12FrontEnd.MuxConfig.p0Const.RB_V2 },
			new x12FrontEnd.MuxConfig { Neg = x12FrontEnd.MuxConfig.negConst.GND_sN, P0 = x12FrontEnd.MuxConfig.p0Const.RC_V2 }
			};
		/// <summary>
		/// Voltage sense mux settings used when HPversion is nonzero.
		/// </summary>
		private static x12FrontEnd.MuxConfig[] hpVsenseLUT = {
			new x12FrontEnd.MuxConfig {	Pos = x12FrontEnd.MuxConfig.posConst.EA_P,	Neg = x12FrontEnd.MuxConfig.negConst.GND },
			new x12FrontEnd.MuxConfig {	Pos = x12FrontEnd.MuxConfig.posConst.X_P,	Neg = x12FrontEnd.MuxConfig.negConst.GND },
			new x12FrontEnd.MuxConfig {	Pos = x12FrontEnd.MuxConfig.posConst.ED_P,	Neg = x12FrontEnd.MuxConfig.negConst.GND }
			};
		// Note the center channel is the CSense bias channel
		private static x12FrontEnd.MuxConfig[] lpIsenseLUT = {
			new x12FrontEnd.MuxConfig {	Neg = x12FrontEnd.MuxConfig.negConst.GND, P0 = x12FrontEnd.MuxConfig.p0Const.RA_I_sP },
			new x12FrontEnd.MuxConfig {	Neg = x12FrontEnd.MuxConfig.negConst.GND, P0 = x12FrontEnd.MuxConfig.p0Const.RB_I_sP },
			new x12FrontEnd.MuxConfig {	Neg = x12FrontEnd.MuxConfig.negConst.GND, P1 = x12FrontEnd.MuxConfig.p1Const.RC_I_sP }
			};
		/// <summary>
		/// Current sense table for nonzero HPversion; MeasureI picks its entry by mybsrcNum % 3.
		/// </summary>
		private static x12FrontEnd.MuxConfig[] hpIsenseLUT = {
			new x12FrontEnd.MuxConfig {	Neg = x12FrontEnd.MuxConfig.negConst.GND, P0 = x12FrontEnd.MuxConfig.p0Const.E_I_sP },
			new x12FrontEnd.MuxConfig {	Neg = x12FrontEnd.MuxConfig.negConst.GND, P0 = x12FrontEnd.MuxConfig.p0Const.X_I_sP },
			new x12FrontEnd.MuxConfig {	Neg = x12FrontEnd.MuxConfig.negConst.GND, P0 = x12FrontEnd.MuxConfig.p0Const.ED_I_sP }
			};

		/// <summary>
		/// Full-scale value per ERange index, replaced every time HPversion is set; InitEEPROM
		/// derives the default DAC gains from it.
		/// </summary>
		public double[] defaultMax;

		public x12BiasSourceEE EE;		//!< EEPROM containing ID and CAL info for the channel
		public int ctrlAddr;			//!< address of control register
		/// <summary>
		/// Set to ctrlAddr + 1; Level writes a two-value block starting here, offset count first
		/// and level count second.
		/// </summary>
		public int dacAddr;				//!< addr of DAC level register
		public bool byPassRdBiasEnable;	//!< Don't use this, but keep track for clinical use

		protected bool _Present;
		/// <summary>
		/// Set false at the start of Connect and true only when the board ID matches and the EEPROM
		/// image passed its check.
		/// </summary>
		public bool Present
		{
			get { return _Present; }
			protected set
			{
				_Present = value;
				OnPropertyChanged();
			}
		}

		/// <summary>
		/// Frontend IO information; root of connections to external world
		/// </summary>
		public clsRootCOM IO;

		/// <summary>
		/// These point to the lp or hp tables chosen by the HPversion setter.
		/// </summary>
		public x12FrontEnd.MuxConfig[] VsenseLUT;
		public x12FrontEnd.MuxConfig[] IsenseLUT;

		private bool _readerVoltMode;

		/// <summary>
		/// Last DAC count written by Level, already clamped to 0..0xFFFF; SelfCalibrateIOffsets
		/// centres its search on it.
		/// </summary>
		internal ushort _DACLevel;

		/// <summary>
		/// Holds the reported level divided by 1000; the Level getter multiplies it back.
		/// </summary>
		private double _Level;

		private bool _output;
		/// <summary>
		/// Enable state from the previous SetOutput call; it lets SetOutput tell an off-to-on
		/// change from a repeated enable.
		/// </summary>
		private bool previousSetOutputEnable;

		private StopWatch sw = new StopWatch();

		/// <summary>
		/// Half of the DAC span: count 0 maps to -DacMaxmVolt and 65536 maps to +DacMaxmVolt.
		/// </summary>
		public double DacMaxmVolt = 5000; //!< Maximum output DAC amplitude in milliVolts
	
		// The other names are the same ranges as the callers call them (legacy index, bypass and range names).
		public enum ERange { mVolt, m10th, mFifth, mHalf, mFull, mV5000_ByPass = mVolt, mA20_ByPass = mFull, idx5V = mVolt, idx2mA = m10th, idx5mA = mFifth, idx20mA = mHalf, idx50mA = mFull,
			/// <summary>
			/// Only five distinct values, 0 to 4; each alias shares one of them, and the value
			/// indexes defaultMax and the EEPROM gain and offset pairs.
			/// </summary>
			RangeV0 = mVolt, Voltage = mVolt, RangeI0 = m10th, RangeI1 = mFifth, RangeI2 = mHalf, RangeI3 = mFull, Default = mVolt, RangeVR = mVolt, Range10V = m10th, Range500 = mHalf, range600ma = mFull };
		public enum GNDState { Normal, GND, Float, Default = Normal, BiasableSource = Normal, Grounded = GND, ResistiveSource = GND, DisChan = Float };
		public enum DynBE { OFF, OnInRead, OnInWrite, OnAlways, Off = OFF, Range = OnAlways };
		/// <summary>
		/// The range, ground state and back-end mode start with these values, but nothing is
		/// written to the register until their setters run.
		/// </summary>
		protected ERange _BiasRange = ERange.m10th;
		private GNDState _floatOutput;
		private DynBE _dynamicBEControl = DynBE.OnAlways;
		/// <summary>
		/// Rows are picked by HPversion and columns by mybsrcNum, so mybsrcNum must be 0 to 5.
		/// </summary>
		private string[,] userLabelLUT = { { "RA", "RB", "RC", "RA", "RB", "RC" }, { "ELG", "AUX", "ED", "ELG", "AUX", "ED" } };

		//
		// Identification and connections to other objects
		//
		public int mySide;
		/// <summary>
		/// Sources 0 to 2 give 0 and sources 3 to 5 give 1; this is the ADC channel passed to
		/// ReadADCSamples.
		/// </summary>
		public int Channel;  //needed for measuring bias current on LSD sensors.
		public int myDTNum;
		private int _HPVersion;
		public int mybsrcNum;

		/// <summary>
		/// Field indices in the order InitEEPROM adds its items. Range r keeps its gain at 4 + 2r
		/// and its offset at 5 + 2r; for example mHalf (3) uses fields 10 and 11, and mFull ends at
		/// 13, within MaxFields 16.
		/// </summary>
		public class EEFields
		{
			public const int BoardID = 0;
			public const int CRC = 1;
			public const int BoardSN = 2;
			public const int BoardRev = 3;
			public const int DACGain0 = 4; // Scale factor for DAC count to Volts for increments of 8 (full scale range)
			public const int DACOffs0 = 5; // Offset (ofs) for DAC count to Volts for increment 8
		}
		public event PropertyChangedEventHandler PropertyChanged;
		/// <summary>
		/// Calls without an argument pass a null name, which by the INotifyPropertyChanged
		/// convention means all properties changed.
		/// </summary>
		protected virtual void OnPropertyChanged(string propertyName = null)
		{
			if (PropertyChanged != null)
				PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
		}

		/// <summary>
		/// Example: regAddr 40, dbNum 3, bsrcNum 4 gives dacAddr 41, Channel 1 and a first
		/// HPversion of 1. HPversion is only a first guess that Connect corrects from the board ID.
		/// </summary>
		public x12BiasSource(int regAddr, int side, int dbNum, int bsrcNum)
		{
			ctrlAddr = regAddr;
			dacAddr = regAddr + 1;
			Channel = bsrcNum / 3;
			myDTNum = dbNum;
			mySide = side;
			mybsrcNum = bsrcNum;
			HPversion = myDTNum % 2;
			// Must come after the HPversion assignment, because InitEEPROM reads defaultMax, which
			// that setter fills.
			InitEEPROM();
		}

		/// <summary>
		/// Builds the default EEPROM image of 14 fields for this source; any exception goes to
		/// Utils.ExceptionHandler and can leave EE only partly set up.
		/// </summary>
		public void InitEEPROM()
		{
			try
			{
				// Bias Src EEPROMs
				EE = new x12BiasSourceEE();
				// EE has to exist before this call because UpdateEEID writes EE.ID.
				UpdateEEID();
				EE.Address = EEAddr[mySide];
				EE.SubAddress = 1 + myDTNum;
				EE.MaxFields = 16;
				// Each source gets MaxFields * 8 = 128 units, so source 2 starts at 256.
				EE.MemStartAddr = (short)(mybsrcNum * EE.MaxFields * 8);
				EE.CRCField = 1;
				// Items must be added in EEFields index order, since fields are later addressed by
				// position.
				EE.AddItem("Board ID", _boardIDs[0, 0]);
				EE.AddItem("CRC", "0");
				EE.AddItem("Board SN.", "001");
				EE.AddItem("Board Rev.", "A-A");
				// Distinct drops the aliases, so each value from 0 to 4 adds exactly one gain and
				// offset pair, in ascending order.
				foreach (int e in Enum.GetValues(typeof(ERange)).Cast<int>().Distinct())
				{
					string bndNm = new[] { "mVolt", "m10th", "mFifth", "mHalf", "mFull" }[e]; // ERange also has alias names for the same values
					// Example: HPversion 0 and mHalf give 5000 / 10 = 500, so Max = 5000 / 500 =
					// 10; mVolt keeps gain 1, so Max is 5000.
					double gain = (e == (int)ERange.mVolt) ? 1.0 : this.DacMaxmVolt / defaultMax[e];
					EE.AddItem("DAC Gain " + bndNm, gain.ToString());	// Default for mVolt is no gain.
					EE.AddItem("DAC Offs " + bndNm, "0");	// Bipolar mode offset for Vsense calibration
				}
			}
			catch (Exception e)
			{
				Utils.ExceptionHandler(e);
			}
		}

		private void UpdateEEID()  // This depends on _boardIds (HPVersion) to make sure the text is correct
		{
			// Example: mySide 1, myDTNum 3, bsrcNum 1 gives 6 + 2 + 1 = 9; sources 3 to 5 add 0
			// instead of 1.
			int sbvalue = ((mySide * 6) + ((myDTNum / 2) * 2) + (1 - (mybsrcNum / 3)));
			// All shown numbers are one-based; the label comes from userLabelLUT, so the ID
			// follows the current HPversion.
			EE.ID = string.Format("Bias SRC {0}.{1}.{2} [{3} h{4}]", 1 + mySide, 1 + myDTNum, 1 + mybsrcNum, userLabelLUT[HPversion, mybsrcNum], sbvalue.ToString());
		}

		/// <summary>
		/// Needs Parent: the mux root is offset from EDLeft by myDTNum / 2, and the select entry is
		/// VsenseLUT[mybsrcNum % 3].
		/// </summary>
		public void SelectMuxVBias()
		{
			Parent.MuxRoot = (x12FrontEnd.eMuxRoot)((int)x12FrontEnd.eMuxRoot.EDLeft + myDTNum / 2);
			Parent.MuxSelect = VsenseLUT[mybsrcNum % 3];
		}

		/// <summary>
		/// Reads the EEPROM and reports FOUND, BAD CRC or MISSING through IO.UpdateUserStatus; IO
		/// must be set.
		/// </summary>
		public void Connect()
		{
			bool found = false;
			Present = false;
			EE.EEReceiveOrSkip();
			for (int i = 0; i <= _boardIDs.GetUpperBound(0); i++)
			{
				if (EE.EEGetReadField(x12BiasSource.EEFields.BoardID) == _boardIDs[i, 0])
				{
					found = true;
					// Switches the LUTs and defaultMax to the detected hardware; the default gains
					// InitEEPROM already built are not recomputed here.
					HPversion = i;
					UpdateEEID();
					if (EE.Initialized == EEPROM.EEINIT.SUCCESS)
					{
						// The read image is copied to the write image only when the check passed.
						EE.EEImageCopyReadToWrite();
						Present = true;
						IO.UpdateUserStatus(EE.ID + " FOUND");
					}
					else
						IO.UpdateUserStatus(EE.ID + " BAD CRC");
					// The first matching ID ends the search.
					break;
				}
			}
			if (!found)
				IO.UpdateUserStatus(EE.ID + " MISSING");
		}

		/// <summary>
		/// Does nothing when Parent is null; otherwise the cached value is read back from Parent,
		/// not taken from the argument.
		/// </summary>
		public bool ReaderVoltMode
		{
			get { return _readerVoltMode; }
			set
			{
				if (Parent != null)
				{
					Parent.ReaderVoltageMode = value;
					_readerVoltMode = Parent.ReaderVoltageMode;
					OnPropertyChanged();
				}
			}
		}

		/// <summary>
		/// Writes the Gain field and mode bits under mask 0x1E, so DACout, ISOgnd, FloatGND and the
		/// dynamic bits stay as they are.
		/// </summary>
		public ERange BiasRange
		{
			get { return _BiasRange; }
			set
			{
				int settingsToWrite = 0;
				// All ones only while the output is enabled, so the mode bit below survives the &
				// only then; & binds tighter than |. Example: mHalf with output on gives 1 << 2 |
				// 16 = 0x14, and with output off 0x04.
				int prevOutEn = (_output && !Disable) ? 0xFFFF : 0;
				try
				{
					switch (value)
					{
						case ERange.mVolt:
							// VBiasMode
							settingsToWrite = 0 << 0 | 0 << 1 | 2 << 2 | 0 << 4 | prevOutEn & RegBits.VBiasMode;
							break;
						case ERange.m10th:
							// Ibias, 10th
							settingsToWrite = 0 << 0 | 0 << 1 | 0 << 2 | 0 << 4 | prevOutEn & RegBits.IBiasMode;
							break;
						case ERange.mFifth:
							// Ibias, 1/5th
							settingsToWrite = 0 << 0 | 0 << 1 | 2 << 2 | 0 << 4 | prevOutEn & RegBits.IBiasMode;
							break;
						case ERange.mHalf:
							// Ibias, 1/2
							settingsToWrite = 0 << 0 | 0 << 1 | 1 << 2 | 0 << 4 | prevOutEn & RegBits.IBiasMode;
							break;
						case ERange.mFull:
						// Any value outside the five ranges is treated as mFull.
						default:
							// Ibias, FULL
							settingsToWrite = 0 << 0 | 0 << 1 | 3 << 2 | 0 << 4 | prevOutEn & RegBits.IBiasMode;
							break;
					}
					
					if (IO != null)
					{
						// The output is grounded around the gain change, and the previous ground
						// state is written back afterwards.
						var prevFloaStatus = GNDState.Normal;
						prevFloaStatus = FloatOutput;
						FloatOutput = GNDState.GND;
						// sleep is just a guess at how long the relays stay connected after switched
						sw.Wait(10);
						IO.SetB(ctrlAddr, RegBits.Gain | RegBits.IBiasMode | RegBits.VBiasMode, settingsToWrite);
						// wait is just a guess at how long the relays stay connected after switched
						sw.Wait(10);
						FloatOutput = prevFloaStatus;
					}
					// The stored range changes even when IO is null, so the derived Max, Min and
					// Resolution are announced too.
					_BiasRange = value;
					OnPropertyChanged("Max");
					OnPropertyChanged("Min");
					OnPropertyChanged("Resolution");
					OnPropertyChanged("BiasRange");
				}
				catch (Exception e)
				{
					Utils.ExceptionHandler(e);
				}
			}
		}

		/// <summary>
		/// Reads the EEPROM gain on every call. Example: gain 500 gives 10.
		/// </summary>
		public double Max { get { return (DacMaxmVolt / get_DACGain(BiasRange)); } }

		public string MaxInRange(ERange rng)
		{
			return (DacMaxmVolt / get_DACGain(rng)).ToString("0.##");
		}

		/// <summary>
		/// The range is symmetric around zero.
		/// </summary>
		public double Min { get { return (-Max); } }
		/// <summary>
		/// One DAC step, since the 65536 counts span from -Max to +Max; for Max 10 this is about
		/// 0.000305.
		/// </summary>
		public double Resolution { get { return (Max / 32768); } }

		/// <summary>
		/// Obtains or Sets the voltage or current level of the source through use
		/// of DAC gains and offsets stored in EEPROM.  At this time, the DAC
		/// full scale value has not been characterized.  Instead we assume it is
		/// equal to +/- 5V.  So we curently use a DAC scale/offset tied to the
		/// minimum of the ranges.
		/// </summary>
		public double Level
		{
			// Returns the value reported by the last set, not the raw argument.
			get { return (1e3 * _Level); }
			// Assume dacs are setup for unipolar operation and the resulting supply
			// is inverted.
			set
			{
				double prescale = 0;
				double preofs = 0;
				double dacToWrite = 0;
				double offsToWrite = 0;
				int cntsforOffs = 0;
				int cntsforDACout = 0;
				double ReqDACout = 0;

				// Ranges other than mVolt drive the DAC inverted. Example: gain 500, offset 0,
				// value 2 gives -1000, count 26214, read back as -1000.061, reported as 2.000122.
				if (BiasRange != ERange.mVolt)		// Inverted DAC output configuration
				{
					prescale = get_DACGain(BiasRange);
					preofs = get_DACOffs(BiasRange);
					dacToWrite = -(value * prescale + preofs);
					// The offset register gets the negated offset here and the offset itself in
					// the noninverted branch.
					offsToWrite = -preofs;
				}
				else							// Noninverted Mapping
				{
					prescale = get_DACGain(BiasRange);
					preofs = get_DACOffs(BiasRange);
					dacToWrite = value * prescale + preofs;
					offsToWrite = preofs;
				}
				/* Limit dacToWrite to +-DACMaxmVolt */
				if (dacToWrite > DacMaxmVolt)
					dacToWrite = DacMaxmVolt;
				// Clamping keeps the request inside the DAC span; +DacMaxmVolt still converts to
				// 65536, so the count is clamped again below.
				if (dacToWrite < -DacMaxmVolt)
					dacToWrite = -DacMaxmVolt;
				/* Perform the scaling and offset match for the current range */
				cntsforOffs = this.VDACtoInt(offsToWrite);
				// Only the level count is clamped below; the offset count is written as computed.
				cntsforDACout = this.VDACtoInt(dacToWrite);
				/* Make the DAC count positive always for DAC */
				if (cntsforDACout < 0) cntsforDACout = 0;
				// Upper clamp needed because VDACtoInt(+DacMaxmVolt) is 65536.
				if (cntsforDACout > 0xFFFF) cntsforDACout = 0xFFFF;
				// After clamping, this is the same number as cntsforDACout.
				_DACLevel = System.BitConverter.ToUInt16(BitConverter.GetBytes(cntsforDACout), 0);
				if (IO != null)
				{
					// The offset and level go out in one block write; without IO only the local
					// state changes.
					IO.SetBlock(dacAddr, new int[2] { cntsforOffs, _DACLevel }, true);
				}
				/* Read back the result for unit report */
				ReqDACout = DACinttoV((int)_DACLevel);
				// Reverses the same mapping on the DAC voltage the count gives, so the report
				// includes quantisation and clamping.
				if (BiasRange != ERange.mVolt)
				{
					value = ((-ReqDACout) - preofs) / prescale;
				}
				else
				{
					value = (ReqDACout - preofs) / prescale;
				}
				// Both Level and BiasProp get the quantised value.
				_Level = value / 1000.0;
				OnPropertyChanged();
				this.BiasProp = value;
			}
		}

		/// <summary>
		/// Example: 0 gives (5000 * 65536) / 10000 = 32768; Convert.ToInt32 rounds to the nearest
		/// integer, with ties going to even.
		/// </summary>
		private int VDACtoInt(double vout)
		{
			return (Convert.ToInt32((vout + DacMaxmVolt) * 65536.0 / (2.0 * DacMaxmVolt)));
		}
		
		/// <summary>
		/// Inverse of VDACtoInt: 32768 gives 0 and 0 gives -5000.
		/// </summary>
		private double DACinttoV(int predac)
		{
			return ((predac * 2.0 * DacMaxmVolt) / 65536.0 - DacMaxmVolt);
		}
		
		/// <summary>
		/// The enable that reaches the hardware is Output &amp;&amp; !Disable.
		/// </summary>
		public bool Output
		{
			get { return _output; }
			set
			{
				_output = value;
				OnPropertyChanged();
				SetOutput(_output && !_disable);
			}
		}

        /// <summary>
        /// Writes the mode bit for the current range when enabling and clears both mode bits when
        /// disabling; Parent must be set whenever IO is. Exceptions go to Utils.ExceptionHandler.
        /// </summary>
        private void SetOutput(bool enableOutput)
        {
            try {
                int BiasMode;
                if (BiasRange == ERange.mVolt)
                    BiasMode = RegBits.VBiasMode;
                else
                    BiasMode = RegBits.IBiasMode;
                if (IO != null)
                {
                    // The reported level is saved so that it can be put back after a temporary
                    // reset to zero.
                    double levelTemp = Level;
                    bool levelReset = false;
                    bool adjustedFloat = false;
                    // Saved so that the legacy path can restore rdBiasEnable after switching it
                    // off during the turn-on.
                    x12FrontEnd.eMultiChan localRdEnableBak = Parent.rdBiasEnable;
                    var floutStateBak = GNDState.Normal;

                    if (enableOutput)
                    {
                        // In mode 0x2 the ISOgnd bit is set and then cleared for Wait(1), with no
                        // level reset, grounding or rdBiasEnable change.
                        if (Parent.byPassRdEnable == 0x2)
                        {
                            IO.SetB(ctrlAddr, RegBits.IBiasMode | RegBits.VBiasMode | RegBits.ISOgnd, BiasMode | RegBits.ISOgnd);
                            sw.Wait(1);
                            IO.SetB(ctrlAddr, RegBits.IBiasMode | RegBits.VBiasMode | RegBits.ISOgnd, BiasMode);
                            sw.Wait(1);
                        }
                        else
                        {
                            // On an off-to-on change with a level above 0.010 in magnitude, the
                            // output is switched on at 0 and the level is put back at the end.
                            if ((!previousSetOutputEnable && enableOutput) && (Math.Abs(Level) > 0.010))
                            {
                                Level = 0;
                                levelReset = true;
                            }
                            // Only on an off-to-on change is rdBiasEnable switched off; high-power
                            // hardware is also grounded with Wait(10) first.
                            if (!previousSetOutputEnable)
                            {
                                Parent.rdBiasEnable = x12FrontEnd.eMultiChan.off;
                                if (HPversion != 0)
                                {
                                    floutStateBak = FloatOutput;
                                    FloatOutput = GNDState.GND;
                                    sw.Wait(10);
                                    adjustedFloat = true;
                                }
                            }
                            //bias enable is NEW!!, so the if statemnt is only for backward compatibility in the x12 code. this is the old way
                            if (Parent.byPassRdEnable == 0)
                            {
                                // Relays gate the output here
                                IO.SetB(ctrlAddr, RegBits.IBiasMode | RegBits.VBiasMode | RegBits.ISOgnd, BiasMode | RegBits.ISOgnd);
                                // Legacy mode clears ISOgnd again after Wait(1); the other branch
                                // leaves it set.
                                sw.Wait(1);
                                IO.SetB(ctrlAddr, RegBits.IBiasMode | RegBits.VBiasMode | RegBits.ISOgnd, BiasMode);
                                sw.Wait(1);
                            }
                            //normal case
                            else
                            {
                                //Dont use the relays as bridges, limit the isolation channels. Do not use this when you wish to use the bridges as switches (legacy)
                                IO.SetB(ctrlAddr, RegBits.IBiasMode | RegBits.VBiasMode | RegBits.ISOgnd, BiasMode | RegBits.ISOgnd);
                                sw.Wait(1);
                            }
                            // Restoring the ground state rewrites ISOgnd and FloatGND, so this
                            // replaces the ISOgnd value left by the branch above.
                            if (adjustedFloat)
                            {
                                FloatOutput = floutStateBak;
                            }
                            // In other modes, rdBiasEnable stays off after an off-to-on change.
                            if (Parent.byPassRdEnable == 0x0)
                            {
                                Parent.rdBiasEnable = localRdEnableBak;
                            }
                        }
                    }
                    else
                    {
                        // Only the mode bits are cleared; the ground bits are not touched.
                        IO.SetB(ctrlAddr, RegBits.IBiasMode | RegBits.VBiasMode, 0);
                    }
                    // Recorded even while disabling, so the next enable counts as an off-to-on
                    // change.
                    previousSetOutputEnable = enableOutput;
                    if (levelReset)
                        Level = levelTemp;
                }
            }  catch(Exception ex) {
                x12core.Utils.ExceptionHandler(ex);
            }
        }

		/// <summary>
		/// OnInRead and OnInWrite set BEgateDynamic, OnInWrite also sets DynamicInWrite, and every
		/// mode but OFF sets DACout; OFF clears all three. IO must not be null.
		/// </summary>
		public DynBE DynamicBEControl
		{
			get { return _dynamicBEControl;}
			set
			{
				_dynamicBEControl = value;
				OnPropertyChanged();
				int v = 0;
				switch (value)
				{
					case DynBE.OnInRead:
						v = RegBits.BEgateDynamic | RegBits.DACout;
						break;
					case DynBE.OnInWrite:
						v = RegBits.BEgateDynamic | RegBits.DynamicInWrite | RegBits.DACout;
						break;
					case DynBE.OnAlways:
						v = RegBits.DACout;
						break;
					default:
						v = 0;
						break;
				}
				IO.SetB(ctrlAddr, RegBits.BEgateDynamic | RegBits.DynamicInWrite | RegBits.DACout, v);
			}
		}

		/// <summary>
		/// Range r reads field 4 + 2r and parses it as a float; a field that does not parse throws.
		/// </summary>
		public float get_DACGain(ERange rng)
		{
			return float.Parse(EE.EEGetField(EEFields.DACGain0 + ((int)rng * 2)));
		}
		
		/// <summary>
		/// Writes the same field that get_DACGain reads, so Max changes at once.
		/// </summary>
		public void set_DACGain(ERange rng, float Value)
		{
			EE.EESetField(EEFields.DACGain0 + ((int)rng * 2),Utils.FormatEENum(Value,8));
		}
		
		/// <summary>
		/// Range r reads field 5 + 2r.
		/// </summary>
		public float get_DACOffs(ERange rng)
		{
			return float.Parse(EE.EEGetField(EEFields.DACOffs0 + ((int)rng * 2)));
		}

		public void set_DACOffs(ERange rng, float Value)
		{
			EE.EESetField(EEFields.DACOffs0 + ((int)rng * 2), Utils.FormatEENum(Value,8));
		}

		/// <summary>
		/// Normal clears both ground bits, GND sets only ISOgnd and Float sets only FloatGND;
		/// without IO only the stored state changes.
		/// </summary>
		public GNDState FloatOutput
		{
			get { return _floatOutput;}
			set
			{
				_floatOutput = value;
				OnPropertyChanged();
				if (IO == null)
					return;
				switch (value)
				{
					case GNDState.Normal:
						IO.SetB(ctrlAddr, RegBits.FloatGND | RegBits.ISOgnd, 0);
						break;
					case GNDState.GND:
						IO.SetB(ctrlAddr, RegBits.FloatGND | RegBits.ISOgnd, RegBits.ISOgnd);
						break;
					case GNDState.Float:
						IO.SetB(ctrlAddr, RegBits.FloatGND | RegBits.ISOgnd, RegBits.FloatGND);
						break;
				}
			}
		}

		/// <summary>
		/// 0 selects the low-power tables and any other value the high-power tables; defaultMax is
		/// replaced each time.
		/// </summary>
		public int HPversion
		{
			get {
				return _HPVersion;
			}
			private set
			{
				_HPVersion = value;
				OnPropertyChanged();
				if (HPversion == 0)
				{
					defaultMax = new double[] { 5E+3, 2.0, 4.0, 10.0, 20.0 };
					IsenseLUT = lpIsenseLUT;
					VsenseLUT = lpVsenseLUT;
				}
				else
				{
					defaultMax = new double[] { 5E+3, 10.0, 20.0, 50.0, 100.0 };
					IsenseLUT = hpIsenseLUT;
					VsenseLUT = hpVsenseLUT;
				}
			}
		}
		private double at;
		/// <summary>
		/// Holds the last reported level, as Level sets it.
		/// </summary>
		public double BiasProp
		{
			get { return at; }
			set
			{
				at = value;
				OnPropertyChanged();
			}
		}
		/// <summary>
		/// Divisors used by MeasureI, selected by HPversion and range.
		/// </summary>
		private const double hprefRI = 24.95;
		private const double lprefRI = 49.9;
		private const double refRVg = 10.063291139240505061746878306208;
		private const double refRV = 10;
		/// <summary>
		/// return the current measurement at the bias output using the calibrated precision channel
		/// </summary>
		public double MeasureI(int samples)
		{
            // Points the Parent mux at the current-sense entry, scales the reading by 1e3 and
            // divides by a range divisor. Example: HPversion 0 and m10th divide by 49.9 * 10 =
            // 499; mVolt divides by about 100.63.
            Parent.MuxRoot = (x12FrontEnd.eMuxRoot)((int)x12FrontEnd.eMuxRoot.EDLeft + myDTNum / 2);
            Parent.MuxSelect = IsenseLUT[this.mybsrcNum % 3];
            double raw = 1e3 * this.Parent.ReadADCSamples(mybsrcNum / 3, samples);
            double setsense = HPversion == 0 ? lprefRI : hprefRI;
            // This local array hides the defaultMax field, and _BiasRange indexes it in the
            // range's 0 to 4 order.
            double[] defaultMax = { refRVg * refRV, setsense * refRV, setsense * 5, setsense * 2, setsense * 1 };
            return raw / defaultMax[(int)_BiasRange];
        }
        /// <summary>
        /// Backing field of Parent, the front end that owns the mux, gain and ADC used here.
        /// </summary>
        x12FrontEnd parentch;
		public x12FrontEnd Parent
		{
			get { return parentch; }
			set
			{
				parentch = value;
				OnPropertyChanged();
			}
		}
		/// <summary>
		/// Reapplies the effective enable at once, so setting Disable true turns the output off
		/// without changing Output.
		/// </summary>
		private bool _disable;
		public bool Disable
		{
			get { return _disable; }
			set
			{
				_disable = value;
				OnPropertyChanged();
				SetOutput(_output && !_disable);
			}
		}

		/// <returns>sucess flag</returns>
		public bool SelfCalibrateVOffset(x12FrontEnd.MuxConfig specialmux=null)
		{
            // Measures the mVolt output at a commanded zero and stores the negated reading as the
            // mVolt offset; it has no try block and always returns true.
            x12FrontEnd.eMuxRoot initMuxRoot = Parent.MuxRoot;
            x12FrontEnd.MuxConfig initMuxSel = Parent.MuxSelect;
            x12FrontEnd.eDCGain intiDCGain = Parent.DCGainSel;
            // backup
            double InitLev = this.Level;
            x12BiasSource.ERange inirng = this.BiasRange;
            x12BiasSource.DynBE inidynamicBE = this.DynamicBEControl;
            bool inidisable = this.Disable;
            bool iniOutEn = this.Output;
            bool iniRDvoltCalMode = Parent.ReaderVoltageMode;
            // set to calibration settings, make it zero and readback as the new offset
            Parent.ReaderVoltageMode = true;
            Parent.DCGainSel = x12FrontEnd.eDCGain.gx100;
            Parent.MuxRoot = (x12FrontEnd.eMuxRoot)((int)x12FrontEnd.eMuxRoot.EDLeft + myDTNum / 2);
            if (specialmux == null)
            {
				specialmux = VsenseLUT[this.mybsrcNum % 3];
			}
            Parent.MuxSelect = specialmux;
            this.DynamicBEControl = x12BiasSource.DynBE.OnAlways;
            this.Disable = false;
            this.Output = true;
            // Set after Output is true so that the BiasRange setter keeps VBiasMode on.
            this.BiasRange = x12BiasSource.ERange.mVolt;
            string orgVOffs = this.get_DACOffs(x12BiasSource.ERange.mVolt).ToString("F2");
            // With gain 1 and offset 0, Level 0 writes count 32768, so the reading is the raw
            // output offset.
            this.set_DACOffs(x12BiasSource.ERange.mVolt, 0);
            this.Level = 0;
            // The sign is flipped so that adding the offset cancels the reading; a reading of
            // 0.002 stores -2.
            double mVoffs = -1e3 * Parent.ReadADCSamples(Channel, 255) ;
            logger.Debug(String.Format("SelfCalVoffs ID:{0} V:{1}", EE.ID, mVoffs.ToString("F2")));
            this.set_DACOffs(x12BiasSource.ERange.mVolt, (float)mVoffs);
            logger.Info(String.Format("SelfCalVoffs ID:{0} Prev:{1} New:{2}", EE.ID, orgVOffs, mVoffs.ToString("F2")));

            // Reapplies zero with the new offset before the state is restored.
            this.Level = 0;
            // restore
            this.DynamicBEControl = inidynamicBE;
            this.Disable = inidisable;
            this.Output = iniOutEn;
            Parent.ReaderVoltageMode = iniRDvoltCalMode;
            Parent.MuxRoot = initMuxRoot;
            Parent.MuxSelect = initMuxSel;
            Parent.DCGainSel = intiDCGain;
			// The range is restored before the level, so InitLev is converted with that range's
			// gain and offset.
			this.BiasRange = inirng;
			this.Level = InitLev;
			return true;
        }
        
        /// <summary>
        /// For each current range it binary-searches the DAC count where the measured current
        /// changes sign, fits a line through the last two bracketing readings and stores the
        /// negated intercept as the range offset. It stops at the first failure; ranges already
        /// done keep their new offsets.
        /// </summary>
        public bool SelfCalibrateIOffsets(x12FrontEnd.MuxConfig specialmux=null)
        {
            bool CalSucessful = true;
            x12FrontEnd.eMuxRoot initMuxRoot = Parent.MuxRoot;
            x12FrontEnd.MuxConfig initMuxSel = Parent.MuxSelect;
            x12FrontEnd.eDCGain intiDCGain = Parent.DCGainSel;
            // backup
            double InitLev = this.Level;
            x12BiasSource.ERange inirng = this.BiasRange;
            x12BiasSource.DynBE inidynamicBE = this.DynamicBEControl;
            bool inidisable = this.Disable;
            bool iniOutEn = this.Output;
            // set to calibration settings
            if(this.HPversion == 0)
                Parent.DCGainSel = x12FrontEnd.eDCGain.gx3;
            else
                Parent.DCGainSel = x12FrontEnd.eDCGain.gx1;

            Parent.MuxRoot = (x12FrontEnd.eMuxRoot)((int)x12FrontEnd.eMuxRoot.EDLeft + myDTNum / 2);
            if (specialmux == null)
            {
				specialmux = VsenseLUT[this.mybsrcNum % 3];
			}
            Parent.MuxSelect = specialmux;
            this.DynamicBEControl = x12BiasSource.DynBE.OnAlways;
            this.Disable = false;
            this.Output = true;
			//DC Channel ranges
			x12BiasSource.ERange[] rngs = { x12BiasSource.ERange.mFull, x12BiasSource.ERange.mHalf, x12BiasSource.ERange.mFifth, x12BiasSource.ERange.m10th };

			foreach (x12BiasSource.ERange currentrng in rngs)
			{
                // On cancellation the remaining ranges are skipped, the state is still restored,
                // and the result is true unless a range had already failed.
                if (IO.CTS.IsCancellationRequested)
                    break;
				this.BiasRange = currentrng;
				// Computed with the old offset still in place, so the search starts from the count
				// that offset gave for zero.
				this.Level = 0;
				int resolution = 0x100; //avoids noisy measurements, sufficient calibration overall. 
				// Example: _DACLevel 32768 gives a window from 32512 to 33024.
				int upper = _DACLevel + resolution, lower = _DACLevel - resolution;

                //remember the initial offset setting for the purpose of debugging
                float initialOffset = this.get_DACOffs(currentrng);
                //set this current offset temporarily to zero for calibration
                this.set_DACOffs(currentrng, 0);

                double MeasuredCurrent_at_upper, MeasuredCurrent_at_lower;
                // Infinity marks a bound that was never measured; if every reading has the same
                // sign, one stays infinite and the range fails.
                MeasuredCurrent_at_upper = MeasuredCurrent_at_lower = double.PositiveInfinity;
				
				// The step halves from 0x100 to 1, so there are 9 readings per range.
				while (resolution >= 1)
				{
					int target = (upper + lower) / 2;
					// With the offset now 0, the inverted mapping gives dacToWrite =
					// DACinttoV(target), so the DAC gets exactly the target count.
					this.Level = -DACinttoV(target) / this.get_DACGain(currentrng);
                    // The output is grounded and released, each for Wait(25), before a
                    // single-sample reading.
                    this.FloatOutput = GNDState.GND;
                    sw.Wait(25);
                    this.FloatOutput = GNDState.Normal;
                    sw.Wait(25);
                    double measi = 1e3 * Parent.ReadADCSamples(Channel, 1);
					// Negative readings pull the upper bound down and others push the lower bound
					// up, so the bracket narrows around the sign change.
					if (measi < 0)
					{
						//target is now the lower reading
						upper = target;
                        MeasuredCurrent_at_upper = measi;
					}
					else
					{
						//target is now the upper reading
						lower = target;
                        MeasuredCurrent_at_lower = measi;
                    }
					logger.Debug(String.Format("SelfCalIoffs ID:{0} {1} DAC:{2} V:{3}", this.EE.ID, currentrng.ToString(), target.ToString("X"), measi.ToString("F2")));
					resolution = resolution >> 1;
				}
                
                double slope, x1,x2,Y1,Y2,intercept,fitStat = 0;
                //check for error in measurements
                if (double.IsInfinity(MeasuredCurrent_at_lower) || double.IsInfinity(MeasuredCurrent_at_upper))
                {
                    //restore the original values, stay away from writing 0xFFFF to the output DAC regs
                    this.set_DACOffs(currentrng, initialOffset);
                    logger.Info(string.Format("SelfCalIoffs ID:{0} {1} Prev:{2} New:FAILED",
                        this.EE.ID,
                        currentrng.ToString(),
                        initialOffset.ToString("F2")));
                    CalSucessful = false;
                    // A failed range also ends the loop, so later ranges keep their old offsets.
                    break;
                }
                else
                {
                    // compute the offset based on DAC values and linearly measured current for linregress
                    slope=0; x1= MeasuredCurrent_at_upper; x2= MeasuredCurrent_at_lower;
                    // The DAC voltages at the final bounds are paired with the currents measured
                    // when each bound was set, so the intercept is the DAC voltage at zero
                    // current.
                    Y1=DACinttoV(upper); Y2 = DACinttoV(lower);
                    intercept=0;
                    Utils.RegressionLin(new double[2] { x1, x2 }, new double[2] { Y1, Y2 }, 1, ref intercept, ref slope, ref fitStat);
                    // In the inverted mapping Level 0 writes -(0 + offset), so offset = -intercept
                    // makes zero request the zero-current DAC voltage.
                    float offsetToWrite = (-1 * ((float)intercept)); /* Note sign change here. */
                    this.set_DACOffs(currentrng, offsetToWrite);
                    logger.Info(string.Format("SelfCalIoffs ID:{0} {1} Prev:{2} New:{3}",
                        this.EE.ID,
                        currentrng.ToString(),
                        initialOffset.ToString("F2"),
                        offsetToWrite.ToString("F2")));
                }
                // Applies zero with the new offset before moving to the next range.
                this.Level = 0;
            }
            // restore
            this.DynamicBEControl = inidynamicBE;
            this.Disable = inidisable;
            this.Output = iniOutEn;
            Parent.MuxRoot = initMuxRoot;
            Parent.MuxSelect = initMuxSel;
            Parent.DCGainSel = intiDCGain;
            // The range is restored before the level, so InitLev uses the restored range's gain
            // and offset.
            this.BiasRange = inirng;
            this.Level = InitLev;

            // False only when a range failed to bracket zero.
            return CalSucessful;
        }

    }
}
