/*
 * Edits the parameters of a clsRSamplingTest through a WinForms user control and sets up its
 * resistance-per-cycle plot. RunTimeInit binds OwnerTest from the passed test, moves pnlRSParams
 * into the left splitter pane and configures the graph and stats columns. The Load handler does
 * nothing while OwnerTest is null. Otherwise it restores the test's parameters, fills every box
 * from them and registers myActivate as the activation callback. Each Leave handler passes a
 * successfully parsed value to an OwnerTest setter and writes the stored value back. Changing the
 * measure range or the mA/mV choice re-runs the Bias setter through CheckBias.
 */
#pragma warning disable 108
using System;
using System.Windows.Forms;

namespace x12TestsApp
{
	public partial class ucRSampling : Quasi97.ucGenericTestForm
	{
		#region Fields

		private const string erRModID = "UCRSampling:";
		/// <summary>
		/// Stays null until RunTimeInit casts the passed test to clsRSamplingTest; the explicit
		/// cast throws if the test is another type.
		/// </summary>
		public clsRSamplingTest OwnerTest = (clsRSamplingTest)null;
		public System.Windows.Forms.ToolTip ToolTip1;

		#endregion

		#region . Construction and Initalize ..

		public ucRSampling()
		{
			InitializeComponent();
		}

		#endregion

		#region . Run Time Option Controls .
		private void btnStress_Click(object eventSender, System.EventArgs eventArgs)
		{
			OwnerTest.Stress.ShowForm();
			// Refreshes the button image after the stress form call, so the checkmark reflects
			// whether any stress item is now enabled.
			btnStress.Image = OwnerTest.Stress.HasEnabledStressItems() ? Properties.Resources._checked : Properties.Resources._unchecked;
		}

		private void txtMaxBias_Leave(object sender, System.EventArgs e)
		{
		    // Empty or non-numeric text is ignored in these Leave handlers. Each writes the stored
		    // value back, so the box shows what the setter kept.
		    if (float.TryParse(this.txtMaxBias.Text, out float maxBias)) OwnerTest.MaxBias = maxBias;
		    this.txtMaxBias.Text = OwnerTest.MaxBias.ToString("0.###");
		}

		/// <summary>
		/// Saves the global validation option and switches to quiet mode. It then assigns Bias to
		/// itself so the setter re-checks the value against the current range and unit, shows the
		/// result, and restores the saved option.
		/// </summary>
		void CheckBias()
		{
		    modMain.ValidateOptions gval = modMain.GValidateOption;
		    modMain.GValidateOption = modMain.ValidateOptions.eQuiet;

		    //trigger test param setter to check validity
		    OwnerTest.Bias = OwnerTest.Bias;
		    this.txtBias.Text = Convert.ToString(OwnerTest.Bias);

            modMain.GValidateOption = gval;

        }
        void cmbMeasureGain_Leave(System.Object sender, System.EventArgs e)
		{
			double vrange = 0;

			// If the box's text does not parse as a number, vrange stays 0 and that is what is
			// stored.
			double.TryParse(this.cmbMeasureGain.Text, out vrange);
			
			OwnerTest.MaxMeasVolt = vrange;

            CheckBias();
		}
	


		void RefreshDependents()
		{

		}
	
		void cmbVoltageCur_SelectedIndexChanged(System.Object eventSender, System.EventArgs eventArgs)
		{
		    // Index 0 is "mA" and index 1 is "mV" from the designer's item list; the index is
		    // stored as-is.
		    OwnerTest.voltcurSelect = (short) cmbVoltageCur.SelectedIndex;

            CheckBias();

		    // The seed bias box is enabled for any index other than 0, including mV.
		    txtSeedBias.Enabled = OwnerTest.voltcurSelect != 0;
                    


		}

		private void myActivate()
		{
			// Returns when either the global qst or OwnerTest is null.
			if ( modMain.qst == null | OwnerTest == null)
				return;
			try
			{
				
				this.Text = OwnerTest.TestID + "." + OwnerTest.UserName;

				btnStress.Image = OwnerTest.Stress.HasEnabledStressItems() ? Properties.Resources._checked : Properties.Resources._unchecked;
			}
			catch (Exception ex)
			{
				modMain.ExceptionHandler("MyActivate", ex, erRModID);
			}
		}
		#endregion

		#region . Parameter Menu Events .
		private void frmResistance_Load(System.Object eventSender, System.EventArgs eventArgs)
		{
			try
			{
				if ( OwnerTest == null)
					return;


				// The suggestions are listed before RestoreParameters. The stored range is then
				// selected only if one listed item equals its string form; otherwise no item is
				// selected.
				cmbMeasureGain.Items.Clear();
				for (int i = 0; i < OwnerTest.MaxMeasVsuggestions.Length; i++)
				{
					cmbMeasureGain.Items.Add(OwnerTest.MaxMeasVsuggestions[i]);
				}

				OwnerTest.RestoreParameters();


				cmbMeasureGain.SelectedItem = OwnerTest.MaxMeasVolt.ToString();

				txtBias.Text = OwnerTest.Bias.ToString("0.###");
			    txtMaxBias.Text = OwnerTest.MaxBias.ToString("0.###");
			    txtSeedBias.Text = OwnerTest.SeedBias.ToString("0.###");

                txtField.Text = OwnerTest.Field.ToString();
				txtAvg.Text = OwnerTest.Averages.ToString();
				txtCycles.Text = OwnerTest.Cycles.ToString();
				txtCycleDelay.Text = OwnerTest.CycleDelay.ToString();

				// If this changes the index, cmbVoltageCur_SelectedIndexChanged runs here. It
				// re-checks Bias and sets whether the seed bias box is enabled.
				cmbVoltageCur.SelectedIndex = OwnerTest.voltcurSelect;



				RefreshDependents();


				// Stores the callback for the base form to invoke on later activations, then runs
				// it once now to set the title and stress image.
				base.Activate = new MethodInvoker(myActivate);
				myActivate();
			}
			catch (Exception ex)
			{

				modMain.ExceptionHandler("Load", ex, erRModID);
			}

		}

		

		void txtAvg_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			// short.TryParse fails for values outside the short range, such as 40000, so such
			// entries leave Averages unchanged.
			if (short.TryParse(this.txtAvg.Text, out short avg)) OwnerTest.Averages = avg;
			txtAvg.Text = Convert.ToString(OwnerTest.Averages);
		}
		void txtBias_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(this.txtBias.Text, out float bias)) OwnerTest.Bias = bias;
			txtBias.Text = OwnerTest.Bias.ToString("0.###");

		}	
		void txtCycleDelay_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(this.txtCycleDelay.Text, out float cycleDelay)) OwnerTest.CycleDelay = cycleDelay;
			txtCycleDelay.Text = Convert.ToString(OwnerTest.CycleDelay);

		}
		void txtCycles_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (int.TryParse(this.txtCycles.Text, out int cycles)) OwnerTest.Cycles = cycles;
			txtCycles.Text = Convert.ToString(OwnerTest.Cycles);
		}
		void txtField_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(this.txtField.Text, out float field)) OwnerTest.Field = field;
			txtField.Text = Convert.ToString(OwnerTest.Field);
		}
		#endregion

		#region Graph Methods
		public override void RunTimeInit(ref Quasi97.clsQSTTestNET OwnerTestptr)
		{
			Gigasoft.ProEssentials.Pesgo gd;
			System.Drawing.Color conColor = default(System.Drawing.Color);
			int conLinestyle = 0;

			base.RunTimeInit(ref OwnerTestptr);
			OwnerTestKey = OwnerTestptr.Key;
			this.OwnerTest = ((clsRSamplingTest)(OwnerTestptr));

			OwnerTest.StatsToHide = modMain.qst.OptionsParameters.ExportStatsFromOptions();

			InitDefaultTestForm(pnlRSParams);

			// Series color and line style are read into locals but not applied to the graph.
			gd = grfdata;
			gd.PeString.XAxisLabel = "Cycle";
			gd.PeString.YAxisLabel = "Resistance (Ohm)";
			this.OwnerTest.GetSeriesColor(1, 1, ref conColor, ref conLinestyle);
		gd.PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.BarPoint;
			gd.PePlot.MethodII = Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII.Points;
			gd.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None;
			gd.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None;
			gd.PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.AlwaysAutoScale;
			gd.PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.AlwaysAutoScale;
			gd.PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert;
			gd.PeGrid.Configure.AutoMinMaxPadding = 25;
			gd.PeUserInterface.Cursor.PromptTracking = true;
			gd.PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues;
			gd.PeData.SubsetByPoint = true;
			gd.PeData.NullDataValueX = 0;
			gd.PeData.Points = 1;
			// Points holding this value are treated by the graph as missing.
			gd.PeData.NullDataValue = -1000000000.0;
			gd.PePlot.Option.CurveGranularity = Gigasoft.ProEssentials.Enums.CurveGranularity.VeryHigh;
			gd.PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None;
			gd.PeString.MainTitle = this.OwnerTest.TestID + "." + this.OwnerTest.UserName;
			//subset 0 is undefined, subset 1 empty, subset 2 empty, subset 3 = Series name, so we do  below . legend settings not available in designtime ui .
			gd.PeLegend.SubsetsToLegend[0] = -1;
			gd.PeFunction.ReinitializeResetImage();
			gd.Invalidate();

			RefreshStatColumns(OwnerTest.StatsToHide);
		}
		/// <summary>
		/// Bit 0 of statToHide is skipped. Loop i reads bit i and hides column i when that bit is
		/// set. For example, statToHide = 6 (bits 1 and 2) hides columns 1 and 2. The loop stops
		/// early at the first index the grid doesn't have.
		/// </summary>
		void RefreshStatColumns(long statToHide)
		{
			long statflag = 1;

			for (int i = 1; i <= 7; i++)
			{
				statflag <<= 1;

				if (i >= grdStats.ColumnCount)
				{
					return; //covers exception where pending columns may not have been initialized
				}
				grdStats.Columns[i].Visible = !((statToHide & statflag) != 0); //1er bit is not under my control
			}

		}

		/// <summary>
		/// With a panel, this empties Panel1 and moves the panel into it, then sizes both splitters
		/// from the panel's MinimumSize. Without a panel, it binds the parameter grid to
		/// colParameters instead.
		/// </summary>
		protected void InitDefaultTestForm(System.Windows.Forms.Control paramMenu = null)
		{


			if (paramMenu != null)
			{
				System.Windows.Forms.SplitterPanel paramMenuSplitterPanel = pnlParamResult.Panel1;
				while (paramMenuSplitterPanel.Controls.Count > 0)
				{ paramMenuSplitterPanel.Controls.RemoveAt(0); }
				// The panel is removed from the user control's own Controls before being added to
				// the splitter pane.
				Controls.Remove(paramMenu);
				paramMenuSplitterPanel.Controls.Add(paramMenu);
				pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
				// For pnlRSParams (minimum 300x200), the upper pane gets 200 pixels, and the main
				// splitter sits 300 pixels from the right edge.
				pnlParamResult.SplitterDistance = paramMenuSplitterPanel.Controls[0].MinimumSize.Height;

				pnlMain.SplitterDistance = pnlMain.Width - paramMenuSplitterPanel.Controls[0].MinimumSize.Width;


				paramMenu.Dock = System.Windows.Forms.DockStyle.Fill;
				paramMenuSplitterPanel.AutoScroll = true;
				return;
			}

			grdTestParam.DataSource = OwnerTest.colParameters;
		}
		#endregion

		private void txtSeedBias_Leave(object sender, EventArgs e)
		{
		    // Parses as double, while the other bias boxes parse as float.
		    if (double.TryParse(this.txtSeedBias.Text, out double seedBias)) OwnerTest.SeedBias = seedBias;
		    this.txtSeedBias.Text = (OwnerTest.SeedBias.ToString("0.###"));
        }
	}
}
#pragma warning restore 108
