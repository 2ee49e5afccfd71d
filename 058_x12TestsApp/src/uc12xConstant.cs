/*
 * Provides the settings page for a constant-stress test object held in OwnerTest (a
 * cls12xConstant), and shows that test's result averages and elapsed time. The host calls
 * RunTimeInit first to attach the test and subscribe to its two events. The Load handler then
 * restores the saved parameters, copies every value into the text boxes, check boxes and combos,
 * and attaches change handlers. From then on each edit is written straight back into OwnerTest,
 * and a few bias-range edits also go to the hardware channel on modMain.qst.x12HGA. When the
 * window handle is destroyed, the parameters are stored and the event subscriptions are removed.
 * While "Sync Readers" or "Sync Aux/ELG" is checked, the RB and RC channels follow RA, and the ELG
 * and ELGD channels follow Aux.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Drawing.Imaging ;
using System.Drawing ;

namespace x12TestsApp
{
/// <summary>
/// Implements Quasi97.iQSTUserControl so the host can embed this page, label it and hand it a test
/// through RunTimeInit.
/// </summary>
public class uc12xConstant: System.Windows.Forms.UserControl, Quasi97.iQSTUserControl
	{

	/// <summary>
	/// Set only by RunTimeInit and cleared in OnHandleDestroyed; every handler below dereferences
	/// it, so it must be assigned before Load runs.
	/// </summary>
	public cls12xConstant OwnerTest;
	
/// <summary>
/// Prefix passed with each exception to modMain.ExceptionHandler so the message identifies where it
/// came from.
/// </summary>
private const string ErrModID = "ucSettings6x: ";
		
 // Required by the Windows Form Designer
    private System.ComponentModel.IContainer components;
 // NOTE: The following procedure is required by the Windows Form Designer
 // It can be modified using the Windows Form Designer.  
 // Do not modify it using the code editor.
    public System.Windows.Forms.ToolTip ToolTip1;
    public System.Windows.Forms.CheckBox chkRetuneV;
    public System.Windows.Forms.TextBox txtAuxBiasMax;
    public System.Windows.Forms.TextBox txtReadBiasMin;
    public System.Windows.Forms.TextBox txtAuxBiasMin;
    public System.Windows.Forms.TextBox txtWriteCurrent;
    internal System.Windows.Forms.Label lblStressVWarning;
    internal System.Windows.Forms.Label lblMaxVWarning;
    /// <summary>
    /// Rebound to OwnerTest.colResults[0].Results each time the test raises NewInfoAvailable; its
    /// two columns pick the "Name" and "AVG" properties of each result.
    /// </summary>
    protected System.Windows.Forms.DataGridView grdStats;
    internal System.Windows.Forms.DataGridViewTextBoxColumn ColResultName;
    internal System.Windows.Forms.DataGridViewTextBoxColumn ColAvg;
    public System.Windows.Forms.TextBox txtReadBiasMax;
    public System.Windows.Forms.TextBox txtInterval;
    public System.Windows.Forms.TextBox txtWriteFreq;
    public System.Windows.Forms.TextBox txtClampingVoltage;
    public System.Windows.Forms.PictureBox pnlParams;
    public System.Windows.Forms.Label lblCapField;
    public System.Windows.Forms.Label Label1;
    public System.Windows.Forms.Label Label10;
    /// <summary>
    /// Shows the text the test sends through UpdateElapsedTimeEvent, exactly as sent.
    /// </summary>
    public System.Windows.Forms.Label lblElapsedTime;
    public System.Windows.Forms.Label Label6;
    public System.Windows.Forms.Label Label4;
    public System.Windows.Forms.Label Label3;
    public System.Windows.Forms.Label Label13;
    public System.Windows.Forms.Label Label9;
    public System.Windows.Forms.Label Label11;
    public System.Windows.Forms.Label Label5;
    public System.Windows.Forms.Label Label2;
    public System.Windows.Forms.TextBox txtField;
    public System.Windows.Forms.Button cmdStressOff;
    public System.Windows.Forms.Button cmdRunStress;
    public System.Windows.Forms.TextBox txtReadBiasPercent;
    private System.Windows.Forms.GroupBox groupBox1;
    private System.Windows.Forms.Label label12;
    private System.Windows.Forms.CheckBox chkStressWR;
    private System.Windows.Forms.CheckBox chkStressELGD;
    private System.Windows.Forms.CheckBox chkStressELG;
    private System.Windows.Forms.CheckBox chkStressAux;
    private System.Windows.Forms.CheckBox chkStressRC;
    private System.Windows.Forms.CheckBox chkStressRB;
    private System.Windows.Forms.CheckBox chkStressRA;
    private System.Windows.Forms.Label label26;
    private System.Windows.Forms.TextBox _txtBiasELGD;
    private System.Windows.Forms.TextBox txtBiasELG;
    private System.Windows.Forms.TextBox txtBiasAux;
    private System.Windows.Forms.TextBox txtBiasRC;
    private System.Windows.Forms.TextBox txtBiasRB;
    private System.Windows.Forms.TextBox txtBiasRA;
    private System.Windows.Forms.Label label25;
    private System.Windows.Forms.ComboBox cmbBiasModeELGD;
    private System.Windows.Forms.ComboBox cmbBiasModeELG;
    private System.Windows.Forms.ComboBox cmbBiasModeAux;
    private System.Windows.Forms.ComboBox cmbBiasModeRC;
    private System.Windows.Forms.ComboBox cmbBiasModeRB;
    private System.Windows.Forms.ComboBox cmbBiasModeRA;
    private System.Windows.Forms.ComboBox cmbBiasRangeELGD;
    private System.Windows.Forms.ComboBox cmbBiasRangeELG;
    private System.Windows.Forms.ComboBox cmbBiasRangeAux;
    private System.Windows.Forms.ComboBox cmbBiasRangeRC;
    private System.Windows.Forms.ComboBox cmbBiasRangeRB;
    private System.Windows.Forms.ComboBox cmbBiasRangeRA;
    private System.Windows.Forms.ComboBox cmbElgABC;
    private System.Windows.Forms.CheckBox chkStressGroupWR;
    private System.Windows.Forms.CheckBox chkStressGroupELGD;
    private System.Windows.Forms.CheckBox chkStressGroupELG;
    private System.Windows.Forms.CheckBox chkStressGroupAux;
    private System.Windows.Forms.CheckBox chkStressGroupRC;
    private System.Windows.Forms.CheckBox chkStressGroupRB;
    private System.Windows.Forms.CheckBox chkStressGroupRA;
    private System.Windows.Forms.Label label24;
    private System.Windows.Forms.Label label23;
    private System.Windows.Forms.Label label21;
    private System.Windows.Forms.Label label20;
    private System.Windows.Forms.Label label19;
    private System.Windows.Forms.Label label18;
    private System.Windows.Forms.Label label17;
    private System.Windows.Forms.Label label16;
    private System.Windows.Forms.Label label15;
    private System.Windows.Forms.Label label14;
    private System.Windows.Forms.ComboBox cmbBiasModeWR;
    private System.Windows.Forms.TextBox txtBiasWR;
    private System.Windows.Forms.TextBox txtBiasELGD;
    /// <summary>
    /// The designer creates this box checked and disabled, so reader syncing is on for every load.
    /// </summary>
    private System.Windows.Forms.CheckBox chkSyncReaders;
    private System.Windows.Forms.CheckBox chkSyncAuxElg;
    private System.Windows.Forms.ComboBox CmbBxGain;
    public System.Windows.Forms.CheckBox ChkBxUseBestGain;
    public System.Windows.Forms.Label label7;
    /// <summary>
    /// Rows of display text ("D") and ERange value ("V") for the read channels, built in Load by
    /// FillBiasModeCMB.
    /// </summary>
    private DataTable dtReadBiasModes = new DataTable();
    /// <summary>
    /// Same layout as dtReadBiasModes but filled with the aux-channel range list.
    /// </summary>
    private DataTable dtAuxBiasModes = new DataTable();

/// <summary>
/// Only builds the controls; OwnerTest stays null until the host calls RunTimeInit.
/// </summary>
public uc12xConstant()
	{
	
		 // This call is required by the Windows Form Designer.
		InitializeComponent();
		
	}

   /// <summary>
   /// Swaps the button states, resets the start time and the abort flag, and then asks the test to
   /// start stressing.
   /// </summary>
   private void cmdRunStress_Click(object eventSender, System.EventArgs eventArgs)
		{

			// Disabling Stress ON first stops a second click from starting the test again while it
			// is already running.
			cmdRunStress.Enabled = false;
			cmdStressOff.Enabled = true;

			// Stamped just before RunStress(1) so the stored start time matches the moment
			// stressing was requested.
			OwnerTest.StartDate = DateTime.Now;
			// set abort test to false so storedata will return correct value
			modMain.qst.QuasiParameters.AbortTest = false;

			// The ON button passes 1 and the OFF button passes -1 to the same method.
			OwnerTest.RunStress(1);
		}

   private void cmdStressOff_Click(object eventSender, System.EventArgs eventArgs)
		{
			// The test is stopped before the buttons flip, so if RunStress throws, Stress OFF
			// stays enabled and the user can try again.
			OwnerTest.RunStress(-1);
			cmdStressOff.Enabled = false;
			cmdRunStress.Enabled = true;
		}

	   /// <summary>
	   /// Saves the parameters and detaches from the test's events before the handle goes away, so
	   /// the test no longer calls Invoke on this control.
	   /// </summary>
	   protected override void OnHandleDestroyed(System.EventArgs e)
		{
			//unsubscribe
			if (OwnerTest != null)
			{
			// Storing happens here, at teardown; the edit handlers only change the in-memory
			// values on OwnerTest.
			OwnerTest.StoreParameters();
			OwnerTest.NewInfoAvailable -= Ownertest_NewInfoAvailable; 
			OwnerTest.UpdateElapsedTimeEvent -= OwnerTest_UpdateElapsedTime;
			// Clearing the reference makes a second handle destruction skip this block because of
			// the null check.
			OwnerTest = null; 
			}

			base.OnHandleDestroyed(e);
		}

   private void uc12xConstant_KeyUp(object sender, KeyEventArgs e)
		{
		}

		/// <summary>
		/// Runs after RunTimeInit, because its first line dereferences OwnerTest; all the work sits
		/// inside one try, so a failure at any step skips every later step.
		/// </summary>
		private void frmSettings6x_Load(System.Object eventSender, System.EventArgs eventArgs)
		{
			try
			{
			// Restored before any control is filled, so the boxes show the saved values and not
			// the designer defaults.
			OwnerTest.RestoreParameters();

			// Set Up DropDownData Sources

			foreach (DataTable dt in  new DataTable[] { dtReadBiasModes, dtAuxBiasModes })
				{
					// D carries the display text and V carries the matching ERange value for
					// FillBiasModeCMB.
					dt.Columns.Add("D", typeof(string));
					dt.Columns.Add("V", typeof(x12core.x12BiasSource.ERange));
				}

				FillBiasModeCMB(dtReadBiasModes, true);	
				FillBiasModeCMB(dtAuxBiasModes, false);

				// bind to control values
				txtInterval.Text = OwnerTest.StressTime.ToString() ;
				// The designer already attached the Leave and CheckedChanged handlers, so setting
				// a check box or combo here runs its handler; a text box only writes back when it
				// loses focus.
				txtWriteCurrent.Text = OwnerTest.WriteCurrent.ToString();
				txtWriteFreq.Text = OwnerTest.WriteFrequency.ToString();
				txtClampingVoltage.Text = OwnerTest.ClampingV.ToString();
				txtReadBiasMin.Text = OwnerTest.ReadBiasMin.ToString();
				txtReadBiasMax.Text = OwnerTest.ReadBiasMax.ToString();
				txtAuxBiasMin.Text = OwnerTest.AuxBiasMin.ToString();
				txtAuxBiasMax.Text = OwnerTest.AuxBiasMax.ToString();
				txtReadBiasPercent.Text = OwnerTest.BiasPercent.ToString();
				txtField.Text = OwnerTest.MagneticField.ToString();
				chkRetuneV.Checked = OwnerTest.ReAdjustStressVBias;
				chkStressGroupRA .Checked = OwnerTest.stressGroupRA;
				chkStressGroupRB.Checked = OwnerTest.stressGroupRB;
				chkStressGroupRC.Checked = OwnerTest.stressGroupRC;
				chkStressGroupAux.Checked = OwnerTest.stressGroupAux;
				chkStressGroupELG.Checked = OwnerTest.stressGroupELG;
				chkStressGroupELGD.Checked = OwnerTest.stressGroupELGD;
				chkStressGroupWR.Checked = OwnerTest.stressGroupWR;
			
				// The designer already subscribed these handlers, so after this line each one runs
				// twice per change and repeats the same assignment; the same holds for the other
				// += lines in this method.
				chkStressGroupRA.CheckedChanged += new System.EventHandler(chkStressGroupRA_CheckedChanged);  
		        chkStressGroupRB.CheckedChanged += new System.EventHandler(chkStressGroupRB_CheckedChanged);
		        chkStressGroupRC .CheckedChanged += new System.EventHandler(chkStressGroupRC_CheckedChanged);
		        chkStressGroupAux.CheckedChanged += new System.EventHandler(chkStressGroupAux_CheckedChanged);
		        chkStressGroupELG.CheckedChanged += new System.EventHandler(chkStressGroupELG_CheckedChanged);
		        chkStressGroupELGD.CheckedChanged += new System.EventHandler(chkStressGroupELGD_CheckedChanged);
	chkStressGroupWR.CheckedChanged += new System.EventHandler(chkStressGroupWR_CheckedChanged);
			  // Setting these fires the designer-wired chkStress handlers, which copy the group
			  // box's current tick, already loaded from OwnerTest above, back into the test.
			  chkStressRA.Checked = OwnerTest.stressRA;
			        chkStressRB.Checked  = OwnerTest.stressRB;
			        chkStressRC.Checked = OwnerTest.stressRC;
			        chkStressAux.Checked = OwnerTest.stressAux;
			        chkStressELG.Checked = OwnerTest.stressELG;
			        chkStressELGD.Checked = OwnerTest.stressELGD;
			        chkStressWR.Checked = OwnerTest.stressWR;
			     // Group boxes start disabled in the designer; only channels whose stress flag is
			     // on get their group box enabled here.
			     if(chkStressRA.Checked) {  chkStressGroupRA.Enabled = true;       }
			        if(chkStressRB.Checked ) {  chkStressGroupRB.Enabled =true;}
			        if(chkStressRC.Checked) {chkStressGroupRC.Enabled= true;}
			        if(chkStressAux.Checked) {chkStressGroupAux.Enabled= true;}
					if(chkStressELG.Checked) {chkStressGroupELG.Enabled = true;}
			        if(chkStressELGD.Checked) {chkStressGroupELGD .Enabled = true;}
			        if(chkStressWR.Checked) 
			        {chkStressGroupWR.Enabled = true;}
			       
			chkStressRA.CheckedChanged += new System.EventHandler(chkStressRA_CheckedChanged);
		        chkStressRB.CheckedChanged += new System.EventHandler(chkStressRB_CheckedChanged);
		        chkStressRC .CheckedChanged += new System.EventHandler(chkStressRC_CheckedChanged);
		        chkStressAux.CheckedChanged += new System.EventHandler(chkStressAux_CheckedChanged);
		        chkStressELG.CheckedChanged += new System.EventHandler(chkStressELG_CheckedChanged);
		        chkStressELGD.CheckedChanged += new System.EventHandler(chkStressELGD_CheckedChanged);
			chkStressWR.CheckedChanged += new System.EventHandler(chkStressWR_CheckedChanged);
			// The combo lists A, B, C at indexes 0 to 2 while ElgDevice counts from 1: a device
			// value of 2 selects index 1, "B", and cmbElgABC_SelectedIndexChanged adds the 1 back.
			cmbElgABC.SelectedIndex  = (int)OwnerTest.ElgDevice-1;
			        // Ranges are set before modes on purpose: a range of index 0 makes its handler
			        // force the mode combo to index 1 and store that in the test, and the mode
			        // lines below then read that value back.
			        cmbBiasRangeRA.SelectedIndex = (int)OwnerTest.biasRangeRA;
			        cmbBiasRangeRB.SelectedIndex =  (int)OwnerTest.biasRangeRB;
			        cmbBiasRangeRC.SelectedIndex = (int)OwnerTest.biasRangeRC;
			        cmbBiasRangeAux.SelectedIndex = (int)OwnerTest.biasRangeAux;
			        cmbBiasRangeELG.SelectedIndex = (int)OwnerTest.biasRangeELG;
			        cmbBiasRangeELGD.SelectedIndex = (int)OwnerTest.biasRangeELGD;
				cmbElgABC.SelectedIndexChanged +=new System.EventHandler(cmbElgABC_SelectedIndexChanged ) ;
			cmbBiasRangeRA.SelectedIndexChanged += new System.EventHandler(cmbBiasRangeRA_SelectedIndexChanged);  
		        cmbBiasRangeRB.SelectedIndexChanged += new System.EventHandler(cmbBiasRangeRB_SelectedIndexChanged);
		        cmbBiasRangeRC .SelectedIndexChanged += new System.EventHandler(cmbBiasRangeRC_SelectedIndexChanged);
		        cmbBiasRangeAux.SelectedIndexChanged += new System.EventHandler(cmbBiasRangeAux_SelectedIndexChanged);
		        cmbBiasRangeELG.SelectedIndexChanged += new System.EventHandler(cmbBiasRangeELG_SelectedIndexChanged);
			  cmbBiasRangeELGD.SelectedIndexChanged += new System.EventHandler(cmbBiasRangeELGD_SelectedIndexChanged);
			        // Each combo index is cast straight to and from eBiasUnits, so the item order
			        // mA, mV, mW has to stay in step with that enum.
			        cmbBiasModeRA.SelectedIndex  = (int)OwnerTest.BiasModeRA;
			        cmbBiasModeRB.SelectedIndex = (int)OwnerTest.BiasModeRB;
			        cmbBiasModeRC.SelectedIndex = (int)OwnerTest.BiasModeRC;
			        cmbBiasModeAux.SelectedIndex = (int)OwnerTest.BiasModeAux ;
			        cmbBiasModeELG.SelectedIndex  = (int)OwnerTest.BiasModeELG;
			        cmbBiasModeELGD.SelectedIndex  = (int)OwnerTest.BiasModeELGD;
			        // The writer channel has a single "mA" item and is disabled in the designer,
			        // so index 0 is the only choice.
			        cmbBiasModeWR.SelectedIndex = 0 ;

			cmbBiasModeRA.SelectedIndexChanged += new System.EventHandler(cmbBiasModeRA_SelectedIndexChanged);  
		    cmbBiasModeRB.SelectedIndexChanged += new System.EventHandler(cmbBiasModeRB_SelectedIndexChanged);
		    cmbBiasModeRC .SelectedIndexChanged += new System.EventHandler(cmbBiasModeRC_SelectedIndexChanged);
		    cmbBiasModeAux .SelectedIndexChanged += new System.EventHandler(cmbBiasModeAux_SelectedIndexChanged);
		    cmbBiasModeELG.SelectedIndexChanged += new System.EventHandler(cmbBiasModeELG_SelectedIndexChanged);
			cmbBiasModeELGD.SelectedIndexChanged += new System.EventHandler(cmbBiasModeELGD_SelectedIndexChanged);
	        
			       // Bias values are written with the current culture, and the float.Parse calls
			       // below read them back in the same culture.
			       txtBiasRA.Text = OwnerTest.BiasRA.ToString();
			       txtBiasRB.Text  = OwnerTest.BiasRB.ToString();
			        txtBiasRC.Text  = OwnerTest.BiasRC.ToString();
			        txtBiasAux.Text  = OwnerTest.BiasAux.ToString();
			        txtBiasELG .Text = OwnerTest.BiasELG.ToString();
			        txtBiasELGD.Text  = OwnerTest.BiasELGD.ToString();
			       txtBiasWR.Text  = OwnerTest.BiasWR.ToString();
			         
			       txtBiasRA.Leave += new System.EventHandler(txtBiasRA_Leave);  
		        txtBiasRB.Leave += new System.EventHandler(txtBiasRB_Leave);
		        txtBiasRC .Leave += new System.EventHandler(txtBiasRC_Leave);
		        txtBiasAux.Leave += new System.EventHandler(txtBiasAux_Leave);
		        txtBiasELG.Leave += new System.EventHandler(txtBiasELG_Leave);
			    txtBiasELGD.Leave += new System.EventHandler(txtBiasELGD_Leave);
				txtBiasWR.Leave += new System.EventHandler(txtBiasWR_Leave);
    	
				// The designer sets chkSyncReaders.Checked before subscribing its handler, so the
				// handler never ran for that initial tick; this block does the same copy that
				// chkSyncReaders_CheckedChanged would have done.
				if(chkSyncReaders.Checked)
			        {cmbBiasRangeRB.Enabled = false;
			            cmbBiasRangeRC.Enabled = false; 
			             
			             cmbBiasModeRB .Enabled = false ;
			             cmbBiasModeRC.Enabled = false;
			            
			             txtBiasRB.Enabled = false ;
			             txtBiasRC .Enabled = false;
			             
				
			            // txtBiasRA.Text was just written from BiasRA.ToString(), so parsing it
			            // returns the RA value.
			            OwnerTest.BiasRB = float.Parse(txtBiasRA.Text);
			            txtBiasRB.Text = OwnerTest.BiasRB.ToString();
			            
				OwnerTest.BiasRC = float.Parse(txtBiasRA.Text);
			            txtBiasRC.Text = OwnerTest.BiasRC.ToString();
			            
			            // Only OwnerTest takes RA's range and mode here; the RB and RC combos keep
			            // whatever index was loaded for them.
			            OwnerTest.biasRangeRC = (x12core.x12BiasSource.ERange)cmbBiasRangeRA.SelectedIndex;
			            OwnerTest.biasRangeRB = (x12core.x12BiasSource.ERange)cmbBiasRangeRA.SelectedIndex;
			             OwnerTest.BiasModeRB = (cls12xConstant.eBiasUnits)cmbBiasModeRA.SelectedIndex ;
			               OwnerTest.BiasModeRC = (cls12xConstant.eBiasUnits)cmbBiasModeRA.SelectedIndex ;
			       }
				   // The index maps to the list "3000", "1000", "300", "100", "6500";
				   // CmbBxGain_SelectedIndexChanged stores it back as a short.
				   CmbBxGain.SelectedIndex = OwnerTest.ResistanceGain;
				   ChkBxUseBestGain.Checked = OwnerTest.boolUseBestResGain;
        
				// Shows the test as "TestID.UserName".
				this.Text = OwnerTest.TestID + "." + OwnerTest.UserName;
				// Called only here, so the two warning labels reflect the RA and Aux ranges that
				// were in effect when the page loaded.
				updateMaxVWarning();
			
    }
    catch (Exception e)
		{
	// Reports the exception under the step name "Load" with this control's prefix; it is not
	// rethrown, so the page stays open partly filled.
	modMain.ExceptionHandler("Load", e, ErrModID);
		}
	}

		/// <summary>
		/// Clears ds and adds five rows of text and ERange value 0 to 4, one list for read channels
		/// and one for aux channels; clearing first means a repeat call does not duplicate rows.
		/// </summary>
		public void FillBiasModeCMB(DataTable ds, bool forRead)
        {
            ds.Rows.Clear();
            // The aux list returns early; the read list below differs only in the current steps
            // after the 5000mV entry.
            if(!forRead) 
            {
                ds.Rows.Add(new object[] { "5000mV", (x12core.x12BiasSource.ERange)0 });
                ds.Rows.Add(new object[] { "10mA", (x12core.x12BiasSource.ERange)1 });
                ds.Rows.Add(new object[] { "20mA", (x12core.x12BiasSource.ERange)2 });
                ds.Rows.Add(new object[] { "500mA", (x12core.x12BiasSource.ERange)3 });
                ds.Rows.Add(new object[] { "100mA", (x12core.x12BiasSource.ERange)4 });
                return;
            }
                 
            ds.Rows.Add(new object[] { "5000mV", (x12core.x12BiasSource.ERange)0 });
            ds.Rows.Add(new object[] { "2mA", (x12core.x12BiasSource.ERange)1 });
            ds.Rows.Add(new object[] { "4mA", (x12core.x12BiasSource.ERange)2 });
            ds.Rows.Add(new object[] { "10mA", (x12core.x12BiasSource.ERange)3 });
            ds.Rows.Add(new object[] { "20mA", (x12core.x12BiasSource.ERange)4 });
        }
        /// <summary>
        /// Each Leave handler parses the text with the current culture, stores it, then writes the
        /// stored value back so the box shows the normalized number; "0.30" comes back as "0.3".
        /// Empty or non-numeric text keeps the stored value.
        /// </summary>
        private void txtAuxBiasMax_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtAuxBiasMax.Text, out float value)) OwnerTest.AuxBiasMax = value;
			txtAuxBiasMax.Text = OwnerTest.AuxBiasMax.ToString();
		}

		private void txtAuxBiasMin_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtAuxBiasMin.Text, out float value)) OwnerTest.AuxBiasMin = value;
			txtAuxBiasMin.Text = OwnerTest.AuxBiasMin.ToString();
		}

		private void txtClampingVoltage_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtClampingVoltage.Text, out float value)) OwnerTest.ClampingV = value;
			txtClampingVoltage.Text = OwnerTest.ClampingV.ToString();
		}

		private void txtField_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtField.Text, out float value)) OwnerTest.MagneticField = value;
			txtField.Text = OwnerTest.MagneticField.ToString();
		}

		private void txtInterval_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtInterval.Text, out float value)) OwnerTest.StressTime = value;
			txtInterval.Text = OwnerTest.StressTime.ToString();
		}

		private void txtReadBiasMax_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtReadBiasMax.Text, out float value)) OwnerTest.ReadBiasMax = value;
			txtReadBiasMax.Text = OwnerTest.ReadBiasMax.ToString();
		}

		private void txtReadBiasMin_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtReadBiasMin.Text, out float value)) OwnerTest.ReadBiasMin = value;
			txtReadBiasMin.Text = OwnerTest.ReadBiasMin.ToString();
		}

		private void txtReadBiasPercent_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtReadBiasPercent.Text, out float value)) OwnerTest.BiasPercent = value;
			txtReadBiasPercent.Text = OwnerTest.BiasPercent.ToString();
		}

		private void txtWriteCurrent_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtWriteCurrent.Text, out float value)) OwnerTest.WriteCurrent = value;
			txtWriteCurrent.Text = OwnerTest.WriteCurrent.ToString();
		}

		private void txtWriteFreq_Leave(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (float.TryParse(txtWriteFreq.Text, out float value)) OwnerTest.WriteFrequency = value;
			txtWriteFreq.Text = OwnerTest.WriteFrequency.ToString();
		}

/// <summary>
/// Delegate slot required by the host interface; it is stored only and never invoked here.
/// </summary>
public MethodInvoker Activate
	{
		get;set;
	}

	/// <summary>
	/// This page has no chart, so callers always get null whatever size they ask for.
	/// </summary>
	public Image GetChart(int SizeXmm, int SizeYmm)
	{
		return null;
	}

      /// <summary>
      /// Both labels return the same test ID and setup text.
      /// </summary>
      public string LongLabel { get { return OwnerTest.TestIDandSetup;} }

      public string ShortLabel { get { return OwnerTest.TestIDandSetup;} }

	/// <summary>
	/// The host embeds the control itself as its menu page.
	/// </summary>
	public UserControl MenuPTR { get { return this;} }

	public string OwnerTestKey
	{
		get;set;
	}

	/// <summary>
	/// Result picking is accepted and ignored.
	/// </summary>
	public void PickResult(short rsidx)
	{
	}

	/// <summary>
	/// Must run before Load; the cast throws InvalidCastException if the host hands over a test of
	/// another type.
	/// </summary>
	public void RunTimeInit(ref Quasi97.clsQSTTestNET lOwnerTest)
	{
      OwnerTestKey = lOwnerTest.Key;
      OwnerTest = (cls12xConstant)lOwnerTest;
	// These two subscriptions are removed in OnHandleDestroyed; calling RunTimeInit twice without
	// a teardown would subscribe twice.
	OwnerTest.NewInfoAvailable +=Ownertest_NewInfoAvailable ; 
	OwnerTest.UpdateElapsedTimeEvent += OwnerTest_UpdateElapsedTime;
    
}

        /// <summary>
        /// The test may raise this event off the UI thread; Invoke re-enters the same method on the
        /// UI thread and blocks the caller until the grid is rebound.
        /// </summary>
        private  void Ownertest_NewInfoAvailable()
        {
		if(this.InvokeRequired)
		{	this.Invoke(new MethodInvoker(Ownertest_NewInfoAvailable)); return;}
		
         // Only the first result collection is shown.
         grdStats.DataSource = OwnerTest.colResults[0].Results;   

		} 

		/// <summary>
		/// Marshals onto the UI thread the same way, passing sender and text through unchanged.
		/// </summary>
		private void OwnerTest_UpdateElapsedTime(object sender, string p1)
		{
			if(this.InvokeRequired)
			{	this.Invoke(new Action<object, string>(OwnerTest_UpdateElapsedTime), sender, p1); return;}
			lblElapsedTime.Text = p1;
		}
			
        /// <summary>
        /// A warning shows when a range is anything other than index 0, the "5000mV" entry: RA
        /// shows "(Max 2V)" and Aux shows "(Max 5V)".
        /// </summary>
        private void updateMaxVWarning()
        {
			lblStressVWarning.Visible = Convert.ToInt16(OwnerTest.biasRangeRA) != 0;
			lblMaxVWarning.Visible = (int)OwnerTest.biasRangeAux != 0;
            lblStressVWarning.Text = "(Max 2V)";
			lblMaxVWarning.Text = "(Max 5V)";
        }
        private void chkRetuneV_CheckedChanged(object sender, EventArgs e)
        {
            OwnerTest.ReAdjustStressVBias = chkRetuneV.Checked;
        }

        /// <summary>
        /// Checking disables the RB and RC inputs and copies RA's bias, range and mode into the
        /// test for both; unchecking re-enables the inputs but leaves the copied values in place.
        /// </summary>
        private void chkSyncReaders_CheckedChanged(object sender, EventArgs e)
        {
          if(chkSyncReaders.Checked)
			{cmbBiasRangeRB.Enabled = false;
				cmbBiasRangeRC.Enabled = false; 
				 
				 cmbBiasModeRB .Enabled = false ;
				 cmbBiasModeRC.Enabled = false;
				
				 txtBiasRB.Enabled = false ;
				 txtBiasRC .Enabled = false;
				 
	             
				// txtBiasRA holds the normalized value written by its Leave handler or by Load, so
				// this parse reads RA's current bias.
				OwnerTest.BiasRB = float.Parse(txtBiasRA.Text);
                txtBiasRB.Text = OwnerTest.BiasRB.ToString();
                
	            OwnerTest.BiasRC = float.Parse(txtBiasRA.Text);
                txtBiasRC.Text = OwnerTest.BiasRC.ToString();
                
				// The RB and RC range and mode combos are not moved here, so while syncing they
				// can show a different choice from the one stored in the test.
				OwnerTest.biasRangeRC = (x12core.x12BiasSource.ERange)cmbBiasRangeRA.SelectedIndex;
				OwnerTest.biasRangeRB = (x12core.x12BiasSource.ERange)cmbBiasRangeRA.SelectedIndex;
				 OwnerTest.BiasModeRB = (cls12xConstant.eBiasUnits)cmbBiasModeRA.SelectedIndex ;
                   OwnerTest.BiasModeRC = (cls12xConstant.eBiasUnits)cmbBiasModeRA.SelectedIndex ;
		   }
			else
			{ cmbBiasRangeRB.Enabled = true;
				cmbBiasRangeRC.Enabled = true; 
				 
				 cmbBiasModeRB .Enabled = true ;
				 cmbBiasModeRC.Enabled = true;
				
				 txtBiasRB.Enabled = true ;
				 txtBiasRC .Enabled = true;
				 
			}
		}

        /// <summary>
        /// Same as reader syncing, with Aux as the source and ELG and ELGD following it; the
        /// designer leaves this box unchecked and Load has no matching block, so this runs only
        /// when the user ticks it.
        /// </summary>
        private void chkSyncAuxElg_CheckedChanged(object sender, EventArgs e)
        {
          if(chkSyncAuxElg.Checked)
			{cmbBiasRangeELG.Enabled = false;
				cmbBiasRangeELGD.Enabled = false; 
				 
				 cmbBiasModeELG .Enabled = false ;
				 cmbBiasModeELGD.Enabled = false;
				
				 txtBiasELG.Enabled = false ;
				 txtBiasELGD .Enabled = false;
				 
	             
				OwnerTest.BiasELG = float.Parse(txtBiasAux.Text);
                txtBiasELG.Text = OwnerTest.BiasELG.ToString();
                
	            OwnerTest.BiasELGD = float.Parse(txtBiasAux.Text);
                txtBiasELGD.Text = OwnerTest.BiasELGD.ToString();
                
				OwnerTest.biasRangeELG = (x12core.x12BiasSource.ERange)cmbBiasRangeAux.SelectedIndex;
				OwnerTest.biasRangeELGD = (x12core.x12BiasSource.ERange)cmbBiasRangeAux.SelectedIndex;
				 OwnerTest.BiasModeELG = (cls12xConstant.eBiasUnits)cmbBiasModeAux.SelectedIndex ;
                   OwnerTest.BiasModeELGD = (cls12xConstant.eBiasUnits)cmbBiasModeAux.SelectedIndex ;
		   }
			else
			{ cmbBiasRangeELG.Enabled = true;
				cmbBiasRangeELGD.Enabled = true; 
				 
				 cmbBiasModeELG .Enabled = true ;
				 cmbBiasModeELGD.Enabled = true;
				
				 txtBiasELG.Enabled = true ;
				 txtBiasELGD .Enabled = true;
				 
			}
		}
				private void chkStressGroupRA_CheckedChanged(System.Object sender, System.EventArgs e)
		{ OwnerTest.stressGroupRA = chkStressGroupRA.Checked;  }
		        private void chkStressGroupRB_CheckedChanged(System.Object sender, System.EventArgs e)
		{ OwnerTest.stressGroupRB = chkStressGroupRB.Checked;  }
		        private void chkStressGroupRC_CheckedChanged(System.Object sender, System.EventArgs e)
		{ OwnerTest.stressGroupRC = chkStressGroupRC.Checked;  }
		        private void chkStressGroupAux_CheckedChanged(System.Object sender, System.EventArgs e)
		{ OwnerTest.stressGroupAux = chkStressGroupAux.Checked;  }
		        private void chkStressGroupELG_CheckedChanged(System.Object sender, System.EventArgs e)
		{ OwnerTest.stressGroupELG = chkStressGroupELG.Checked;  }
		        private void chkStressGroupELGD_CheckedChanged(System.Object sender, System.EventArgs e)
		{ OwnerTest.stressGroupELGD = chkStressGroupELGD.Checked;  }
		        private void chkStressGroupWR_CheckedChanged(System.Object sender, System.EventArgs e)
		{ OwnerTest.stressGroupWR = chkStressGroupWR.Checked;  }
		        /// <summary>
		        /// Turning stress on enables the group box and copies its current tick into the
		        /// test; turning it off forces the test's group flag to false but leaves the tick,
		        /// so re-enabling restores the user's earlier choice.
		        /// </summary>
		        private void chkStressRA_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.stressRA  = chkStressRA.Checked;  
			if( chkStressRA.Checked)
			{ chkStressGroupRA.Enabled = true;  
			OwnerTest.stressGroupRA = chkStressGroupRA.Checked ; }
			else
			{ chkStressGroupRA.Enabled = false ;  
			OwnerTest.stressGroupRA = false ; }
		}
		        private void chkStressRB_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.stressRB = chkStressRB.Checked;  
			if( chkStressRB.Checked)
			{ chkStressGroupRB.Enabled = true;  
			OwnerTest.stressGroupRB = chkStressGroupRB.Checked ; }
			else
			{ chkStressGroupRB.Enabled = false ;  
			OwnerTest.stressGroupRB = false ; }
		}
		        private void chkStressRC_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.stressRC = chkStressRC.Checked;  
			if( chkStressRC.Checked)
			{ chkStressGroupRC.Enabled = true;  
			OwnerTest.stressGroupRC = chkStressGroupRC.Checked ; }
			else
			{ chkStressGroupRC.Enabled = false ;  
			OwnerTest.stressGroupRC = false ; }
		}
		        private void chkStressAux_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.stressAux = chkStressAux.Checked;  
			if( chkStressAux.Checked)
			{ chkStressGroupAux.Enabled = true;  
			OwnerTest.stressGroupAux = chkStressGroupAux.Checked ; }
			else
			{ chkStressGroupAux.Enabled = false ;  
			OwnerTest.stressGroupAux = false ; }
		}
		        private void chkStressELG_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.stressELG = chkStressELG.Checked;  
			if( chkStressELG.Checked)
			{ chkStressGroupELG.Enabled = true;  
			OwnerTest.stressGroupELG = chkStressGroupELG.Checked ; }
			else
			{ chkStressGroupELG.Enabled = false ;  
			OwnerTest.stressGroupELG = false ; }
		}
		        private void chkStressELGD_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.stressELGD = chkStressELGD.Checked;  
			if( chkStressELGD.Checked)
			{ chkStressGroupELGD.Enabled = true;  
			OwnerTest.stressGroupELGD = chkStressGroupELGD.Checked ; }
			else
			{ chkStressGroupELGD.Enabled = false ;  
			OwnerTest.stressGroupELGD = false ; }
		}
				private void chkStressWR_CheckedChanged(System.Object sender, System.EventArgs e)
		{
				OwnerTest.stressWR = chkStressWR.Checked;  
			if( chkStressWR.Checked)
			{ chkStressGroupWR.Enabled = true;  
			OwnerTest.stressGroupWR = chkStressGroupWR.Checked ; }
			else
			{ chkStressGroupWR.Enabled = false ;  
			OwnerTest.stressGroupWR = false ; }
		}

			/// <summary>
			/// Converts the zero-based index back to the one-based device value: index 0, "A",
			/// stores 1.
			/// </summary>
			private void cmbElgABC_SelectedIndexChanged(System.Object sender, System.EventArgs e)
			{ OwnerTest.ElgDevice = (cls12xConstant.ELGpins)(cmbElgABC.SelectedIndex+1) ;  }

			   /// <summary>
			   /// The only range handler that writes to the hardware channel at once, and the only
			   /// one that also drives RB and RC while syncing.
			   /// </summary>
			   private void cmbBiasRangeRA_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        { OwnerTest.biasRangeRA = (x12core.x12BiasSource.ERange)cmbBiasRangeRA.SelectedIndex ;
				modMain.qst.x12HGA.RA_CH.BiasRange = (short)OwnerTest.biasRangeRA;
		// Range index 0 is "5000mV", so the mode is forced to index 1, "mV", and locked; picking
		// "2 mA" unlocks it and keeps the mV selection until the user changes it.
		if(cmbBiasRangeRA.SelectedIndex == 0 ) {
                                        // Setting the index fires
                                        // cmbBiasModeRA_SelectedIndexChanged, which stores the
                                        // forced mode in the test and, while syncing, in RB and
                                        // RC.
                                        cmbBiasModeRA.SelectedIndex = 1; 
                                        cmbBiasModeRA.Enabled = false; }
             else 
                 {cmbBiasModeRA .Enabled = true;}
                              // Sync pushes RA's range into the test and the hardware for RB and
                              // RC, but their range combos are not updated.
                              if (chkSyncReaders.Checked) 
                               { OwnerTest.biasRangeRB = (x12core.x12BiasSource.ERange)cmbBiasRangeRA.SelectedIndex;
                                                     modMain.qst.x12HGA.RB_CH.BiasRange = (short)OwnerTest.biasRangeRB ;
				   OwnerTest.biasRangeRC = (x12core.x12BiasSource.ERange)cmbBiasRangeRA.SelectedIndex;
			                modMain.qst.x12HGA.RC_CH.BiasRange = (short)OwnerTest.biasRangeRC ;}
	}
        /// <summary>
        /// Same forcing rule as RA, but the new range is stored only in the test, not on the
        /// hardware channel.
        /// </summary>
        private void cmbBiasRangeRB_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.biasRangeRB = (x12core.x12BiasSource.ERange)cmbBiasRangeRB.SelectedIndex ;
    if(cmbBiasRangeRB.SelectedIndex == 0 ) {
                                        cmbBiasModeRB.SelectedIndex = 1; 
                                        cmbBiasModeRB.Enabled = false; }
             else 
                 {cmbBiasModeRB .Enabled = true;}
			
	}
        		private void cmbBiasRangeRC_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.biasRangeRC = (x12core.x12BiasSource.ERange)cmbBiasRangeRC.SelectedIndex ;
			 if(cmbBiasRangeRC.SelectedIndex == 0 ) {
                                        cmbBiasModeRC.SelectedIndex = 1; 
                                        cmbBiasModeRC.Enabled = false; }
             else 
                 {cmbBiasModeRC .Enabled = true;}

    }
        /// <summary>
        /// The aux ranges lock the mode the same way; lblMaxVWarning is not refreshed here.
        /// </summary>
        private void cmbBiasRangeAux_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.biasRangeAux = (x12core.x12BiasSource.ERange)cmbBiasRangeAux.SelectedIndex ;
			 if(cmbBiasRangeAux.SelectedIndex == 0 ) {
                                        cmbBiasModeAux.SelectedIndex = 1; 
                                        cmbBiasModeAux.Enabled = false; }
             else 
                 {cmbBiasModeAux .Enabled = true;}

   
	}
        private void cmbBiasRangeELG_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.biasRangeELG = (x12core.x12BiasSource.ERange)cmbBiasRangeELG.SelectedIndex ;
			 if(cmbBiasRangeELG.SelectedIndex == 0 ) {
                                        cmbBiasModeELG.SelectedIndex = 1; 
                                        cmbBiasModeELG.Enabled = false; }
             else 
                 {cmbBiasModeELG .Enabled = true;}

    }
        private void cmbBiasRangeELGD_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.biasRangeELGD = (x12core.x12BiasSource.ERange)cmbBiasRangeELGD.SelectedIndex ;
			 if(cmbBiasRangeELGD.SelectedIndex == 0 ) {
                                        cmbBiasModeELGD.SelectedIndex = 1; 
                                        cmbBiasModeELGD.Enabled = false; }
             else 
                 {cmbBiasModeELGD .Enabled = true;}

    }
        /// <summary>
        /// While syncing, RB and RC take RA's unit in the test; their own combos are disabled and
        /// are not moved.
        /// </summary>
        private void cmbBiasModeRA_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{
			OwnerTest.BiasModeRA = (cls12xConstant.eBiasUnits)cmbBiasModeRA.SelectedIndex ;
     if (chkSyncReaders.Checked) 
                               { 
                                    OwnerTest.BiasModeRB = (cls12xConstant.eBiasUnits)cmbBiasModeRA.SelectedIndex ;
                                       OwnerTest.BiasModeRC = (cls12xConstant.eBiasUnits)cmbBiasModeRA.SelectedIndex ;
								   }

	}
        private void cmbBiasModeRB_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.BiasModeRB = (cls12xConstant.eBiasUnits)cmbBiasModeRB.SelectedIndex ; }
        		private void cmbBiasModeRC_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.BiasModeRC = (cls12xConstant.eBiasUnits)cmbBiasModeRC.SelectedIndex ; }
        		private void cmbBiasModeAux_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.BiasModeAux = (cls12xConstant.eBiasUnits)cmbBiasModeAux.SelectedIndex ; }
        		private void cmbBiasModeELG_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.BiasModeELG = (cls12xConstant.eBiasUnits)cmbBiasModeELG.SelectedIndex ; }
        		private void cmbBiasModeELGD_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{OwnerTest.BiasModeELGD = (cls12xConstant.eBiasUnits)cmbBiasModeELGD.SelectedIndex ; }
        /// <summary>
        /// After normalizing, the box holds BiasRA.ToString(), so the following float.Parse reads
        /// RA's stored value even when the typed text was rejected.
        /// </summary>
        private void txtBiasRA_Leave(System.Object sender, System.EventArgs e)
		{ if (float.TryParse(txtBiasRA.Text, out float value)) OwnerTest.BiasRA = value;
			txtBiasRA.Text = OwnerTest.BiasRA.ToString();
			 if (chkSyncReaders.Checked) 
                               { 
		OwnerTest.BiasRB = float.Parse(txtBiasRA.Text);
			txtBiasRB.Text = OwnerTest.BiasRB.ToString();
			OwnerTest.BiasRC = float.Parse(txtBiasRA.Text);
			txtBiasRC.Text = OwnerTest.BiasRC.ToString();}
     }
        private void txtBiasRB_Leave(System.Object sender, System.EventArgs e)
		{if (float.TryParse(txtBiasRB.Text, out float value)) OwnerTest.BiasRB = value;
			txtBiasRB.Text = OwnerTest.BiasRB.ToString(); }
        private void txtBiasRC_Leave(System.Object sender, System.EventArgs e)
		{if (float.TryParse(txtBiasRC.Text, out float value)) OwnerTest.BiasRC = value;
			txtBiasRC.Text = OwnerTest.BiasRC.ToString();}
        private void txtBiasAux_Leave(System.Object sender, System.EventArgs e)
		{if (float.TryParse(txtBiasAux.Text, out float value)) OwnerTest.BiasAux = value;
			txtBiasAux.Text = OwnerTest.BiasAux.ToString();}
        private void txtBiasELG_Leave(System.Object sender, System.EventArgs e)
		{if (float.TryParse(txtBiasELG.Text, out float value)) OwnerTest.BiasELG = value;
			txtBiasELG.Text = OwnerTest.BiasELG.ToString();}
        private void txtBiasELGD_Leave(System.Object sender, System.EventArgs e)
		{if (float.TryParse(txtBiasELGD.Text, out float value)) OwnerTest.BiasELGD = value;
			txtBiasELGD.Text = OwnerTest.BiasELGD.ToString();}
		private void txtBiasWR_Leave(System.Object sender, System.EventArgs e)
		{if (float.TryParse(txtBiasWR.Text, out float value)) OwnerTest.BiasWR = value;
		txtBiasWR.Text = OwnerTest.BiasWR.ToString();}

		/// <summary>
		/// Stores the position in the list ("3000", "1000", "300", "100", "6500"), not the number
		/// shown; for example "300" stores 2.
		/// </summary>
		private void CmbBxGain_SelectedIndexChanged(System.Object sender, System.EventArgs e)
		{
		OwnerTest.ResistanceGain =(short) CmbBxGain.SelectedIndex;
		}

	
		private void ChkBxUseBestGain_CheckedChanged(object sender, EventArgs e)
		{
		OwnerTest.boolUseBestResGain = ChkBxUseBestGain.Checked;
		}
		/// <summary>
		/// Disposes the designer container, which holds the tooltip, before the base class tears
		/// down the child controls.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Runs from the constructor, before OwnerTest is set; it creates the controls, fills the
		/// fixed combo lists and subscribes the edit handlers that later changes, including those
		/// made in Load, trigger.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
			this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.chkRetuneV = new System.Windows.Forms.CheckBox();
			this.ChkBxUseBestGain = new System.Windows.Forms.CheckBox();
			this.txtAuxBiasMax = new System.Windows.Forms.TextBox();
			this.txtReadBiasMin = new System.Windows.Forms.TextBox();
			this.txtAuxBiasMin = new System.Windows.Forms.TextBox();
			this.txtWriteCurrent = new System.Windows.Forms.TextBox();
			this.lblStressVWarning = new System.Windows.Forms.Label();
			this.lblMaxVWarning = new System.Windows.Forms.Label();
			this.grdStats = new System.Windows.Forms.DataGridView();
			this.ColResultName = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.ColAvg = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.txtReadBiasMax = new System.Windows.Forms.TextBox();
			this.txtInterval = new System.Windows.Forms.TextBox();
			this.txtWriteFreq = new System.Windows.Forms.TextBox();
			this.txtClampingVoltage = new System.Windows.Forms.TextBox();
			this.pnlParams = new System.Windows.Forms.PictureBox();
			this.lblCapField = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.Label10 = new System.Windows.Forms.Label();
			this.lblElapsedTime = new System.Windows.Forms.Label();
			this.Label6 = new System.Windows.Forms.Label();
			this.Label4 = new System.Windows.Forms.Label();
			this.Label3 = new System.Windows.Forms.Label();
			this.Label13 = new System.Windows.Forms.Label();
			this.Label9 = new System.Windows.Forms.Label();
			this.Label11 = new System.Windows.Forms.Label();
			this.Label5 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.txtField = new System.Windows.Forms.TextBox();
			this.cmdStressOff = new System.Windows.Forms.Button();
			this.cmdRunStress = new System.Windows.Forms.Button();
			this.txtReadBiasPercent = new System.Windows.Forms.TextBox();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.chkSyncAuxElg = new System.Windows.Forms.CheckBox();
			this.cmbBiasModeWR = new System.Windows.Forms.ComboBox();
			this.chkSyncReaders = new System.Windows.Forms.CheckBox();
			this.txtBiasWR = new System.Windows.Forms.TextBox();
			this.txtBiasELGD = new System.Windows.Forms.TextBox();
			this.chkStressWR = new System.Windows.Forms.CheckBox();
			this.chkStressELGD = new System.Windows.Forms.CheckBox();
			this.chkStressELG = new System.Windows.Forms.CheckBox();
			this.chkStressAux = new System.Windows.Forms.CheckBox();
			this.chkStressRC = new System.Windows.Forms.CheckBox();
			this.chkStressRB = new System.Windows.Forms.CheckBox();
			this.chkStressRA = new System.Windows.Forms.CheckBox();
			this.label26 = new System.Windows.Forms.Label();
			this._txtBiasELGD = new System.Windows.Forms.TextBox();
			this.txtBiasELG = new System.Windows.Forms.TextBox();
			this.txtBiasAux = new System.Windows.Forms.TextBox();
			this.txtBiasRC = new System.Windows.Forms.TextBox();
			this.txtBiasRB = new System.Windows.Forms.TextBox();
			this.txtBiasRA = new System.Windows.Forms.TextBox();
			this.label25 = new System.Windows.Forms.Label();
			this.cmbBiasModeELGD = new System.Windows.Forms.ComboBox();
			this.cmbBiasModeELG = new System.Windows.Forms.ComboBox();
			this.cmbBiasModeAux = new System.Windows.Forms.ComboBox();
			this.cmbBiasModeRC = new System.Windows.Forms.ComboBox();
			this.cmbBiasModeRB = new System.Windows.Forms.ComboBox();
			this.cmbBiasModeRA = new System.Windows.Forms.ComboBox();
			this.cmbBiasRangeELGD = new System.Windows.Forms.ComboBox();
			this.cmbBiasRangeELG = new System.Windows.Forms.ComboBox();
			this.cmbBiasRangeAux = new System.Windows.Forms.ComboBox();
			this.cmbBiasRangeRC = new System.Windows.Forms.ComboBox();
			this.cmbBiasRangeRB = new System.Windows.Forms.ComboBox();
			this.cmbBiasRangeRA = new System.Windows.Forms.ComboBox();
			this.cmbElgABC = new System.Windows.Forms.ComboBox();
			this.chkStressGroupWR = new System.Windows.Forms.CheckBox();
			this.chkStressGroupELGD = new System.Windows.Forms.CheckBox();
			this.chkStressGroupELG = new System.Windows.Forms.CheckBox();
			this.chkStressGroupAux = new System.Windows.Forms.CheckBox();
			this.chkStressGroupRC = new System.Windows.Forms.CheckBox();
			this.chkStressGroupRB = new System.Windows.Forms.CheckBox();
			this.chkStressGroupRA = new System.Windows.Forms.CheckBox();
			this.label24 = new System.Windows.Forms.Label();
			this.label23 = new System.Windows.Forms.Label();
			this.label21 = new System.Windows.Forms.Label();
			this.label20 = new System.Windows.Forms.Label();
			this.label19 = new System.Windows.Forms.Label();
			this.label18 = new System.Windows.Forms.Label();
			this.label17 = new System.Windows.Forms.Label();
			this.label16 = new System.Windows.Forms.Label();
			this.label15 = new System.Windows.Forms.Label();
			this.label14 = new System.Windows.Forms.Label();
			this.label12 = new System.Windows.Forms.Label();
			this.CmbBxGain = new System.Windows.Forms.ComboBox();
			this.label7 = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.grdStats)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pnlParams)).BeginInit();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// chkRetuneV
			// 
			this.chkRetuneV.Location = new System.Drawing.Point(159, 10);
			this.chkRetuneV.Name = "chkRetuneV";
			this.chkRetuneV.Size = new System.Drawing.Size(98, 40);
			this.chkRetuneV.TabIndex = 197;
			this.chkRetuneV.Text = "Readjust Stress VBias";
			this.ToolTip1.SetToolTip(this.chkRetuneV, "Will make stress interval timing less repeatable");
			this.chkRetuneV.CheckedChanged += new System.EventHandler(this.chkRetuneV_CheckedChanged);
			// 
			// ChkBxUseBestGain
			// 
			this.ChkBxUseBestGain.Location = new System.Drawing.Point(194, 202);
			this.ChkBxUseBestGain.Name = "ChkBxUseBestGain";
			this.ChkBxUseBestGain.Size = new System.Drawing.Size(72, 31);
			this.ChkBxUseBestGain.TabIndex = 200;
			this.ChkBxUseBestGain.Text = "Use Best Range";
			this.ToolTip1.SetToolTip(this.ChkBxUseBestGain, "Will make stress interval timing less repeatable");
			this.ChkBxUseBestGain.CheckedChanged += new System.EventHandler(this.ChkBxUseBestGain_CheckedChanged);
			// 
			// txtAuxBiasMax
			// 
			this.txtAuxBiasMax.AcceptsReturn = true;
			this.txtAuxBiasMax.BackColor = System.Drawing.SystemColors.Window;
			this.txtAuxBiasMax.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtAuxBiasMax.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtAuxBiasMax.Location = new System.Drawing.Point(142, 126);
			this.txtAuxBiasMax.MaxLength = 0;
			this.txtAuxBiasMax.Name = "txtAuxBiasMax";
			this.txtAuxBiasMax.Size = new System.Drawing.Size(38, 20);
			this.txtAuxBiasMax.TabIndex = 163;
			this.txtAuxBiasMax.Text = "5";
			this.txtAuxBiasMax.Leave += new System.EventHandler(this.txtAuxBiasMax_Leave);
			// 
			// txtReadBiasMin
			// 
			this.txtReadBiasMin.AcceptsReturn = true;
			this.txtReadBiasMin.BackColor = System.Drawing.SystemColors.Window;
			this.txtReadBiasMin.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtReadBiasMin.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtReadBiasMin.Location = new System.Drawing.Point(93, 106);
			this.txtReadBiasMin.MaxLength = 0;
			this.txtReadBiasMin.Name = "txtReadBiasMin";
			this.txtReadBiasMin.Size = new System.Drawing.Size(38, 20);
			this.txtReadBiasMin.TabIndex = 159;
			this.txtReadBiasMin.Text = "0.35";
			this.txtReadBiasMin.Leave += new System.EventHandler(this.txtReadBiasMin_Leave);
			// 
			// txtAuxBiasMin
			// 
			this.txtAuxBiasMin.AcceptsReturn = true;
			this.txtAuxBiasMin.BackColor = System.Drawing.SystemColors.Window;
			this.txtAuxBiasMin.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtAuxBiasMin.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtAuxBiasMin.Location = new System.Drawing.Point(93, 126);
			this.txtAuxBiasMin.MaxLength = 0;
			this.txtAuxBiasMin.Name = "txtAuxBiasMin";
			this.txtAuxBiasMin.Size = new System.Drawing.Size(38, 20);
			this.txtAuxBiasMin.TabIndex = 161;
			this.txtAuxBiasMin.Text = "0.35";
			this.txtAuxBiasMin.Leave += new System.EventHandler(this.txtAuxBiasMin_Leave);
			// 
			// txtWriteCurrent
			// 
			this.txtWriteCurrent.AcceptsReturn = true;
			this.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window;
			this.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtWriteCurrent.Location = new System.Drawing.Point(93, 67);
			this.txtWriteCurrent.MaxLength = 0;
			this.txtWriteCurrent.Name = "txtWriteCurrent";
			this.txtWriteCurrent.Size = new System.Drawing.Size(53, 20);
			this.txtWriteCurrent.TabIndex = 157;
			this.txtWriteCurrent.Text = "40";
			this.txtWriteCurrent.Leave += new System.EventHandler(this.txtWriteCurrent_Leave);
			// 
			// lblStressVWarning
			// 
			this.lblStressVWarning.AutoSize = true;
			this.lblStressVWarning.Location = new System.Drawing.Point(183, 109);
			this.lblStressVWarning.Name = "lblStressVWarning";
			this.lblStressVWarning.Size = new System.Drawing.Size(49, 13);
			this.lblStressVWarning.TabIndex = 196;
			this.lblStressVWarning.Text = "(Max 2V)";
			// 
			// lblMaxVWarning
			// 
			this.lblMaxVWarning.AutoSize = true;
			this.lblMaxVWarning.Location = new System.Drawing.Point(183, 129);
			this.lblMaxVWarning.Name = "lblMaxVWarning";
			this.lblMaxVWarning.Size = new System.Drawing.Size(49, 13);
			this.lblMaxVWarning.TabIndex = 195;
			this.lblMaxVWarning.Text = "(Max 5V)";
			// 
			// grdStats
			// 
			this.grdStats.AllowUserToAddRows = false;
			this.grdStats.AllowUserToDeleteRows = false;
			this.grdStats.AllowUserToResizeRows = false;
			this.grdStats.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
			dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.grdStats.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
			this.grdStats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.grdStats.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ColResultName,
            this.ColAvg});
			this.grdStats.Location = new System.Drawing.Point(5, 299);
			this.grdStats.Margin = new System.Windows.Forms.Padding(0);
			this.grdStats.Name = "grdStats";
			this.grdStats.ReadOnly = true;
			dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
			this.grdStats.RowHeadersDefaultCellStyle = dataGridViewCellStyle2;
			this.grdStats.RowHeadersVisible = false;
			this.grdStats.RowHeadersWidth = 22;
			this.grdStats.RowTemplate.Height = 18;
			this.grdStats.Size = new System.Drawing.Size(252, 129);
			this.grdStats.TabIndex = 194;
			// 
			// ColResultName
			// 
			this.ColResultName.DataPropertyName = "Name";
			this.ColResultName.Frozen = true;
			this.ColResultName.HeaderText = "Result";
			this.ColResultName.Name = "ColResultName";
			this.ColResultName.ReadOnly = true;
			this.ColResultName.Width = 150;
			// 
			// ColAvg
			// 
			this.ColAvg.DataPropertyName = "AVG";
			this.ColAvg.HeaderText = "Avg";
			this.ColAvg.Name = "ColAvg";
			this.ColAvg.ReadOnly = true;
			// 
			// txtReadBiasMax
			// 
			this.txtReadBiasMax.AcceptsReturn = true;
			this.txtReadBiasMax.BackColor = System.Drawing.SystemColors.Window;
			this.txtReadBiasMax.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtReadBiasMax.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtReadBiasMax.Location = new System.Drawing.Point(142, 106);
			this.txtReadBiasMax.MaxLength = 0;
			this.txtReadBiasMax.Name = "txtReadBiasMax";
			this.txtReadBiasMax.Size = new System.Drawing.Size(38, 20);
			this.txtReadBiasMax.TabIndex = 162;
			this.txtReadBiasMax.Text = "5";
			this.txtReadBiasMax.Leave += new System.EventHandler(this.txtReadBiasMax_Leave);
			// 
			// txtInterval
			// 
			this.txtInterval.AcceptsReturn = true;
			this.txtInterval.BackColor = System.Drawing.SystemColors.Window;
			this.txtInterval.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtInterval.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtInterval.Location = new System.Drawing.Point(93, 7);
			this.txtInterval.MaxLength = 0;
			this.txtInterval.Name = "txtInterval";
			this.txtInterval.Size = new System.Drawing.Size(53, 20);
			this.txtInterval.TabIndex = 151;
			this.txtInterval.Text = "10";
			this.txtInterval.Leave += new System.EventHandler(this.txtInterval_Leave);
			// 
			// txtWriteFreq
			// 
			this.txtWriteFreq.AcceptsReturn = true;
			this.txtWriteFreq.BackColor = System.Drawing.SystemColors.Window;
			this.txtWriteFreq.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtWriteFreq.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtWriteFreq.Location = new System.Drawing.Point(93, 47);
			this.txtWriteFreq.MaxLength = 0;
			this.txtWriteFreq.Name = "txtWriteFreq";
			this.txtWriteFreq.Size = new System.Drawing.Size(53, 20);
			this.txtWriteFreq.TabIndex = 149;
			this.txtWriteFreq.Text = "100";
			this.txtWriteFreq.Leave += new System.EventHandler(this.txtWriteFreq_Leave);
			// 
			// txtClampingVoltage
			// 
			this.txtClampingVoltage.AcceptsReturn = true;
			this.txtClampingVoltage.BackColor = System.Drawing.SystemColors.Window;
			this.txtClampingVoltage.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtClampingVoltage.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtClampingVoltage.Location = new System.Drawing.Point(93, 27);
			this.txtClampingVoltage.MaxLength = 0;
			this.txtClampingVoltage.Name = "txtClampingVoltage";
			this.txtClampingVoltage.Size = new System.Drawing.Size(53, 20);
			this.txtClampingVoltage.TabIndex = 147;
			this.txtClampingVoltage.Text = "0.35";
			this.txtClampingVoltage.Visible = false;
			this.txtClampingVoltage.Leave += new System.EventHandler(this.txtClampingVoltage_Leave);
			// 
			// pnlParams
			// 
			this.pnlParams.BackColor = System.Drawing.SystemColors.Window;
			this.pnlParams.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnlParams.ForeColor = System.Drawing.SystemColors.WindowText;
			this.pnlParams.Location = new System.Drawing.Point(13, 273);
			this.pnlParams.Name = "pnlParams";
			this.pnlParams.Size = new System.Drawing.Size(27, 7);
			this.pnlParams.TabIndex = 187;
			this.pnlParams.TabStop = false;
			// 
			// lblCapField
			// 
			this.lblCapField.AutoSize = true;
			this.lblCapField.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblCapField.Location = new System.Drawing.Point(56, 169);
			this.lblCapField.Name = "lblCapField";
			this.lblCapField.Size = new System.Drawing.Size(52, 13);
			this.lblCapField.TabIndex = 189;
			this.lblCapField.Text = "Field (Oe)";
			// 
			// Label1
			// 
			this.Label1.AutoSize = true;
			this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label1.Location = new System.Drawing.Point(2, 30);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(89, 13);
			this.Label1.TabIndex = 183;
			this.Label1.Text = "Clamping Voltage";
			this.Label1.Visible = false;
			// 
			// Label10
			// 
			this.Label10.AutoSize = true;
			this.Label10.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label10.Location = new System.Drawing.Point(1, 148);
			this.Label10.Name = "Label10";
			this.Label10.Size = new System.Drawing.Size(110, 13);
			this.Label10.TabIndex = 180;
			this.Label10.Text = "Stress Bias Percent %";
			// 
			// lblElapsedTime
			// 
			this.lblElapsedTime.BackColor = System.Drawing.SystemColors.Window;
			this.lblElapsedTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblElapsedTime.ForeColor = System.Drawing.SystemColors.WindowText;
			this.lblElapsedTime.Location = new System.Drawing.Point(173, 280);
			this.lblElapsedTime.Name = "lblElapsedTime";
			this.lblElapsedTime.Size = new System.Drawing.Size(58, 16);
			this.lblElapsedTime.TabIndex = 179;
			this.lblElapsedTime.Text = "0";
			this.lblElapsedTime.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// Label6
			// 
			this.Label6.AutoSize = true;
			this.Label6.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label6.Location = new System.Drawing.Point(171, 265);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(71, 13);
			this.Label6.TabIndex = 178;
			this.Label6.Text = "Elapsed Time";
			// 
			// Label4
			// 
			this.Label4.AutoSize = true;
			this.Label4.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label4.Location = new System.Drawing.Point(132, 130);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(10, 13);
			this.Label4.TabIndex = 177;
			this.Label4.Text = "-";
			// 
			// Label3
			// 
			this.Label3.AutoSize = true;
			this.Label3.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label3.Location = new System.Drawing.Point(132, 109);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(10, 13);
			this.Label3.TabIndex = 176;
			this.Label3.Text = "-";
			// 
			// Label13
			// 
			this.Label13.AutoSize = true;
			this.Label13.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label13.Location = new System.Drawing.Point(35, 109);
			this.Label13.Name = "Label13";
			this.Label13.Size = new System.Drawing.Size(56, 13);
			this.Label13.TabIndex = 160;
			this.Label13.Text = "Read Bias";
			// 
			// Label9
			// 
			this.Label9.AutoSize = true;
			this.Label9.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label9.Location = new System.Drawing.Point(16, 129);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(74, 13);
			this.Label9.TabIndex = 158;
			this.Label9.Text = "Aux/ELG Bias";
			// 
			// Label11
			// 
			this.Label11.AutoSize = true;
			this.Label11.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label11.Location = new System.Drawing.Point(22, 70);
			this.Label11.Name = "Label11";
			this.Label11.Size = new System.Drawing.Size(69, 13);
			this.Label11.TabIndex = 156;
			this.Label11.Text = "Write Current";
			// 
			// Label5
			// 
			this.Label5.AutoSize = true;
			this.Label5.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label5.Location = new System.Drawing.Point(15, 10);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(76, 13);
			this.Label5.TabIndex = 150;
			this.Label5.Text = "Stress Time (s)";
			// 
			// Label2
			// 
			this.Label2.AutoSize = true;
			this.Label2.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label2.Location = new System.Drawing.Point(6, 50);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(85, 13);
			this.Label2.TabIndex = 148;
			this.Label2.Text = "Write Frequency";
			// 
			// txtField
			// 
			this.txtField.AcceptsReturn = true;
			this.txtField.BackColor = System.Drawing.SystemColors.Window;
			this.txtField.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtField.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtField.Location = new System.Drawing.Point(114, 166);
			this.txtField.MaxLength = 0;
			this.txtField.Name = "txtField";
			this.txtField.Size = new System.Drawing.Size(53, 20);
			this.txtField.TabIndex = 188;
			this.txtField.Text = "0";
			this.txtField.Leave += new System.EventHandler(this.txtField_Leave);
			// 
			// cmdStressOff
			// 
			this.cmdStressOff.Location = new System.Drawing.Point(84, 268);
			this.cmdStressOff.Name = "cmdStressOff";
			this.cmdStressOff.Size = new System.Drawing.Size(81, 28);
			this.cmdStressOff.TabIndex = 184;
			this.cmdStressOff.Text = "Stress OFF!";
			this.cmdStressOff.UseVisualStyleBackColor = true;
			this.cmdStressOff.Click += new System.EventHandler(this.cmdStressOff_Click);
			// 
			// cmdRunStress
			// 
			this.cmdRunStress.Location = new System.Drawing.Point(4, 268);
			this.cmdRunStress.Name = "cmdRunStress";
			this.cmdRunStress.Size = new System.Drawing.Size(81, 28);
			this.cmdRunStress.TabIndex = 182;
			this.cmdRunStress.Text = "Stress ON!";
			this.cmdRunStress.UseVisualStyleBackColor = true;
			this.cmdRunStress.Click += new System.EventHandler(this.cmdRunStress_Click);
			// 
			// txtReadBiasPercent
			// 
			this.txtReadBiasPercent.AcceptsReturn = true;
			this.txtReadBiasPercent.BackColor = System.Drawing.SystemColors.Window;
			this.txtReadBiasPercent.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtReadBiasPercent.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtReadBiasPercent.Location = new System.Drawing.Point(114, 146);
			this.txtReadBiasPercent.MaxLength = 0;
			this.txtReadBiasPercent.Name = "txtReadBiasPercent";
			this.txtReadBiasPercent.Size = new System.Drawing.Size(53, 20);
			this.txtReadBiasPercent.TabIndex = 181;
			this.txtReadBiasPercent.Text = "100";
			this.txtReadBiasPercent.Leave += new System.EventHandler(this.txtReadBiasPercent_Leave);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.chkSyncAuxElg);
			this.groupBox1.Controls.Add(this.cmbBiasModeWR);
			this.groupBox1.Controls.Add(this.chkSyncReaders);
			this.groupBox1.Controls.Add(this.txtBiasWR);
			this.groupBox1.Controls.Add(this.txtBiasELGD);
			this.groupBox1.Controls.Add(this.chkStressWR);
			this.groupBox1.Controls.Add(this.chkStressELGD);
			this.groupBox1.Controls.Add(this.chkStressELG);
			this.groupBox1.Controls.Add(this.chkStressAux);
			this.groupBox1.Controls.Add(this.chkStressRC);
			this.groupBox1.Controls.Add(this.chkStressRB);
			this.groupBox1.Controls.Add(this.chkStressRA);
			this.groupBox1.Controls.Add(this.label26);
			this.groupBox1.Controls.Add(this._txtBiasELGD);
			this.groupBox1.Controls.Add(this.txtBiasELG);
			this.groupBox1.Controls.Add(this.txtBiasAux);
			this.groupBox1.Controls.Add(this.txtBiasRC);
			this.groupBox1.Controls.Add(this.txtBiasRB);
			this.groupBox1.Controls.Add(this.txtBiasRA);
			this.groupBox1.Controls.Add(this.label25);
			this.groupBox1.Controls.Add(this.cmbBiasModeELGD);
			this.groupBox1.Controls.Add(this.cmbBiasModeELG);
			this.groupBox1.Controls.Add(this.cmbBiasModeAux);
			this.groupBox1.Controls.Add(this.cmbBiasModeRC);
			this.groupBox1.Controls.Add(this.cmbBiasModeRB);
			this.groupBox1.Controls.Add(this.cmbBiasModeRA);
			this.groupBox1.Controls.Add(this.cmbBiasRangeELGD);
			this.groupBox1.Controls.Add(this.cmbBiasRangeELG);
			this.groupBox1.Controls.Add(this.cmbBiasRangeAux);
			this.groupBox1.Controls.Add(this.cmbBiasRangeRC);
			this.groupBox1.Controls.Add(this.cmbBiasRangeRB);
			this.groupBox1.Controls.Add(this.cmbBiasRangeRA);
			this.groupBox1.Controls.Add(this.cmbElgABC);
			this.groupBox1.Controls.Add(this.chkStressGroupWR);
			this.groupBox1.Controls.Add(this.chkStressGroupELGD);
			this.groupBox1.Controls.Add(this.chkStressGroupELG);
			this.groupBox1.Controls.Add(this.chkStressGroupAux);
			this.groupBox1.Controls.Add(this.chkStressGroupRC);
			this.groupBox1.Controls.Add(this.chkStressGroupRB);
			this.groupBox1.Controls.Add(this.chkStressGroupRA);
			this.groupBox1.Controls.Add(this.label24);
			this.groupBox1.Controls.Add(this.label23);
			this.groupBox1.Controls.Add(this.label21);
			this.groupBox1.Controls.Add(this.label20);
			this.groupBox1.Controls.Add(this.label19);
			this.groupBox1.Controls.Add(this.label18);
			this.groupBox1.Controls.Add(this.label17);
			this.groupBox1.Controls.Add(this.label16);
			this.groupBox1.Controls.Add(this.label15);
			this.groupBox1.Controls.Add(this.label14);
			this.groupBox1.Controls.Add(this.label12);
			this.groupBox1.Location = new System.Drawing.Point(272, 0);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(542, 429);
			this.groupBox1.TabIndex = 198;
			this.groupBox1.TabStop = false;
			// 
			// chkSyncAuxElg
			// 
			this.chkSyncAuxElg.AutoSize = true;
			this.chkSyncAuxElg.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.chkSyncAuxElg.Location = new System.Drawing.Point(436, 112);
			this.chkSyncAuxElg.Name = "chkSyncAuxElg";
			this.chkSyncAuxElg.Size = new System.Drawing.Size(97, 17);
			this.chkSyncAuxElg.TabIndex = 50;
			this.chkSyncAuxElg.Text = "Sync Aux/ELG";
			this.chkSyncAuxElg.UseVisualStyleBackColor = true;
			this.chkSyncAuxElg.CheckedChanged += new System.EventHandler(this.chkSyncAuxElg_CheckedChanged);
			// 
			// cmbBiasModeWR
			// 
			this.cmbBiasModeWR.Enabled = false;
			this.cmbBiasModeWR.FormattingEnabled = true;
			this.cmbBiasModeWR.Items.AddRange(new object[] {
            "mA"});
			this.cmbBiasModeWR.Location = new System.Drawing.Point(322, 182);
			this.cmbBiasModeWR.Name = "cmbBiasModeWR";
			this.cmbBiasModeWR.Size = new System.Drawing.Size(51, 21);
			this.cmbBiasModeWR.TabIndex = 49;
			this.cmbBiasModeWR.Text = "mA";
			// 
			// chkSyncReaders
			// 
			this.chkSyncReaders.AutoSize = true;
			this.chkSyncReaders.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.chkSyncReaders.Checked = true;
			this.chkSyncReaders.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkSyncReaders.Enabled = false;
			this.chkSyncReaders.Location = new System.Drawing.Point(440, 41);
			this.chkSyncReaders.Name = "chkSyncReaders";
			this.chkSyncReaders.Size = new System.Drawing.Size(93, 17);
			this.chkSyncReaders.TabIndex = 50;
			this.chkSyncReaders.Text = "Sync Readers";
			this.chkSyncReaders.UseVisualStyleBackColor = true;
			this.chkSyncReaders.CheckedChanged += new System.EventHandler(this.chkSyncReaders_CheckedChanged);
			// 
			// txtBiasWR
			// 
			this.txtBiasWR.Location = new System.Drawing.Point(379, 182);
			this.txtBiasWR.Name = "txtBiasWR";
			this.txtBiasWR.Size = new System.Drawing.Size(51, 20);
			this.txtBiasWR.TabIndex = 48;
			this.txtBiasWR.Text = "40";
			this.txtBiasWR.Leave += new System.EventHandler(this.txtBiasWR_Leave);
			// 
			// txtBiasELGD
			// 
			this.txtBiasELGD.Location = new System.Drawing.Point(379, 159);
			this.txtBiasELGD.Name = "txtBiasELGD";
			this.txtBiasELGD.Size = new System.Drawing.Size(51, 20);
			this.txtBiasELGD.TabIndex = 47;
			this.txtBiasELGD.Text = "1";
			this.txtBiasELGD.Leave += new System.EventHandler(this.txtBiasELGD_Leave);
			// 
			// chkStressWR
			// 
			this.chkStressWR.AutoSize = true;
			this.chkStressWR.Location = new System.Drawing.Point(111, 185);
			this.chkStressWR.Name = "chkStressWR";
			this.chkStressWR.Size = new System.Drawing.Size(15, 14);
			this.chkStressWR.TabIndex = 46;
			this.chkStressWR.UseVisualStyleBackColor = true;
			this.chkStressWR.CheckedChanged += new System.EventHandler(this.chkStressWR_CheckedChanged);
			// 
			// chkStressELGD
			// 
			this.chkStressELGD.AutoSize = true;
			this.chkStressELGD.Location = new System.Drawing.Point(111, 161);
			this.chkStressELGD.Name = "chkStressELGD";
			this.chkStressELGD.Size = new System.Drawing.Size(15, 14);
			this.chkStressELGD.TabIndex = 45;
			this.chkStressELGD.UseVisualStyleBackColor = true;
			this.chkStressELGD.CheckedChanged += new System.EventHandler(this.chkStressELGD_CheckedChanged);
			// 
			// chkStressELG
			// 
			this.chkStressELG.AutoSize = true;
			this.chkStressELG.Location = new System.Drawing.Point(111, 137);
			this.chkStressELG.Name = "chkStressELG";
			this.chkStressELG.Size = new System.Drawing.Size(15, 14);
			this.chkStressELG.TabIndex = 44;
			this.chkStressELG.UseVisualStyleBackColor = true;
			this.chkStressELG.CheckedChanged += new System.EventHandler(this.chkStressELG_CheckedChanged);
			// 
			// chkStressAux
			// 
			this.chkStressAux.AutoSize = true;
			this.chkStressAux.Location = new System.Drawing.Point(111, 113);
			this.chkStressAux.Name = "chkStressAux";
			this.chkStressAux.Size = new System.Drawing.Size(15, 14);
			this.chkStressAux.TabIndex = 43;
			this.chkStressAux.UseVisualStyleBackColor = true;
			this.chkStressAux.CheckedChanged += new System.EventHandler(this.chkStressAux_CheckedChanged);
			// 
			// chkStressRC
			// 
			this.chkStressRC.AutoSize = true;
			this.chkStressRC.Location = new System.Drawing.Point(111, 89);
			this.chkStressRC.Name = "chkStressRC";
			this.chkStressRC.Size = new System.Drawing.Size(15, 14);
			this.chkStressRC.TabIndex = 42;
			this.chkStressRC.UseVisualStyleBackColor = true;
			this.chkStressRC.CheckedChanged += new System.EventHandler(this.chkStressRC_CheckedChanged);
			// 
			// chkStressRB
			// 
			this.chkStressRB.AutoSize = true;
			this.chkStressRB.Location = new System.Drawing.Point(111, 65);
			this.chkStressRB.Name = "chkStressRB";
			this.chkStressRB.Size = new System.Drawing.Size(15, 14);
			this.chkStressRB.TabIndex = 41;
			this.chkStressRB.UseVisualStyleBackColor = true;
			this.chkStressRB.CheckedChanged += new System.EventHandler(this.chkStressRB_CheckedChanged);
			// 
			// chkStressRA
			// 
			this.chkStressRA.AutoSize = true;
			this.chkStressRA.Location = new System.Drawing.Point(111, 41);
			this.chkStressRA.Name = "chkStressRA";
			this.chkStressRA.Size = new System.Drawing.Size(15, 14);
			this.chkStressRA.TabIndex = 40;
			this.chkStressRA.UseVisualStyleBackColor = true;
			this.chkStressRA.CheckedChanged += new System.EventHandler(this.chkStressRA_CheckedChanged);
			// 
			// label26
			// 
			this.label26.AutoSize = true;
			this.label26.Location = new System.Drawing.Point(89, 16);
			this.label26.Name = "label26";
			this.label26.Size = new System.Drawing.Size(54, 13);
			this.label26.TabIndex = 39;
			this.label26.Text = "Stress EN";
			// 
			// _txtBiasELGD
			// 
			this._txtBiasELGD.Location = new System.Drawing.Point(805, 707);
			this._txtBiasELGD.Name = "_txtBiasELGD";
			this._txtBiasELGD.Size = new System.Drawing.Size(51, 20);
			this._txtBiasELGD.TabIndex = 38;
			// 
			// txtBiasELG
			// 
			this.txtBiasELG.Location = new System.Drawing.Point(379, 134);
			this.txtBiasELG.Name = "txtBiasELG";
			this.txtBiasELG.Size = new System.Drawing.Size(51, 20);
			this.txtBiasELG.TabIndex = 37;
			this.txtBiasELG.Text = "100";
			this.txtBiasELG.Leave += new System.EventHandler(this.txtBiasELG_Leave);
			// 
			// txtBiasAux
			// 
			this.txtBiasAux.Location = new System.Drawing.Point(379, 110);
			this.txtBiasAux.Name = "txtBiasAux";
			this.txtBiasAux.Size = new System.Drawing.Size(51, 20);
			this.txtBiasAux.TabIndex = 36;
			this.txtBiasAux.Text = "100";
			this.txtBiasAux.Leave += new System.EventHandler(this.txtBiasAux_Leave);
			// 
			// txtBiasRC
			// 
			this.txtBiasRC.Location = new System.Drawing.Point(379, 86);
			this.txtBiasRC.Name = "txtBiasRC";
			this.txtBiasRC.Size = new System.Drawing.Size(51, 20);
			this.txtBiasRC.TabIndex = 35;
			this.txtBiasRC.Text = "0.3";
			this.txtBiasRC.Leave += new System.EventHandler(this.txtBiasRC_Leave);
			// 
			// txtBiasRB
			// 
			this.txtBiasRB.Location = new System.Drawing.Point(379, 62);
			this.txtBiasRB.Name = "txtBiasRB";
			this.txtBiasRB.Size = new System.Drawing.Size(51, 20);
			this.txtBiasRB.TabIndex = 34;
			this.txtBiasRB.Text = "0.3";
			this.txtBiasRB.Leave += new System.EventHandler(this.txtBiasRB_Leave);
			// 
			// txtBiasRA
			// 
			this.txtBiasRA.Location = new System.Drawing.Point(379, 38);
			this.txtBiasRA.Name = "txtBiasRA";
			this.txtBiasRA.Size = new System.Drawing.Size(51, 20);
			this.txtBiasRA.TabIndex = 33;
			this.txtBiasRA.Text = "0.3";
			this.txtBiasRA.Leave += new System.EventHandler(this.txtBiasRA_Leave);
			// 
			// label25
			// 
			this.label25.AutoSize = true;
			this.label25.Location = new System.Drawing.Point(391, 19);
			this.label25.Name = "label25";
			this.label25.Size = new System.Drawing.Size(27, 13);
			this.label25.TabIndex = 32;
			this.label25.Text = "Bias";
			// 
			// cmbBiasModeELGD
			// 
			this.cmbBiasModeELGD.Items.AddRange(new object[] {
            "mA",
            "mV",
            "mW"});
			this.cmbBiasModeELGD.Location = new System.Drawing.Point(322, 158);
			this.cmbBiasModeELGD.Name = "cmbBiasModeELGD";
			this.cmbBiasModeELGD.Size = new System.Drawing.Size(51, 21);
			this.cmbBiasModeELGD.TabIndex = 31;
			this.cmbBiasModeELGD.SelectedIndexChanged += new System.EventHandler(this.cmbBiasModeELGD_SelectedIndexChanged);
			// 
			// cmbBiasModeELG
			// 
			this.cmbBiasModeELG.Items.AddRange(new object[] {
            "mA",
            "mV",
            "mW"});
			this.cmbBiasModeELG.Location = new System.Drawing.Point(322, 134);
			this.cmbBiasModeELG.Name = "cmbBiasModeELG";
			this.cmbBiasModeELG.Size = new System.Drawing.Size(51, 21);
			this.cmbBiasModeELG.TabIndex = 30;
			this.cmbBiasModeELG.SelectedIndexChanged += new System.EventHandler(this.cmbBiasModeELG_SelectedIndexChanged);
			// 
			// cmbBiasModeAux
			// 
			this.cmbBiasModeAux.Items.AddRange(new object[] {
            "mA",
            "mV",
            "mW"});
			this.cmbBiasModeAux.Location = new System.Drawing.Point(322, 110);
			this.cmbBiasModeAux.Name = "cmbBiasModeAux";
			this.cmbBiasModeAux.Size = new System.Drawing.Size(51, 21);
			this.cmbBiasModeAux.TabIndex = 29;
			this.cmbBiasModeAux.SelectedIndexChanged += new System.EventHandler(this.cmbBiasModeAux_SelectedIndexChanged);
			// 
			// cmbBiasModeRC
			// 
			this.cmbBiasModeRC.Items.AddRange(new object[] {
            "mA",
            "mV",
            "mW"});
			this.cmbBiasModeRC.Location = new System.Drawing.Point(322, 86);
			this.cmbBiasModeRC.Name = "cmbBiasModeRC";
			this.cmbBiasModeRC.Size = new System.Drawing.Size(51, 21);
			this.cmbBiasModeRC.TabIndex = 28;
			this.cmbBiasModeRC.SelectedIndexChanged += new System.EventHandler(this.cmbBiasModeRC_SelectedIndexChanged);
			// 
			// cmbBiasModeRB
			// 
			this.cmbBiasModeRB.Items.AddRange(new object[] {
            "mA",
            "mV",
            "mW"});
			this.cmbBiasModeRB.Location = new System.Drawing.Point(322, 62);
			this.cmbBiasModeRB.Name = "cmbBiasModeRB";
			this.cmbBiasModeRB.Size = new System.Drawing.Size(51, 21);
			this.cmbBiasModeRB.TabIndex = 27;
			this.cmbBiasModeRB.SelectedIndexChanged += new System.EventHandler(this.cmbBiasModeRB_SelectedIndexChanged);
			// 
			// cmbBiasModeRA
			// 
			this.cmbBiasModeRA.Items.AddRange(new object[] {
            "mA",
            "mV",
            "mW"});
			this.cmbBiasModeRA.Location = new System.Drawing.Point(322, 38);
			this.cmbBiasModeRA.Name = "cmbBiasModeRA";
			this.cmbBiasModeRA.Size = new System.Drawing.Size(51, 21);
			this.cmbBiasModeRA.TabIndex = 26;
			this.cmbBiasModeRA.SelectedIndexChanged += new System.EventHandler(this.cmbBiasModeRA_SelectedIndexChanged);
			// 
			// cmbBiasRangeELGD
			// 
			this.cmbBiasRangeELGD.Items.AddRange(new object[] {
            "5000mV",
            "10 mA",
            "20 mA",
            "50 mA",
            "100 mA"});
			this.cmbBiasRangeELGD.Location = new System.Drawing.Point(242, 158);
			this.cmbBiasRangeELGD.Name = "cmbBiasRangeELGD";
			this.cmbBiasRangeELGD.Size = new System.Drawing.Size(74, 21);
			this.cmbBiasRangeELGD.TabIndex = 25;
			this.cmbBiasRangeELGD.SelectedIndexChanged += new System.EventHandler(this.cmbBiasRangeELGD_SelectedIndexChanged);
			// 
			// cmbBiasRangeELG
			// 
			this.cmbBiasRangeELG.Items.AddRange(new object[] {
            "5000mV",
            "10 mA",
            "20 mA",
            "50 mA",
            "100 mA"});
			this.cmbBiasRangeELG.Location = new System.Drawing.Point(242, 134);
			this.cmbBiasRangeELG.Name = "cmbBiasRangeELG";
			this.cmbBiasRangeELG.Size = new System.Drawing.Size(74, 21);
			this.cmbBiasRangeELG.TabIndex = 24;
			this.cmbBiasRangeELG.SelectedIndexChanged += new System.EventHandler(this.cmbBiasRangeELG_SelectedIndexChanged);
			// 
			// cmbBiasRangeAux
			// 
			this.cmbBiasRangeAux.Items.AddRange(new object[] {
            "5000mV",
            "10 mA",
            "20 mA",
            "50 mA",
            "100 mA"});
			this.cmbBiasRangeAux.Location = new System.Drawing.Point(242, 110);
			this.cmbBiasRangeAux.Name = "cmbBiasRangeAux";
			this.cmbBiasRangeAux.Size = new System.Drawing.Size(74, 21);
			this.cmbBiasRangeAux.TabIndex = 23;
			this.cmbBiasRangeAux.SelectedIndexChanged += new System.EventHandler(this.cmbBiasRangeAux_SelectedIndexChanged);
			// 
			// cmbBiasRangeRC
			// 
			this.cmbBiasRangeRC.Items.AddRange(new object[] {
            "5000mV",
            "2 mA",
            "4 mA",
            "10 mA",
            "20 mA"});
			this.cmbBiasRangeRC.Location = new System.Drawing.Point(242, 86);
			this.cmbBiasRangeRC.Name = "cmbBiasRangeRC";
			this.cmbBiasRangeRC.Size = new System.Drawing.Size(74, 21);
			this.cmbBiasRangeRC.TabIndex = 22;
			this.cmbBiasRangeRC.SelectedIndexChanged += new System.EventHandler(this.cmbBiasRangeRC_SelectedIndexChanged);
			// 
			// cmbBiasRangeRB
			// 
			this.cmbBiasRangeRB.Items.AddRange(new object[] {
            "5000mV",
            "2 mA",
            "4 mA",
            "10 mA",
            "20 mA"});
			this.cmbBiasRangeRB.Location = new System.Drawing.Point(242, 62);
			this.cmbBiasRangeRB.Name = "cmbBiasRangeRB";
			this.cmbBiasRangeRB.Size = new System.Drawing.Size(74, 21);
			this.cmbBiasRangeRB.TabIndex = 21;
			this.cmbBiasRangeRB.SelectedIndexChanged += new System.EventHandler(this.cmbBiasRangeRB_SelectedIndexChanged);
			// 
			// cmbBiasRangeRA
			// 
			this.cmbBiasRangeRA.Items.AddRange(new object[] {
            "5000mV",
            "2 mA",
            "4 mA",
            "10 mA",
            "20 mA"});
			this.cmbBiasRangeRA.Location = new System.Drawing.Point(242, 38);
			this.cmbBiasRangeRA.Name = "cmbBiasRangeRA";
			this.cmbBiasRangeRA.Size = new System.Drawing.Size(74, 21);
			this.cmbBiasRangeRA.TabIndex = 20;
			this.cmbBiasRangeRA.SelectedIndexChanged += new System.EventHandler(this.cmbBiasRangeRA_SelectedIndexChanged);
			// 
			// cmbElgABC
			// 
			this.cmbElgABC.Items.AddRange(new object[] {
            "A",
            "B",
            "C"});
			this.cmbElgABC.Location = new System.Drawing.Point(47, 134);
			this.cmbElgABC.Name = "cmbElgABC";
			this.cmbElgABC.Size = new System.Drawing.Size(40, 21);
			this.cmbElgABC.TabIndex = 19;
			this.cmbElgABC.SelectedIndexChanged += new System.EventHandler(this.cmbElgABC_SelectedIndexChanged);
			// 
			// chkStressGroupWR
			// 
			this.chkStressGroupWR.AutoSize = true;
			this.chkStressGroupWR.Enabled = false;
			this.chkStressGroupWR.Location = new System.Drawing.Point(182, 185);
			this.chkStressGroupWR.Name = "chkStressGroupWR";
			this.chkStressGroupWR.Size = new System.Drawing.Size(15, 14);
			this.chkStressGroupWR.TabIndex = 18;
			this.chkStressGroupWR.UseVisualStyleBackColor = true;
			this.chkStressGroupWR.CheckedChanged += new System.EventHandler(this.chkStressGroupWR_CheckedChanged);
			// 
			// chkStressGroupELGD
			// 
			this.chkStressGroupELGD.AutoSize = true;
			this.chkStressGroupELGD.Enabled = false;
			this.chkStressGroupELGD.Location = new System.Drawing.Point(182, 161);
			this.chkStressGroupELGD.Name = "chkStressGroupELGD";
			this.chkStressGroupELGD.Size = new System.Drawing.Size(15, 14);
			this.chkStressGroupELGD.TabIndex = 17;
			this.chkStressGroupELGD.UseVisualStyleBackColor = true;
			this.chkStressGroupELGD.CheckedChanged += new System.EventHandler(this.chkStressGroupELGD_CheckedChanged);
			// 
			// chkStressGroupELG
			// 
			this.chkStressGroupELG.AutoSize = true;
			this.chkStressGroupELG.Enabled = false;
			this.chkStressGroupELG.Location = new System.Drawing.Point(182, 137);
			this.chkStressGroupELG.Name = "chkStressGroupELG";
			this.chkStressGroupELG.Size = new System.Drawing.Size(15, 14);
			this.chkStressGroupELG.TabIndex = 16;
			this.chkStressGroupELG.UseVisualStyleBackColor = true;
			this.chkStressGroupELG.CheckedChanged += new System.EventHandler(this.chkStressGroupELG_CheckedChanged);
			// 
			// chkStressGroupAux
			// 
			this.chkStressGroupAux.AutoSize = true;
			this.chkStressGroupAux.Enabled = false;
			this.chkStressGroupAux.Location = new System.Drawing.Point(182, 113);
			this.chkStressGroupAux.Name = "chkStressGroupAux";
			this.chkStressGroupAux.Size = new System.Drawing.Size(15, 14);
			this.chkStressGroupAux.TabIndex = 15;
			this.chkStressGroupAux.UseVisualStyleBackColor = true;
			this.chkStressGroupAux.CheckedChanged += new System.EventHandler(this.chkStressGroupAux_CheckedChanged);
			// 
			// chkStressGroupRC
			// 
			this.chkStressGroupRC.AutoSize = true;
			this.chkStressGroupRC.Enabled = false;
			this.chkStressGroupRC.Location = new System.Drawing.Point(182, 89);
			this.chkStressGroupRC.Name = "chkStressGroupRC";
			this.chkStressGroupRC.Size = new System.Drawing.Size(15, 14);
			this.chkStressGroupRC.TabIndex = 14;
			this.chkStressGroupRC.UseVisualStyleBackColor = true;
			this.chkStressGroupRC.CheckedChanged += new System.EventHandler(this.chkStressGroupRC_CheckedChanged);
			// 
			// chkStressGroupRB
			// 
			this.chkStressGroupRB.AutoSize = true;
			this.chkStressGroupRB.Enabled = false;
			this.chkStressGroupRB.Location = new System.Drawing.Point(182, 65);
			this.chkStressGroupRB.Name = "chkStressGroupRB";
			this.chkStressGroupRB.Size = new System.Drawing.Size(15, 14);
			this.chkStressGroupRB.TabIndex = 13;
			this.chkStressGroupRB.UseVisualStyleBackColor = true;
			this.chkStressGroupRB.CheckedChanged += new System.EventHandler(this.chkStressGroupRB_CheckedChanged);
			// 
			// chkStressGroupRA
			// 
			this.chkStressGroupRA.AutoSize = true;
			this.chkStressGroupRA.Enabled = false;
			this.chkStressGroupRA.Location = new System.Drawing.Point(182, 41);
			this.chkStressGroupRA.Name = "chkStressGroupRA";
			this.chkStressGroupRA.Size = new System.Drawing.Size(15, 14);
			this.chkStressGroupRA.TabIndex = 12;
			this.chkStressGroupRA.UseVisualStyleBackColor = true;
			this.chkStressGroupRA.CheckedChanged += new System.EventHandler(this.chkStressGroupRA_CheckedChanged);
			// 
			// label24
			// 
			this.label24.AutoSize = true;
			this.label24.Location = new System.Drawing.Point(334, 16);
			this.label24.Name = "label24";
			this.label24.Size = new System.Drawing.Size(26, 13);
			this.label24.TabIndex = 11;
			this.label24.Text = "Unit";
			// 
			// label23
			// 
			this.label23.AutoSize = true;
			this.label23.Location = new System.Drawing.Point(260, 16);
			this.label23.Name = "label23";
			this.label23.Size = new System.Drawing.Size(39, 13);
			this.label23.TabIndex = 10;
			this.label23.Text = "Range";
			// 
			// label21
			// 
			this.label21.AutoSize = true;
			this.label21.Location = new System.Drawing.Point(160, 16);
			this.label21.Name = "label21";
			this.label21.Size = new System.Drawing.Size(68, 13);
			this.label21.TabIndex = 8;
			this.label21.Text = "Stress Group";
			// 
			// label20
			// 
			this.label20.AutoSize = true;
			this.label20.Location = new System.Drawing.Point(14, 186);
			this.label20.Name = "label20";
			this.label20.Size = new System.Drawing.Size(67, 13);
			this.label20.TabIndex = 7;
			this.label20.Text = "Writer Stress";
			// 
			// label19
			// 
			this.label19.AutoSize = true;
			this.label19.Location = new System.Drawing.Point(14, 162);
			this.label19.Name = "label19";
			this.label19.Size = new System.Drawing.Size(36, 13); 
			this.label19.TabIndex = 6;
			this.label19.Text = "ELGD";
			// 
			// label18
			// 
			this.label18.AutoSize = true;
			this.label18.Location = new System.Drawing.Point(14, 138);
			this.label18.Name = "label18";
			this.label18.Size = new System.Drawing.Size(28, 13);
			this.label18.TabIndex = 5;
			this.label18.Text = "ELG";
			// 
			// label17
			// 
			this.label17.AutoSize = true;
			this.label17.Location = new System.Drawing.Point(14, 114);
			this.label17.Name = "label17";
			this.label17.Size = new System.Drawing.Size(25, 13);
			this.label17.TabIndex = 4;
			this.label17.Text = "Aux";
			// 
			// label16
			// 
			this.label16.AutoSize = true;
			this.label16.Location = new System.Drawing.Point(14, 90);
			this.label16.Name = "label16";
			this.label16.Size = new System.Drawing.Size(52, 13);
			this.label16.TabIndex = 3;
			this.label16.Text = "Reader C";
			// 
			// label15
			// 
			this.label15.AutoSize = true;
			this.label15.Location = new System.Drawing.Point(14, 66);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(52, 13);
			this.label15.TabIndex = 2;
			this.label15.Text = "Reader B";
			// 
			// label14
			// 
			this.label14.AutoSize = true;
			this.label14.Location = new System.Drawing.Point(14, 42);
			this.label14.Name = "label14";
			this.label14.Size = new System.Drawing.Size(52, 13);
			this.label14.TabIndex = 1;
			this.label14.Text = "Reader A";
			// 
			// label12
			// 
			this.label12.AutoSize = true;
			this.label12.Location = new System.Drawing.Point(14, 16);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(46, 13);
			this.label12.TabIndex = 0;
			this.label12.Text = "Devices";
			// 
			// CmbBxGain
			// 
			this.CmbBxGain.FormattingEnabled = true;
			this.CmbBxGain.Items.AddRange(new object[] {
            "3000",
            "1000",
            "300",
            "100",
            "6500"});
			this.CmbBxGain.Location = new System.Drawing.Point(126, 207);
			this.CmbBxGain.Name = "CmbBxGain";
			this.CmbBxGain.Size = new System.Drawing.Size(62, 21);
			this.CmbBxGain.TabIndex = 199;
			this.CmbBxGain.SelectedIndexChanged += new System.EventHandler(this.CmbBxGain_SelectedIndexChanged);
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label7.Location = new System.Drawing.Point(3, 210);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(119, 13);
			this.label7.TabIndex = 201;
			this.label7.Text = "Resistance Range (mV)";
			// 
			// uc12xConstant
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.label7);
			this.Controls.Add(this.ChkBxUseBestGain);
			this.Controls.Add(this.CmbBxGain);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.txtAuxBiasMax);
			this.Controls.Add(this.txtReadBiasMin);
			this.Controls.Add(this.txtAuxBiasMin);
			this.Controls.Add(this.txtWriteCurrent);
			this.Controls.Add(this.lblStressVWarning);
			this.Controls.Add(this.lblMaxVWarning);
			this.Controls.Add(this.grdStats);
			this.Controls.Add(this.txtReadBiasMax);
			this.Controls.Add(this.txtInterval);
			this.Controls.Add(this.txtWriteFreq);
			this.Controls.Add(this.txtClampingVoltage);
			this.Controls.Add(this.lblCapField);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.Label10);
			this.Controls.Add(this.lblElapsedTime);
			this.Controls.Add(this.Label6);
			this.Controls.Add(this.Label4);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.Label13);
			this.Controls.Add(this.Label9);
			this.Controls.Add(this.Label11);
			this.Controls.Add(this.Label5);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.chkRetuneV);
			this.Controls.Add(this.txtField);
			this.Controls.Add(this.cmdStressOff);
			this.Controls.Add(this.cmdRunStress);
			this.Controls.Add(this.txtReadBiasPercent);
			this.Controls.Add(this.pnlParams);
			this.Name = "uc12xConstant";
			this.Size = new System.Drawing.Size(823, 437);
			this.Load += new System.EventHandler(this.frmSettings6x_Load);
			((System.ComponentModel.ISupportInitialize)(this.grdStats)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pnlParams)).EndInit();
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
	}
}
