/*
 * A WinForms control that edits the settings of a clsAtBias test, which RunTimeInit binds to
 * OwnerTest and must be called before the control loads. On load the control calls
 * RestoreParameters and fills its fields from OwnerTest. Most fields write their parsed value back
 * to OwnerTest in a Leave, Validating or selection handler, then show the value the test kept.
 * When the handle is destroyed the parameters are stored and the link to the test is dropped.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;


#pragma warning disable IDE0079 // Ta bort onödigt undertryckande
#pragma warning disable IDE1006 // Namngivningsstilar
#pragma warning disable CA1416 // Validera plattformskompatibilitet
namespace x12TestsApp
{
	public partial class ucAtBias : Quasi97.ucGenericNoGraph
	{
		private const string ErRModID = "ucAtBias:";
		public clsAtBias OwnerTest;
		/// <summary>
		/// Assigns Bias to itself while validation is set to quiet, so any checks in the Bias
		/// setter run again after the unit or measure range changes, without prompting. The saved
		/// global option is then put back.
		/// </summary>
		private void CheckBias()
		{
			modMain.ValidateOptions BackupvalidateOption = modMain.GValidateOption;

			modMain.GValidateOption = modMain.ValidateOptions.eQuiet;
			OwnerTest.Bias = OwnerTest.Bias;
			txtBias.Text = Convert.ToString(OwnerTest.Bias);
			modMain.GValidateOption = BackupvalidateOption;
		}
		private void myActivate()
		{
			if (OwnerTest == null) return;
			Text = OwnerTest.TestID + "." + OwnerTest.UserName;
		}

		/// <summary>
		/// Fills the measure-range list before RestoreParameters so that the SelectedItem lookup
		/// below can match MaxMeasVolt as text.
		/// </summary>
		private void frmResistance_Load(object eventSender, EventArgs eventArgs)
		{
			try {
				if (OwnerTest == null) return;
				cmbMeasureGain.Items.Clear();
				for (int Index = 0; Index < OwnerTest.MaxMeasVsuggestions.Length; Index++) {
					cmbMeasureGain.Items.Add(OwnerTest.MaxMeasVsuggestions[Index]);
				}
				OwnerTest.RestoreParameters();
				txtBias.Text = OwnerTest.Bias.ToString("0.###");
				cmbBiasUnit.SelectedItem = OwnerTest.BiasUnits;
				txtSeedBias.Text = OwnerTest.SeedBias.ToString("0.###");
				txtBiasSteps.Text = OwnerTest.BiasSteps;
				txtAvg.Text = Convert.ToString(OwnerTest.Averages);
				cmbMeasureGain.SelectedItem = OwnerTest.MaxMeasVolt.ToString();

				chkKeepAftertest.Checked = OwnerTest.KeepBiasAfterTest;
				txtSoakTime.Text = OwnerTest.SoakTime.ToString();
				txtStepDelay.Text = OwnerTest.StepDelay.ToString();


				// Hooks myActivate into Activate, then calls it once so the caption shows
				// TestID.UserName at once.
				Activate = myActivate;
				myActivate();
			} catch (Exception eX) {
				modMain.ExceptionHandler(eX);
			}
		}


		/// <summary>
		/// Saves the parameters before clearing OwnerTest. Clearing it means a second handle
		/// destruction does not store them again.
		/// </summary>
		protected override void OnHandleDestroyed(EventArgs e)
		{
			if (OwnerTest != null) {
				OwnerTest.StoreParameters();
				OwnerTest = null;
			}
			base.OnHandleDestroyed(e);
		}
		public override void RunTimeInit(ref Quasi97.clsQSTTestNET OwnerTestptr)
		{
			base.RunTimeInit(ref OwnerTestptr);
			// The cast throws InvalidCastException if the test passed in is not a clsAtBias.
			OwnerTestKey = OwnerTestptr.Key;
			OwnerTest = (clsAtBias)OwnerTestptr;
			OwnerTestptr.StatsToHide = modMain.qst.OptionsParameters.ExportStatsFromOptions();

			Control inParam = pnlRSParams;
			this.InitDefaultTestForm(ref inParam);
		}
		/// <summary>
		/// With a panel, swaps the parameter grid in pnlParamSplit for that panel and fills the
		/// space with it. With null, binds the grid to colParameters instead.
		/// </summary>
		protected void InitDefaultTestForm(ref Control paramMenu)
		{
			if (paramMenu != null) {
				// Parameterdelen innehåller inte normala paramterar, men en egen parameter panel
				// som skall läggas in i assigned fönstret

				TableLayoutPanel paramDlg = this.pnlParamSplit;

				paramDlg.Controls.Remove(grdTestParam);
				this.Controls.Remove(paramMenu);
				paramDlg.Controls.Add(paramMenu);
				this.pnlMain.Dock = DockStyle.Fill;
				paramMenu.Dock = DockStyle.Fill;
				paramDlg.AutoScroll = true;
			} else {
				grdTestParam.DataSource = OwnerTest.colParameters;
			}
		}

		public ucAtBias() : base()
		{
			InitializeComponent();
		}

		private void txtBias_Leave(System.Object sender, System.EventArgs e)
		{
			try {
				// Bias is parsed with the current culture, matching how it is displayed.
				OwnerTest.Bias = double.Parse(txtBias.Text, System.Globalization.CultureInfo.CurrentCulture);
				txtBias.Text = OwnerTest.Bias.ToString();
			} catch (Exception exc) {
				modMain.ExceptionHandler("txtBias", exc, ErRModID);
			}
		}

		private void cmbBiasUnit_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.BiasUnits = cmbBiasUnit.SelectedItem.ToString();
			CheckBias();

			// Seed bias, steps and step delay are editable only when the unit is not mA.
			txtSeedBias.Enabled = OwnerTest.BiasUnits != clsAtBias.eBiasUnits.mA.ToString();
			txtBiasSteps.Enabled = OwnerTest.BiasUnits != clsAtBias.eBiasUnits.mA.ToString();
			txtStepDelay.Enabled = OwnerTest.BiasUnits != clsAtBias.eBiasUnits.mA.ToString();
		}

		private void txtAvg_Leave(System.Object sender, System.EventArgs e)
		{
			// Text that is not an Int16, such as "40000" or "abc", leaves Averages unchanged. The
			// box is then reset to the stored value.
			if (Int16.TryParse(txtAvg.Text, out Int16 avgTemp)) OwnerTest.Averages = avgTemp;
			txtAvg.Text = OwnerTest.Averages.ToString();
		}

		private void chkKeepAftertest_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.KeepBiasAfterTest = chkKeepAftertest.Checked;
		}

		private void chkRegisterAsStress_CheckedChanged(System.Object sender, System.EventArgs e)
		{
		}

		private void txtSeedBias_Leave(System.Object sender, System.EventArgs e)
		{
			// Unparsable text keeps the previous SeedBias, and the box shows that value again.
			if (Double.TryParse(txtSeedBias.Text, out double seedTemp)) OwnerTest.SeedBias = seedTemp;
			txtSeedBias.Text = OwnerTest.SeedBias.ToString();
		}

		private void txtBiasSteps_Leave(System.Object sender, System.EventArgs e)
		{
			// Steps are passed on as raw text, for example "50;100", and the box shows whatever
			// the test keeps.
			OwnerTest.BiasSteps = txtBiasSteps.Text;
			txtBiasSteps.Text = OwnerTest.BiasSteps;
		}

		private void txtStepDelay_Validating(System.Object sender, System.ComponentModel.CancelEventArgs e)
		{
			// Setting Cancel on unparsable text keeps focus in the box. Validated, which
			// redisplays the value, runs only after a successful parse.
			if (float.TryParse(txtStepDelay.Text, out float delayTemp)) OwnerTest.StepDelay = delayTemp;
			else e.Cancel = true;
		}

		private void txtStepDelay_Validated(System.Object sender, System.EventArgs e)
		{
			txtStepDelay.Text = OwnerTest.StepDelay.ToString();
		}

		private void txtSoakTime_Validating(System.Object sender, System.ComponentModel.CancelEventArgs e)
		{
			if (float.TryParse(txtSoakTime.Text, out float soakTemp)) OwnerTest.SoakTime = soakTemp;
			else e.Cancel = true;
		}

		private void txtSoakTime_Validated(System.Object sender, System.EventArgs e)
		{
			txtSoakTime.Text = OwnerTest.SoakTime.ToString();
		}

		private void cmbMeasureGain_Leave(System.Object sender, System.EventArgs e)
		{
			// Unparsable text leaves MgTemp at 0. That 0 is still assigned to MaxMeasVolt before
			// Bias is checked again.
			double MgTemp = 0;
			double.TryParse(cmbMeasureGain.Text, out MgTemp);
			OwnerTest.MaxMeasVolt = MgTemp;
			CheckBias();
		}
	}
}
