namespace x12TestsApp
{
	partial class ucRSampling
	{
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
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.pnlRSParams = new System.Windows.Forms.Panel();
            this.txtCycleDelay = new System.Windows.Forms.TextBox();
            this.txtField = new System.Windows.Forms.TextBox();
            this.txtBias = new System.Windows.Forms.TextBox();
            this.txtAvg = new System.Windows.Forms.TextBox();
            this.txtCycles = new System.Windows.Forms.TextBox();
            this.cmbVoltageCur = new System.Windows.Forms.ComboBox();
            this.cmbMeasureGain = new System.Windows.Forms.ComboBox();
            this.btnStress = new System.Windows.Forms.Button();
            this.Label8 = new System.Windows.Forms.Label();
            this.Label7 = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.Label6 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.txtMaxBias = new System.Windows.Forms.TextBox();
            this.txtSeedBias = new System.Windows.Forms.TextBox();
            this.lblSeedBias = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).BeginInit();
            this.pnlMain.Panel1.SuspendLayout();
            this.pnlMain.Panel2.SuspendLayout();
            this.pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlParamResult)).BeginInit();
            this.pnlParamResult.Panel2.SuspendLayout();
            this.pnlParamResult.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlInfoPlot)).BeginInit();
            this.pnlInfoPlot.Panel2.SuspendLayout();
            this.pnlInfoPlot.SuspendLayout();
            this.pnlRSParams.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.None;
            this.pnlMain.Size = new System.Drawing.Size(679, 456);
            this.pnlMain.SplitterDistance = 333;
            // 
            // pnlParamResult
            // 
            this.pnlParamResult.Size = new System.Drawing.Size(342, 456);
            // 
            // grfdata
            // 
            this.grfdata.Size = new System.Drawing.Size(331, 345);
            // 
            // pnlInfoPlot
            // 
            this.pnlInfoPlot.Size = new System.Drawing.Size(333, 456);
            // 
            // pnlRSParams
            // 
            this.pnlRSParams.AutoScroll = true;
            this.pnlRSParams.Controls.Add(this.txtSeedBias);
            this.pnlRSParams.Controls.Add(this.lblSeedBias);
            this.pnlRSParams.Controls.Add(this.txtMaxBias);
            this.pnlRSParams.Controls.Add(this.label1);
            this.pnlRSParams.Controls.Add(this.txtCycleDelay);
            this.pnlRSParams.Controls.Add(this.txtField);
            this.pnlRSParams.Controls.Add(this.txtBias);
            this.pnlRSParams.Controls.Add(this.txtAvg);
            this.pnlRSParams.Controls.Add(this.txtCycles);
            this.pnlRSParams.Controls.Add(this.cmbVoltageCur);
            this.pnlRSParams.Controls.Add(this.cmbMeasureGain);
            this.pnlRSParams.Controls.Add(this.btnStress);
            this.pnlRSParams.Controls.Add(this.Label8);
            this.pnlRSParams.Controls.Add(this.Label7);
            this.pnlRSParams.Controls.Add(this.Label4);
            this.pnlRSParams.Controls.Add(this.Label3);
            this.pnlRSParams.Controls.Add(this.Label2);
            this.pnlRSParams.Controls.Add(this.Label6);
            this.pnlRSParams.Location = new System.Drawing.Point(245, 146);
            this.pnlRSParams.MinimumSize = new System.Drawing.Size(300, 200);
            this.pnlRSParams.Name = "pnlRSParams";
            this.pnlRSParams.Size = new System.Drawing.Size(302, 200);
            this.pnlRSParams.TabIndex = 15;
            // 
            // txtCycleDelay
            // 
            this.txtCycleDelay.AcceptsReturn = true;
            this.txtCycleDelay.BackColor = System.Drawing.SystemColors.Window;
            this.txtCycleDelay.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtCycleDelay.Location = new System.Drawing.Point(110, 45);
            this.txtCycleDelay.MaxLength = 0;
            this.txtCycleDelay.Name = "txtCycleDelay";
            this.txtCycleDelay.Size = new System.Drawing.Size(57, 20);
            this.txtCycleDelay.TabIndex = 24;
            this.txtCycleDelay.Text = "Text1";
            this.txtCycleDelay.Leave += new System.EventHandler(this.txtCycleDelay_Leave);
            // 
            // txtField
            // 
            this.txtField.AcceptsReturn = true;
            this.txtField.BackColor = System.Drawing.SystemColors.Window;
            this.txtField.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtField.Location = new System.Drawing.Point(110, 171);
            this.txtField.MaxLength = 0;
            this.txtField.Name = "txtField";
            this.txtField.Size = new System.Drawing.Size(57, 20);
            this.txtField.TabIndex = 23;
            this.txtField.Text = "Text1";
            this.txtField.Leave += new System.EventHandler(this.txtField_Leave);
            // 
            // txtBias
            // 
            this.txtBias.AcceptsReturn = true;
            this.txtBias.BackColor = System.Drawing.SystemColors.Window;
            this.txtBias.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtBias.Location = new System.Drawing.Point(110, 107);
            this.txtBias.MaxLength = 0;
            this.txtBias.Name = "txtBias";
            this.txtBias.Size = new System.Drawing.Size(57, 20);
            this.txtBias.TabIndex = 22;
            this.txtBias.Text = "Text1";
            this.txtBias.Leave += new System.EventHandler(this.txtBias_Leave);
            // 
            // txtAvg
            // 
            this.txtAvg.AcceptsReturn = true;
            this.txtAvg.BackColor = System.Drawing.SystemColors.Window;
            this.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtAvg.Location = new System.Drawing.Point(110, 65);
            this.txtAvg.MaxLength = 0;
            this.txtAvg.Name = "txtAvg";
            this.txtAvg.Size = new System.Drawing.Size(57, 20);
            this.txtAvg.TabIndex = 21;
            this.txtAvg.Text = "Text1";
            this.txtAvg.Leave += new System.EventHandler(this.txtAvg_Leave);
            // 
            // txtCycles
            // 
            this.txtCycles.AcceptsReturn = true;
            this.txtCycles.BackColor = System.Drawing.SystemColors.Window;
            this.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txtCycles.Location = new System.Drawing.Point(110, 25);
            this.txtCycles.MaxLength = 0;
            this.txtCycles.Name = "txtCycles";
            this.txtCycles.Size = new System.Drawing.Size(57, 20);
            this.txtCycles.TabIndex = 20;
            this.txtCycles.Text = "Text1";
            this.txtCycles.Leave += new System.EventHandler(this.txtCycles_Leave);
            // 
            // cmbVoltageCur
            // 
            this.cmbVoltageCur.BackColor = System.Drawing.SystemColors.Window;
            this.cmbVoltageCur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbVoltageCur.ForeColor = System.Drawing.SystemColors.WindowText;
            this.cmbVoltageCur.Items.AddRange(new object[] {
            "mA",
            "mV"});
            this.cmbVoltageCur.Location = new System.Drawing.Point(168, 107);
            this.cmbVoltageCur.Name = "cmbVoltageCur";
            this.cmbVoltageCur.Size = new System.Drawing.Size(57, 21);
            this.cmbVoltageCur.TabIndex = 17;
            this.cmbVoltageCur.SelectedIndexChanged += new System.EventHandler(this.cmbVoltageCur_SelectedIndexChanged);
            // 
            // cmbMeasureGain
            // 
            this.cmbMeasureGain.Location = new System.Drawing.Point(110, 85);
            this.cmbMeasureGain.Name = "cmbMeasureGain";
            this.cmbMeasureGain.Size = new System.Drawing.Size(115, 21);
            this.cmbMeasureGain.TabIndex = 16;
            this.cmbMeasureGain.Leave += new System.EventHandler(this.cmbMeasureGain_Leave);
            // 
            // btnStress
            // 
            this.btnStress.Image = global::x12TestsApp.Properties.Resources._unchecked;
            this.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnStress.Location = new System.Drawing.Point(173, 36);
            this.btnStress.Name = "btnStress";
            this.btnStress.Size = new System.Drawing.Size(121, 32);
            this.btnStress.TabIndex = 33;
            this.btnStress.Text = "Stress Options";
            this.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.btnStress.UseVisualStyleBackColor = true;
            this.btnStress.Click += new System.EventHandler(this.btnStress_Click);
            // 
            // Label8
            // 
            this.Label8.AutoSize = true;
            this.Label8.BackColor = System.Drawing.SystemColors.Control;
            this.Label8.Location = new System.Drawing.Point(19, 48);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(85, 13);
            this.Label8.TabIndex = 34;
            this.Label8.Text = "Cycle Delay (ms)";
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.BackColor = System.Drawing.SystemColors.Control;
            this.Label7.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label7.Location = new System.Drawing.Point(52, 174);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(52, 13);
            this.Label7.TabIndex = 32;
            this.Label7.Text = "Field (Oe)";
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.BackColor = System.Drawing.SystemColors.Control;
            this.Label4.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label4.Location = new System.Drawing.Point(66, 28);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(38, 13);
            this.Label4.TabIndex = 31;
            this.Label4.Text = "Cycles";
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.BackColor = System.Drawing.SystemColors.Control;
            this.Label3.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label3.Location = new System.Drawing.Point(52, 68);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(52, 13);
            this.Label3.TabIndex = 30;
            this.Label3.Text = "Averages";
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.BackColor = System.Drawing.SystemColors.Control;
            this.Label2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label2.Location = new System.Drawing.Point(77, 110);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(27, 13);
            this.Label2.TabIndex = 29;
            this.Label2.Text = "Bias";
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.BackColor = System.Drawing.SystemColors.Control;
            this.Label6.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label6.Location = new System.Drawing.Point(8, 88);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(99, 13);
            this.Label6.TabIndex = 27;
            this.Label6.Text = "Measure Range (V)";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(30, 154);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(74, 13);
            this.label1.TabIndex = 35;
            this.label1.Text = "Max Bias (mA)";
            // 
            // txtMaxBias
            // 
            this.txtMaxBias.Location = new System.Drawing.Point(110, 150);
            this.txtMaxBias.Name = "txtMaxBias";
            this.txtMaxBias.Size = new System.Drawing.Size(57, 20);
            this.txtMaxBias.TabIndex = 36;
            this.txtMaxBias.Leave += new System.EventHandler(this.txtMaxBias_Leave);
            // 
            // txtSeedBias
            // 
            this.txtSeedBias.AcceptsReturn = true;
            this.txtSeedBias.BackColor = System.Drawing.SystemColors.Window;
            this.txtSeedBias.Location = new System.Drawing.Point(110, 129);
            this.txtSeedBias.MaxLength = 0;
            this.txtSeedBias.Name = "txtSeedBias";
            this.txtSeedBias.Size = new System.Drawing.Size(57, 20);
            this.txtSeedBias.TabIndex = 37;
            this.txtSeedBias.Text = "0.1";
            this.txtSeedBias.Leave += new System.EventHandler(this.txtSeedBias_Leave);
            // 
            // lblSeedBias
            // 
            this.lblSeedBias.AutoSize = true;
            this.lblSeedBias.Location = new System.Drawing.Point(25, 132);
            this.lblSeedBias.Name = "lblSeedBias";
            this.lblSeedBias.Size = new System.Drawing.Size(79, 13);
            this.lblSeedBias.TabIndex = 38;
            this.lblSeedBias.Text = "Seed Bias (mA)";
            // 
            // ucRSampling
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pnlRSParams);
            this.Name = "ucRSampling";
            this.Size = new System.Drawing.Size(792, 565);
            this.Load += new System.EventHandler(this.frmResistance_Load);
            this.Controls.SetChildIndex(this.pnlMain, 0);
            this.Controls.SetChildIndex(this.pnlRSParams, 0);
            this.pnlMain.Panel1.ResumeLayout(false);
            this.pnlMain.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).EndInit();
            this.pnlMain.ResumeLayout(false);
            this.pnlParamResult.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pnlParamResult)).EndInit();
            this.pnlParamResult.ResumeLayout(false);
            this.pnlInfoPlot.Panel2.ResumeLayout(false);
            this.pnlInfoPlot.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlInfoPlot)).EndInit();
            this.pnlInfoPlot.ResumeLayout(false);
            this.pnlRSParams.ResumeLayout(false);
            this.pnlRSParams.PerformLayout();
            this.ResumeLayout(false);

		}
		public System.Windows.Forms.Panel pnlRSParams;
		public System.Windows.Forms.TextBox txtCycleDelay;
		public System.Windows.Forms.TextBox txtField;
		public System.Windows.Forms.TextBox txtBias;
		public System.Windows.Forms.TextBox txtAvg;
		public System.Windows.Forms.TextBox txtCycles;
		public System.Windows.Forms.ComboBox cmbVoltageCur;
		public System.Windows.Forms.ComboBox cmbMeasureGain;
		public System.Windows.Forms.Button btnStress;
		public System.Windows.Forms.Label Label8;
		public System.Windows.Forms.Label Label7;
		public System.Windows.Forms.Label Label4;
		public System.Windows.Forms.Label Label3;
		public System.Windows.Forms.Label Label2;
		public System.Windows.Forms.Label Label6;
		#endregion
        private System.Windows.Forms.TextBox txtMaxBias;
        private System.Windows.Forms.Label label1;
        public System.Windows.Forms.TextBox txtSeedBias;
        public System.Windows.Forms.Label lblSeedBias;
    }
}
