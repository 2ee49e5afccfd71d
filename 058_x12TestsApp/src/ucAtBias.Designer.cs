namespace x12TestsApp {
	partial class ucAtBias : Quasi97.ucGenericNoGraph {
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.pnlRSParams = new System.Windows.Forms.Panel();
			this.chkRegisterAsStress = new System.Windows.Forms.CheckBox();
			this.chkKeepAftertest = new System.Windows.Forms.CheckBox();
			this.txtSeedBias = new System.Windows.Forms.TextBox();
			this.txtSoakTime = new System.Windows.Forms.TextBox();
			this.txtStepDelay = new System.Windows.Forms.TextBox();
			this.txtBiasSteps = new System.Windows.Forms.TextBox();
			this.txtBias = new System.Windows.Forms.TextBox();
			this.txtAvg = new System.Windows.Forms.TextBox();
			this.cmbBiasUnit = new System.Windows.Forms.ComboBox();
			this.cmbMeasureGain = new System.Windows.Forms.ComboBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.lblAverage = new System.Windows.Forms.Label();
			this.lblBiasSteps = new System.Windows.Forms.Label();
			this.lblSeedBias = new System.Windows.Forms.Label();
			this.lblBias = new System.Windows.Forms.Label();
			this.lblMeasureGain = new System.Windows.Forms.Label();
			this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
			((System.ComponentModel.ISupportInitialize)(this.pnlParamResultSplit)).BeginInit();
			this.pnlParamResultSplit.Panel2.SuspendLayout();
			this.pnlParamResultSplit.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pnlMain)).BeginInit();
			this.pnlMain.Panel2.SuspendLayout();
			this.pnlMain.SuspendLayout();
			this.pnlRSParams.SuspendLayout();
			this.SuspendLayout();
			// 
			// tbResults
			// 
			this.tbResults.Size = new System.Drawing.Size(349, 355);
			// 
			// pnlRSParams
			// 
			this.pnlRSParams.AutoScroll = true;
			this.pnlRSParams.Controls.Add(this.chkRegisterAsStress);
			this.pnlRSParams.Controls.Add(this.chkKeepAftertest);
			this.pnlRSParams.Controls.Add(this.txtSeedBias);
			this.pnlRSParams.Controls.Add(this.txtSoakTime);
			this.pnlRSParams.Controls.Add(this.txtStepDelay);
			this.pnlRSParams.Controls.Add(this.txtBiasSteps);
			this.pnlRSParams.Controls.Add(this.txtBias);
			this.pnlRSParams.Controls.Add(this.txtAvg);
			this.pnlRSParams.Controls.Add(this.cmbBiasUnit);
			this.pnlRSParams.Controls.Add(this.cmbMeasureGain);
			this.pnlRSParams.Controls.Add(this.Label2);
			this.pnlRSParams.Controls.Add(this.Label1);
			this.pnlRSParams.Controls.Add(this.lblAverage);
			this.pnlRSParams.Controls.Add(this.lblBiasSteps);
			this.pnlRSParams.Controls.Add(this.lblSeedBias);
			this.pnlRSParams.Controls.Add(this.lblBias);
			this.pnlRSParams.Controls.Add(this.lblMeasureGain);
			this.pnlRSParams.Location = new System.Drawing.Point(188, 91);
			this.pnlRSParams.MinimumSize = new System.Drawing.Size(300, 225);
			this.pnlRSParams.Name = "pnlRSParams";
			this.pnlRSParams.Size = new System.Drawing.Size(300, 225);
			this.pnlRSParams.TabIndex = 14;
			// 
			// chkRegisterAsStress
			// 
			this.chkRegisterAsStress.AutoSize = true;
			this.chkRegisterAsStress.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.chkRegisterAsStress.Location = new System.Drawing.Point(53, 129);
			this.chkRegisterAsStress.Name = "chkRegisterAsStress";
			this.chkRegisterAsStress.Size = new System.Drawing.Size(111, 17);
			this.chkRegisterAsStress.TabIndex = 31;
			this.chkRegisterAsStress.Text = "Register as Stress";
			this.chkRegisterAsStress.Visible = false;
			this.chkRegisterAsStress.CheckedChanged += new System.EventHandler(this.chkRegisterAsStress_CheckedChanged);
			// 
			// chkKeepAftertest
			// 
			this.chkKeepAftertest.AutoSize = true;
			this.chkKeepAftertest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.chkKeepAftertest.Location = new System.Drawing.Point(42, 112);
			this.chkKeepAftertest.Name = "chkKeepAftertest";
			this.chkKeepAftertest.Size = new System.Drawing.Size(122, 17);
			this.chkKeepAftertest.TabIndex = 31;
			this.chkKeepAftertest.Text = "Keep Bias after Test";
			this.chkKeepAftertest.UseVisualStyleBackColor = true;
			this.chkKeepAftertest.CheckedChanged += new System.EventHandler(this.chkKeepAftertest_CheckedChanged);
			// 
			// txtSeedBias
			// 
			this.txtSeedBias.AcceptsReturn = true;
			this.txtSeedBias.BackColor = System.Drawing.SystemColors.Window;
			this.txtSeedBias.Location = new System.Drawing.Point(107, 25);
			this.txtSeedBias.MaxLength = 0;
			this.txtSeedBias.Name = "txtSeedBias";
			this.txtSeedBias.Size = new System.Drawing.Size(57, 20);
			this.txtSeedBias.TabIndex = 22;
			this.txtSeedBias.Text = "0.1";
			this.txtSeedBias.Leave += new System.EventHandler(this.txtSeedBias_Leave);
			// 
			// txtSoakTime
			// 
			this.txtSoakTime.AcceptsReturn = true;
			this.txtSoakTime.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtSoakTime.Location = new System.Drawing.Point(107, 172);
			this.txtSoakTime.MaxLength = 0;
			this.txtSoakTime.Name = "txtSoakTime";
			this.txtSoakTime.Size = new System.Drawing.Size(57, 20);
			this.txtSoakTime.TabIndex = 22;
			this.txtSoakTime.Text = "0";
			this.txtSoakTime.Validating += new System.ComponentModel.CancelEventHandler(this.txtSoakTime_Validating);
			this.txtSoakTime.Validated += new System.EventHandler(this.txtSoakTime_Validated);
			// 
			// txtStepDelay
			// 
			this.txtStepDelay.AcceptsReturn = true;
			this.txtStepDelay.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtStepDelay.Location = new System.Drawing.Point(107, 152);
			this.txtStepDelay.MaxLength = 0;
			this.txtStepDelay.Name = "txtStepDelay";
			this.txtStepDelay.Size = new System.Drawing.Size(57, 20);
			this.txtStepDelay.TabIndex = 22;
			this.txtStepDelay.Text = "0";
			this.txtStepDelay.Validating += new System.ComponentModel.CancelEventHandler(this.txtStepDelay_Validating);
			this.txtStepDelay.Validated += new System.EventHandler(this.txtStepDelay_Validated);
			// 
			// txtBiasSteps
			// 
			this.txtBiasSteps.AcceptsReturn = true;
			this.txtBiasSteps.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtBiasSteps.Location = new System.Drawing.Point(107, 45);
			this.txtBiasSteps.MaxLength = 0;
			this.txtBiasSteps.Name = "txtBiasSteps";
			this.txtBiasSteps.Size = new System.Drawing.Size(57, 20);
			this.txtBiasSteps.TabIndex = 22;
			this.txtBiasSteps.Text = "50;100";
			this.txtBiasSteps.Leave += new System.EventHandler(this.txtBiasSteps_Leave);
			// 
			// txtBias
			// 
			this.txtBias.AcceptsReturn = true;
			this.txtBias.BackColor = System.Drawing.SystemColors.Window;
			this.txtBias.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtBias.Location = new System.Drawing.Point(107, 5);
			this.txtBias.MaxLength = 0;
			this.txtBias.Name = "txtBias";
			this.txtBias.Size = new System.Drawing.Size(57, 20);
			this.txtBias.TabIndex = 22;
			this.txtBias.Text = "100";
			this.txtBias.Leave += new System.EventHandler(this.txtBias_Leave);
			// 
			// txtAvg
			// 
			this.txtAvg.AcceptsReturn = true;
			this.txtAvg.BackColor = System.Drawing.SystemColors.Window;
			this.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText;
			this.txtAvg.Location = new System.Drawing.Point(107, 65);
			this.txtAvg.MaxLength = 0;
			this.txtAvg.Name = "txtAvg";
			this.txtAvg.Size = new System.Drawing.Size(57, 20);
			this.txtAvg.TabIndex = 21;
			this.txtAvg.Text = "Text1";
			this.txtAvg.Leave += new System.EventHandler(this.txtAvg_Leave);
			// 
			// cmbBiasUnit
			// 
			this.cmbBiasUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbBiasUnit.Items.AddRange(new object[] {
            "mA",
            "mV",
            "mW"});
			this.cmbBiasUnit.Location = new System.Drawing.Point(165, 5);
			this.cmbBiasUnit.Name = "cmbBiasUnit";
			this.cmbBiasUnit.Size = new System.Drawing.Size(57, 21);
			this.cmbBiasUnit.TabIndex = 17;
			this.cmbBiasUnit.SelectedIndexChanged += new System.EventHandler(this.cmbBiasUnit_SelectedIndexChanged);
			// 
			// cmbMeasureGain
			// 
			this.cmbMeasureGain.ForeColor = System.Drawing.SystemColors.WindowText;
			this.cmbMeasureGain.Location = new System.Drawing.Point(107, 85);
			this.cmbMeasureGain.Name = "cmbMeasureGain";
			this.cmbMeasureGain.Size = new System.Drawing.Size(115, 21);
			this.cmbMeasureGain.TabIndex = 16;
			this.cmbMeasureGain.Leave += new System.EventHandler(this.cmbMeasureGain_Leave);
			// 
			// Label2
			// 
			this.Label2.AutoSize = true;
			this.Label2.Location = new System.Drawing.Point(21, 175);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(80, 13);
			this.Label2.TabIndex = 29;
			this.Label2.Text = "Soak Time (ms)";
			// 
			// Label1
			// 
			this.Label1.AutoSize = true;
			this.Label1.Location = new System.Drawing.Point(20, 155);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(81, 13);
			this.Label1.TabIndex = 29;
			this.Label1.Text = "Step Delay (ms)";
			// 
			// lblAverage
			// 
			this.lblAverage.AutoSize = true;
			this.lblAverage.Location = new System.Drawing.Point(49, 68);
			this.lblAverage.Name = "lblAverage";
			this.lblAverage.Size = new System.Drawing.Size(52, 13);
			this.lblAverage.TabIndex = 30;
			this.lblAverage.Text = "Averages";
			// 
			// lblBiasSteps
			// 
			this.lblBiasSteps.AutoSize = true;
			this.lblBiasSteps.Location = new System.Drawing.Point(27, 48);
			this.lblBiasSteps.Name = "lblBiasSteps";
			this.lblBiasSteps.Size = new System.Drawing.Size(74, 13);
			this.lblBiasSteps.TabIndex = 29;
			this.lblBiasSteps.Text = "Bias Steps (%)";
			// 
			// lblSeedBias
			// 
			this.lblSeedBias.AutoSize = true;
			this.lblSeedBias.Location = new System.Drawing.Point(22, 28);
			this.lblSeedBias.Name = "lblSeedBias";
			this.lblSeedBias.Size = new System.Drawing.Size(79, 13);
			this.lblSeedBias.TabIndex = 29;
			this.lblSeedBias.Text = "Seed Bias (mA)";
			// 
			// lblBias
			// 
			this.lblBias.AutoSize = true;
			this.lblBias.BackColor = System.Drawing.SystemColors.Control;
			this.lblBias.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblBias.Location = new System.Drawing.Point(74, 8);
			this.lblBias.Name = "lblBias";
			this.lblBias.Size = new System.Drawing.Size(27, 13);
			this.lblBias.TabIndex = 29;
			this.lblBias.Text = "Bias";
			// 
			// lblMeasureGain
			// 
			this.lblMeasureGain.AutoSize = true;
			this.lblMeasureGain.Location = new System.Drawing.Point(5, 88);
			this.lblMeasureGain.Name = "lblMeasureGain";
			this.lblMeasureGain.Size = new System.Drawing.Size(99, 13);
			this.lblMeasureGain.TabIndex = 27;
			this.lblMeasureGain.Text = "Measure Range (V)";
			// 
			// ucAtBias
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.Controls.Add(this.pnlRSParams);
			this.Name = "ucAtBias";
			this.Load += new System.EventHandler(this.frmResistance_Load);
			this.Controls.SetChildIndex(this.pnlMain, 0);
			this.Controls.SetChildIndex(this.pnlRSParams, 0);
			this.pnlParamResultSplit.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pnlParamResultSplit)).EndInit();
			this.pnlParamResultSplit.ResumeLayout(false);
			this.pnlMain.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pnlMain)).EndInit();
			this.pnlMain.ResumeLayout(false);
			this.pnlRSParams.ResumeLayout(false);
			this.pnlRSParams.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
		public System.Windows.Forms.Panel pnlRSParams;
		internal System.Windows.Forms.CheckBox chkRegisterAsStress;
		internal System.Windows.Forms.CheckBox chkKeepAftertest;
		public System.Windows.Forms.TextBox txtSeedBias;
		public System.Windows.Forms.TextBox txtSoakTime;
		public System.Windows.Forms.TextBox txtStepDelay;
		public System.Windows.Forms.TextBox txtBiasSteps;
		public System.Windows.Forms.TextBox txtBias;
		public System.Windows.Forms.TextBox txtAvg;
		public System.Windows.Forms.ComboBox cmbBiasUnit;
		public System.Windows.Forms.ComboBox cmbMeasureGain;
		public System.Windows.Forms.Label Label2;
		public System.Windows.Forms.Label Label1;
		public System.Windows.Forms.Label lblAverage;
		public System.Windows.Forms.Label lblBiasSteps;
		public System.Windows.Forms.Label lblSeedBias;
		public System.Windows.Forms.Label lblBias;
		public System.Windows.Forms.Label lblMeasureGain;
		public System.Windows.Forms.ToolTip ToolTip1;
	}
}
